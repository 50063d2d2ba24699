Imports System.IO

''' <summary>
''' Each test runs the real main form through RunningForm, starting with no settings file; xUnit
''' builds a fresh instance per test, so the constructor and Dispose bracket every test.
''' </summary>
Public Class ClientFormTests
    Implements IDisposable

    ''' <summary>
    ''' The frame mirrors the station's answer. Temperature is a bare number while the rest are
    ''' quoted. "4.5" and "CLOSE" each occur only once, so Replace can change just the temperature
    ''' or just the relay for a later poll.
    ''' </summary>
    Private Const Frame As String = "{""Date_Now"": ""16/12/2026"", ""Time"": ""08:30:00"", ""Temperature"": 4.5, ""Humidity_Value"": ""81"", ""Dew_Value"": ""1.4"", " &
        """Light_Value"": ""1200"", ""Sky_Value"": ""-12.3"", ""Wind_Value"": ""3.2"", ""Relay"": ""CLOSE"", ""Time_to_open"": ""00:10""}"
    ''' <summary>
    ''' Only tests that need a server set this, and Dispose allows it to stay Nothing.
    ''' </summary>
    Private _server As FrameServer
    Private _run As RunningForm

    Public Sub New()
        ' Every test begins as a first run unless it writes the file itself with WriteIni before
        ' calling Start.
        File.Delete(RunningForm.IniPath)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _run?.Dispose()
        _server?.Dispose()
    End Sub

    Private Function Start() As Global.MeteoWatcher6.MeteoWatcher6
        ' Disposing the previous run first makes a second Start act as a program restart that
        ' reads back the settings the first one saved.
        _run?.Dispose()
        _run = New RunningForm()
        Return _run.Form
    End Function

    <Fact>
    Public Sub ProgramStartOpensTheFormThroughMyApplication()
        ' CodeBase is a URI, and LocalPath turns it into the file path handed to the new process.
        Dim exe As String = New Uri(GetType(Global.MeteoWatcher6.MeteoWatcher6).Assembly.CodeBase).LocalPath
        Using program As Process = Process.Start(New ProcessStartInfo("mono", """" & exe & """") With {.UseShellExecute = False})
            Dim deadline As Date = Date.Now.AddSeconds(30)
            ' AndAlso binds tighter than OrElse, so the wait ends once the file holds the port
            ' line or once 30 seconds have passed, whichever comes first.
            Do Until File.Exists(RunningForm.IniPath) AndAlso File.ReadAllText(RunningForm.IniPath).Contains("Port=1883") OrElse Date.Now > deadline
                Threading.Thread.Sleep(100)
            Loop
            program.Kill()
        End Using
        Assert.Equal({"[Server]", "Name=no_name", "Port=1883"}, File.ReadAllLines(RunningForm.IniPath))
    End Sub

    <Fact>
    Public Sub FirstStartWritesTheDefaultsAndAsksForTheServer()
        Dim form = Start()

        ' The harness closes the box. The missing "(while polling)" suffix means the timer was
        ' already off when it closed.
        Assert.Equal({"It is necessary to configure the remote server"}, _run.Messages)
        Assert.Same(form.Configura, form.Pestañas.SelectedTab)
        Assert.False(form.Muestreo.Enabled)
        Assert.Equal(1883D, form.udPuerto.Value)
        Assert.Equal({"[Server]", "Name=no_name", "Port=1883"}, File.ReadAllLines(RunningForm.IniPath))
    End Sub

    <Fact>
    Public Sub SaveWritesTheServerAndPollsAndARestartReadsItBack()
        _server = New FrameServer(Frame)
        Dim form = Start()
        form.bxServidor.Text = "localhost"
        form.udPuerto.Value = _server.Port
        form.btnGuardarConfig.PerformClick()

        ' The port is whichever free port FrameServer picked, so the saved line follows it.
        Assert.Equal({"[Server]", "Name=localhost", "Port=" & _server.Port}, File.ReadAllLines(RunningForm.IniPath))
        Assert.Same(form.Watcher, form.Pestañas.SelectedTab)
        _run.PumpUntil(Function() form.bxTemp.Text = "4.5")

        form = Start()
        Assert.Empty(_run.Messages)
        Assert.Equal("localhost", form.bxServidor.Text)
        Assert.Equal(_server.Port, form.udPuerto.Value)
        _run.PumpUntil(Function() form.bxTemp.Text = "4.5")
    End Sub

    <Fact>
    Public Sub EachPollShowsTheFrameAndTheRelayState()
        _server = New FrameServer(Frame)
        RunningForm.WriteIni("localhost", _server.Port)
        Dim form = Start()
        _run.PumpUntil(Function() form.bxTemp.Text <> "")

        ' Each box shows its field's text unchanged; the relay field is shown through bxRele
        ' instead.
        Assert.Equal({"16/12/2026", "08:30:00", "4.5", "81", "1.4", "1200", "-12.3", "3.2", "00:10"},
                     {form.bxDia.Text, form.bxHora.Text, form.bxTemp.Text, form.bxHum.Text, form.bxRocio.Text, form.bxLuz.Text, form.bxTCielo.Text, form.bxAnemometro.Text, form.bxRearme.Text})
        Assert.Equal("UNSAFE", form.bxRele.Text)
        Assert.Equal(Color.Peru, form.bxRele.BackColor)
        ' The tests take the interval being back at 30000 as the sign that a poll has completed.
        Assert.Equal(30000, form.Muestreo.Interval)

        ' A one-millisecond interval makes the next tick come at once. The test expects lower-case
        ' "close" to read as SAFE where "CLOSE" read as UNSAFE.
        _server.Frame = Frame.Replace("4.5", "-2").Replace("CLOSE", "close")
        form.Muestreo.Interval = 1
        _run.PumpUntil(Function() form.bxTemp.Text = "-2")
        Assert.Equal("SAFE", form.bxRele.Text)
        Assert.Equal(Color.DarkSeaGreen, form.bxRele.BackColor)
    End Sub

    <Fact>
    Public Sub AnswerWithoutContentLengthIsNotRead()
        _server = New FrameServer(Frame) With {.WithLength = False}
        RunningForm.WriteIni("localhost", _server.Port)
        Dim form = Start()
        _run.PumpUntil(Function() form.Muestreo.Interval = 30000)

        Assert.Equal("", form.bxTemp.Text)
        Assert.Empty(_run.Messages)

        ' Each unread answer is closed, so later polls still get through.
        For poll As Integer = 1 To 3
            ' Reset to 1 so the next tick fires almost at once; the wait for 30000 then marks that
            ' poll as done.
            form.Muestreo.Interval = 1
            _run.PumpUntil(Function() form.Muestreo.Interval = 30000)
        Next
        _server.WithLength = True
        form.Muestreo.Interval = 1
        _run.PumpUntil(Function() form.bxTemp.Text = "4.5")
        Assert.Empty(_run.Messages)
    End Sub

    <Fact>
    Public Sub UnreachableServerStopsPollingUntilSave()
        ' Nothing listens on this port yet, so the first poll cannot connect.
        Dim port As Integer = FrameServer.FreePort()
        RunningForm.WriteIni("localhost", port)
        Dim form = Start()
        _run.PumpUntil(Function() _run.Messages.Count > 0)

        Assert.Equal({"Unable to connect with the server"}, _run.Messages)
        Assert.False(form.Muestreo.Enabled)
        Assert.Same(form.Configura, form.Pestañas.SelectedTab)

        ' The server takes the port the form already holds, so a save alone must restart polling.
        _server = New FrameServer(Frame, port)
        form.btnGuardarConfig.PerformClick()
        _run.PumpUntil(Function() form.bxTemp.Text = "4.5")
        Assert.Single(_run.Messages)
    End Sub

    <Fact>
    Public Sub MinimiseGoesToTheTrayAndDoubleClickRestores()
        Dim form = Start()

        ' The resize handler acts only when the window is minimised, so a hidden taskbar entry
        ' shows that it was. Mono's WindowState goes on reporting Normal.
        form.ButtonMinimizar.PerformClick()
        _run.PumpUntil(Function() Not form.ShowInTaskbar)
        Assert.Equal("Running", form.MWV_Icon.BalloonTipText)

        ' Reflection with non-public flags raises the tray icon's double-click, which the test has
        ' no public way to raise.
        RunningForm.Invoke(form.MWV_Icon, "OnDoubleClick", EventArgs.Empty)
        Assert.Equal(FormWindowState.Normal, form.WindowState)
        Assert.False(form.MWV_Icon.Visible)
        Assert.True(form.ShowInTaskbar)

        form.ButtonMinimizar.PerformClick()
        _run.PumpUntil(Function() form.MWV_Icon.Visible AndAlso Not form.ShowInTaskbar)
        Assert.NotNull(form.MWV_Icon.Icon)
    End Sub

    <Fact>
    Public Sub CloseButtonClosesTheForm()
        Dim form = Start()
        form.BotonCerrar.PerformClick()
        ' Close on a shown modeless form also disposes it, which is what the assertion checks.
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub MovingOverTheHeaderHandsTheDragToTheWindowSystem()
        Dim form = Start()
        ' A left-button move at (5, 5) runs the header's mouse-move handler; the test asks only
        ' that the form stays open.
        RunningForm.Invoke(form.PanelCabecera, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 5, 5, 0))
        Assert.False(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub AboutTabShowsItsTextsAndPicture()
        Dim form = Start()

        Assert.Equal("Remote Client 6.0.3", form.boxVersion.Text)
        Assert.StartsWith("This client shows", form.TextBox2.Text)
        Assert.StartsWith("The readings come", form.TextBox4.Text)
        Assert.NotNull(form.PictureBox1.Image)
    End Sub

End Class
