Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Text
Imports System.Threading

' The form tests share the documents folder and the UI, so no test runs beside another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Serves the current frame on a localhost port, as the station's server does.
''' </summary>
Friend Class FrameServer
    Implements IDisposable

    ''' <summary>
    ''' This is fixed at construction. Tests read it to write the settings file or to set the form's
    ''' port.
    ''' </summary>
    Public ReadOnly Port As Integer
    ''' <summary>
    ''' The serving thread reads this and WithLength on each request, so a test may change either
    ''' between polls.
    ''' </summary>
    Public Frame As String
    Public WithLength As Boolean = True
    Private ReadOnly _listener As New HttpListener()

    ''' <summary>
    ''' Port 0 asks for a free port. Passing a port lets a test start the server where the form
    ''' already points.
    ''' </summary>
    Public Sub New(frame As String, Optional port As Integer = 0)
        Me.Frame = frame
        Me.Port = If(port = 0, FreePort(), port)
        _listener.Prefixes.Add("http://localhost:" & Me.Port & "/")
        _listener.Start()
        ' A background thread does not keep the test process alive.
        Call New Thread(AddressOf Serve) With {.IsBackground = True}.Start()
    End Sub

    Public Shared Function FreePort() As Integer
        ' Binding to port 0 makes the system pick an unused port, and Stop frees it for the
        ' caller.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        FreePort = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
    End Function

    Private Sub Serve()
        ' Dispose closes the listener, which makes GetContext throw. The filter swallows only that
        ' case, which ends the thread.
        Try
            Do
                Dim context As HttpListenerContext = _listener.GetContext()
                Dim body As Byte() = Encoding.UTF8.GetBytes(Frame)
                ' With WithLength off the answer is sent chunked, so it carries no Content-Length.
                If WithLength Then context.Response.ContentLength64 = body.Length Else context.Response.SendChunked = True
                context.Response.OutputStream.Write(body, 0, body.Length)
                context.Response.Close()
            Loop
        Catch ex As Exception When Not _listener.IsListening
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _listener.Close()
    End Sub
End Class

''' <summary>
''' Creates and shows the main form as My.Application's default instance does, closes each
''' message box it shows and keeps its text, marked when polling still runs behind it.
''' </summary>
Friend Class RunningForm
    Implements IDisposable

    ''' <summary>
    ''' This is the settings file the tests expect the form to read and write.
    ''' </summary>
    Public Shared ReadOnly IniPath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "MeteoWatcher6", "MeteoWatcher6-Cliente.ini")
    Public ReadOnly Form As Global.MeteoWatcher6.MeteoWatcher6
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread, even inside a modal box's own message loop, so
    ''' it can close the boxes the form opens.
    ''' </summary>
    Private ReadOnly _closer As New System.Windows.Forms.Timer With {.Interval = 50}
    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

    Public Sub New()
        ' The timer starts before the form exists, so a box shown while the form loads is closed
        ' too.
        AddHandler _closer.Tick, AddressOf CloseMessages
        _closer.Start()
        Form = New Global.MeteoWatcher6.MeteoWatcher6()
        Form.Show()
        Application.DoEvents()
    End Sub

    Public Shared Sub WriteIni(server As String, port As Integer)
        ' The documents subfolder may not exist yet on a first run.
        Directory.CreateDirectory(Path.GetDirectoryName(IniPath))
        File.WriteAllLines(IniPath, {"[Server]", "Name=" & server, "Port=" & port})
    End Sub

    Public Shared Sub Invoke(target As Object, method As String, ParamArray args As Object())
        target.GetType().GetMethod(method, Flags).Invoke(target, args)
    End Sub

    Public Sub PumpUntil(condition As Func(Of Boolean))
        Dim deadline As Date = Date.Now.AddSeconds(15)
        ' Pumps messages until the condition holds, and fails with "timed out" after 15 seconds.
        Do Until condition()
            Assert.True(Date.Now < deadline, "timed out")
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    Private Sub CloseMessages(sender As Object, e As EventArgs)
        ' ToList takes a copy, since closing a box changes OpenForms during the loop.
        For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
            ' Any open form with a msgbox_text field is taken as a message box.
            Dim text As FieldInfo = open.GetType().GetField("msgbox_text", Flags)
            If text IsNot Nothing Then
                ' The suffix records whether polling was enabled at the moment the box is closed.
                Messages.Add(CStr(text.GetValue(open)) & If(Form.Muestreo.Enabled, " (while polling)", ""))
                open.Close()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The timer goes first so that no tick touches the disposed form; DoEvents then lets the
        ' close messages run.
        _closer.Dispose()
        Form.Dispose()
        Application.DoEvents()
    End Sub
End Class
