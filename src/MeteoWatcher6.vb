Imports ExtensionMethods
Imports System.IO
Imports System.Globalization
Imports System.Net

Public Class MeteoWatcher6
    'Constantes
    Private Const version As String = "6.0.3"
    Private Const Depuracion As Boolean = False 'Salva ficheros CSV y LOG

    Dim serializer As New JsonSerializer()

    Private Declare Sub ReleaseCapture Lib "user32.DLL" ()
    Private Declare Sub SendMessage Lib "user32.DLL" (ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer)

    Public Sub New() ' Constructor
        InitializeComponent()
    End Sub

    'Ubicación de los ficheros de la aplicación
    ReadOnly Path As String = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\MeteoWatcher6"
    ReadOnly CfgPath As String = Path + "\MeteoWatcher6-Cliente.ini"

    ' Variables temporales de trabajo
    Dim FechaHora As String = DateTime.Now.ToString("yyyyMMdd-HHmmss")
    Dim Fecha As String = DateTime.Now.ToString("yyyyMMdd")
    ''' <summary>
    ''' 30/12/1899 is day zero of OLE Automation dates.
    ''' </summary>
    ReadOnly FechaCero As Date = #12/30/1899# ' 33999 = 31/01/1993
    Dim LogName, CsvName, ImgName As String
    Dim Traza, csv As StreamWriter
    Dim Restablecer As UInt16 = 0
    ''' <summary>
    ''' Seconds elapsed since FechaCero.
    ''' </summary>
    Dim H_Previa = DateDiff(DateInterval.Second, FechaCero, Date.Now) ' Inicializamos la hora previa
    Dim H_Actual
    Dim Log As Boolean = True
    Dim Logcsv As Boolean = True

    'CATEGORIAS LECTURA FICHERO .INI
    '------------------------------------
    Function config_valor(Tipo As String, Variable As String, Defecto As Single) As Single
        Dim IniFile As New IniFile(CfgPath)

        Try  ' Prueba de lectura para comprobar la validez del fichero
            Return IniFile.ReadValue(Tipo, Variable)
        Catch ex As Exception ' En caso de error la primera vez 
            IniFile.WriteValue(Tipo, Variable, Defecto)
            Return Defecto
        End Try
    End Function

    Function config_logico(Tipo As String, Variable As String, Defecto As Boolean) As Boolean
        Dim IniFile As New IniFile(CfgPath)

        Try  ' Prueba de lectura para comprobar la validez del fichero
            Return IniFile.ReadValue(Tipo, Variable)
        Catch ex As Exception ' En caso de error la primera vez 
            IniFile.WriteValue(Tipo, Variable, Defecto)
            Return Defecto
        End Try

    End Function

    ''' <summary>
    ''' An empty value counts as missing and is replaced by the default.
    ''' </summary>
    Function config_string(Tipo As String, Variable As String, Defecto As String) As String
        Dim IniFile As New IniFile(CfgPath)
        Dim Cadena As String

        Cadena = IniFile.ReadValue(Tipo, Variable)

        If Cadena = "" Then
            Cadena = Defecto
            IniFile.WriteValue(Tipo, Variable, Defecto)
        End If

        Return Cadena
    End Function
    Const LONG_MOD As Integer = 1
    Const LONG_CONFIG As Integer = 15
    Const LONG_TELE As Integer = 10

    'UI Form_Load, Precarga componentes del formulario y del fichero de configuración
    Dim Modelo(LONG_MOD) As String
    Dim Configuracion(LONG_CONFIG) As Single
    Dim Telemetria(LONG_TELE) As Single

    Private Sub Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim cultureSpec = CultureInfo.CreateSpecificCulture("en-US")

        CultureInfo.DefaultThreadCurrentCulture = cultureSpec
        CultureInfo.DefaultThreadCurrentUICulture = cultureSpec

        '-- Comprobamo si el directorio de configuración existe, en casona afirmativo se carga, en caso contrario se crea
        Directory.CreateDirectory(Path)
        '-- Carga la configuración

        boxVersion.Text = "Remote Client " + version

        bxServidor.Text = config_string("Server", "Name", "no_name")
        ' udPuerto only accepts 1 to 65535. A stored value outside that range throws when it is
        ' assigned.
        udPuerto.Value = CInt(config_valor("Server", "Port", 1883))

        ' "no_name" marks a server that was never set up. No polling starts until Save is pressed.
        If bxServidor.Text = "no_name" Then
            MsgBox("It is necessary to configure the remote server")
            Pestañas.SelectedTab = Configura
        Else
            'Para que se empiece a pedir los datos
            Muestreo.Start()
        End If
    End Sub

    Private Sub Form_Closing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    'UI Configura
    Private Sub GuardarConfig_Click(sender As Object, e As EventArgs) Handles btnGuardarConfig.Click
        Dim IniFile As New IniFile(CfgPath)

        IniFile.WriteValue("Server", "Name", bxServidor.Text)
        IniFile.WriteValue("Server", "Port", udPuerto.Value)

        Muestreo.Start()
        Pestañas.SelectedTab = Watcher

    End Sub

    ''' <summary>
    ''' Left-pads with zeros to totalDigits, so Pd("7", 3) gives "007". Longer input is kept whole.
    ''' The culture's decimal separator becomes ".", so "3,5" gives "3.5" under a comma culture.
    ''' </summary>
    Function Pd(ByVal n As String, ByVal totalDigits As Integer) As String
        Dim str As String

        If totalDigits > Len(n) Then
            str = StrDup(totalDigits - Len(n), "0") & n
        Else
            str = n
        End If

        str = str.Replace(CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator, ".")
        Pd = str
    End Function

    ''' <summary>
    ''' Same as Pd but pads with spaces, so Sd("7", 3) gives "  7".
    ''' </summary>
    Function Sd(ByVal n As String, ByVal totalDigits As Integer) As String
        Dim str As String

        If totalDigits > Len(n) Then
            str = StrDup(totalDigits - Len(n), " ") & n
        Else
            str = n
        End If

        str = str.Replace(CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator, ".")
        Sd = str
    End Function

    Private Sub procesa_trama_telemetria(sender As Object, e As EventArgs) Handles Muestreo.Tick
        Dim trama As Json_Trama

        Dim myReq As HttpWebRequest ' Example: Requesting the HttpWebRequest instance.
        Dim ADD As String = "http://" + bxServidor.Text + ":" + udPuerto.Value.ToString + "/"
        Dim MyURI As New System.Uri(ADD)
        Dim Web_Status As String = ""

        ' The first tick comes after the interval set in the designer, or after 1 ms following a
        ' failure. Every later poll waits 30 s.
        Muestreo.Interval = 30000

        ' Leemos la web y lo decodificamos
        '---------------------------------
        Try
            myReq = HttpWebRequest.Create(MyURI)
            ' ContentLength is -1 when the server sends no length. In that case the body is not
            ' read, and the readings on screen stay as they were.
            ' The response is closed in every case, so its connection goes back for the next poll.
            Using response As WebResponse = myReq.GetResponse()
                If response.ContentLength > 0 Then
                    Dim receiveStream As StreamReader = New StreamReader(response.GetResponseStream())
                    Web_Status = receiveStream.ReadToEnd()
                    receiveStream.Close()
                End If
            End Using
        Catch ex As Exception

            ' Polling stays stopped until Save starts the timer again, and no tick comes while
            ' the message is open.
            Muestreo.Stop()
            MsgBox("Unable to connect with the server")

            ' With an interval of 1 ms, the next Start after Save polls almost at once. The tick
            ' then sets the interval back to 30 s.
            Muestreo.Interval = 1
            Pestañas.SelectedTab = Configura

            Exit Sub
        End Try

        If Web_Status <> "" Then
            trama = serializer.Deserialize(Of Json_Trama)(Web_Status)

            bxDia.Clear()
            bxDia.AppendText(trama.Date_Now)
            bxHora.Clear()
            bxHora.AppendText(trama.Time)
            bxTemp.Clear()
            bxTemp.AppendText(trama.Temperature)
            bxHum.Clear()
            bxHum.AppendText(trama.Humidity_Value)
            bxRocio.Clear()
            bxRocio.AppendText(trama.Dew_Value)
            bxLuz.Clear()
            bxLuz.AppendText(trama.Light_Value)
            bxTCielo.Clear()
            bxTCielo.AppendText(trama.Sky_Value)
            bxAnemometro.Clear()
            bxAnemometro.AppendText(trama.Wind_Value)

            ' Estado del relé ABIERTO CERRADO
            '---------------------------------
            bxRele.Clear()
            ' Only the exact text "CLOSE" shows UNSAFE. Any other value, including an empty one,
            ' shows SAFE.
            If trama.Relay = "CLOSE" Then
                bxRele.AppendText("UNSAFE")
                bxRele.BackColor = Color.Peru
            Else
                bxRele.AppendText("SAFE")
                bxRele.BackColor = Color.DarkSeaGreen
            End If

            bxRearme.Clear()
            bxRearme.Text = trama.Time_to_open

        End If

    End Sub

    'UI Minimize programa
    Private Sub MeteoWatcherV_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        If Me.WindowState = FormWindowState.Minimized Then
            MWV_Icon.Icon = My.Resources.Meteo_Green
            MWV_Icon.Visible = True

            ' Ballon com mensaje
            MWV_Icon.BalloonTipIcon = ToolTipIcon.Info
            MWV_Icon.BalloonTipTitle = "Meteo Watcher 6"
            MWV_Icon.BalloonTipText = "Running"
            MWV_Icon.ShowBalloonTip(30000)

            Me.ShowInTaskbar = False
        End If

    End Sub

    Private Sub MWV_Icon_DoubleClick(sender As Object, e As EventArgs) Handles MWV_Icon.DoubleClick
        Me.WindowState = FormWindowState.Normal
        MWV_Icon.Visible = False
        Me.ShowInTaskbar = True
    End Sub

    Private Sub BotonCerrar_Click(sender As Object, e As EventArgs) Handles BotonCerrar.Click
        Me.Close()
    End Sub

    Private Sub ButtonMinimizar_Click(sender As Object, e As EventArgs) Handles ButtonMinimizar.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    Private Sub PanelCabecera_MouseMove(sender As Object, e As MouseEventArgs) Handles PanelCabecera.MouseMove
        ' Only a move with the left button held drags the window.
        If e.Button <> MouseButtons.Left Then Exit Sub

        ReleaseCapture()
        ' &H112 is WM_SYSCOMMAND and 61458 is &HF012, SC_MOVE plus 2. The form has no border, so
        ' this lets the header panel drag the window. ReleaseCapture comes first so the panel
        ' gives up the mouse and the system move loop can take over.
        SendMessage(Me.Handle, &H112, 61458, 0&)

    End Sub
End Class
