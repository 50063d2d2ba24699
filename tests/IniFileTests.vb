Imports System.IO

Public Class IniFileTests

    ''' <summary>
    ''' A fresh temp path for each test instance keeps the tests from sharing a file.
    ''' </summary>
    Private ReadOnly _path As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".ini")

    <Fact>
    Public Sub MissingFileOrKeyReadsEmptyAndWriteAddsTheSection()
        Dim ini As New IniFile(_path)
        Assert.Equal("", ini.ReadValue("Server", "Name"))

        ini.WriteValue("Server", "Name", "station")
        Assert.Equal("", ini.ReadValue("Server", "Port"))
        Assert.Equal("", ini.ReadValue("Other", "Name"))
        ' A new instance reads the written file, with the section and key given in other cases.
        Assert.Equal("station", New IniFile(_path).ReadValue("server", "NAME"))
        Assert.Equal({"[Server]", "Name=station"}, File.ReadAllLines(_path))
    End Sub

    <Fact>
    Public Sub WriteReplacesOrAddsTheKeyInsideItsSectionAndKeepsTheRest()
        File.WriteAllLines(_path, {"; settings", "[Client]", "Port=1", "", "[Server]", "Name = old", "Port=2", "", "[Last]", "Port=3"})
        Dim ini As New IniFile(_path)

        ' The integer and Boolean values turn into text on the way in.
        ini.WriteValue("SERVER", "port", 1883)
        ini.WriteValue("Server", "Timeout", 30)
        ini.WriteValue("Extra", "On", True)

        ' "port" replaces Port=2 and keeps its own case. Timeout lands after the section's last
        ' non-blank line, ahead of the blank one. Extra goes to the end of the file.
        Assert.Equal({"; settings", "[Client]", "Port=1", "", "[Server]", "Name = old", "port=1883", "Timeout=30", "", "[Last]", "Port=3", "[Extra]", "On=True"}, File.ReadAllLines(_path))
        Assert.Equal("old", ini.ReadValue("Server", "Name"))
        Assert.Equal("1", ini.ReadValue("Client", "Port"))
    End Sub

End Class
