Imports System.IO

''' <summary>
''' Reads and writes key=value lines under [Section] headers of a plain text INI file. Section
''' and key names compare ignoring case.
''' </summary>
Public Class IniFile

    Private ReadOnly _path As String

    Public Sub New(path As String)
        _path = path
    End Sub

    ''' <summary>
    ''' The trimmed text after "=", or "" for a missing file, section or key.
    ''' </summary>
    Public Function ReadValue(section As String, key As String) As String
        If Not File.Exists(_path) Then Return ""
        Dim lines As String() = File.ReadAllLines(_path)
        Dim sectionEnd As Integer
        Dim index As Integer = FindKey(lines, section, key, sectionEnd)
        If index < 0 Then Return ""
        Return lines(index).Substring(lines(index).IndexOf("="c) + 1).Trim()
    End Function

    ''' <summary>
    ''' Replaces the key inside its section, or adds it at the end of the section, or adds the
    ''' section with the key at the end of the file. Every other line is kept.
    ''' </summary>
    Public Sub WriteValue(section As String, key As String, value As String)
        Dim lines As New List(Of String)
        If File.Exists(_path) Then lines.AddRange(File.ReadAllLines(_path))
        Dim entry As String = key & "=" & value
        Dim sectionEnd As Integer
        Dim index As Integer = FindKey(lines, section, key, sectionEnd)

        If index >= 0 Then
            lines(index) = entry
        ElseIf sectionEnd >= 0 Then
            lines.Insert(sectionEnd, entry)
        Else
            lines.Add("[" & section & "]")
            lines.Add(entry)
        End If

        File.WriteAllLines(_path, lines)
    End Sub

    ''' <summary>
    ''' Returns the line of the key inside the first matching section, or -1. sectionEnd is the
    ''' index after the section's last non-blank line, or -1 when the section is missing.
    ''' </summary>
    Private Shared Function FindKey(lines As IList(Of String), section As String, key As String, ByRef sectionEnd As Integer) As Integer
        Dim inSection As Boolean = False
        sectionEnd = -1

        For i As Integer = 0 To lines.Count - 1
            Dim line As String = lines(i).Trim()
            If line.StartsWith("[") AndAlso line.EndsWith("]") Then
                If inSection Then Exit For
                inSection = String.Equals(line.Substring(1, line.Length - 2).Trim(), section, StringComparison.OrdinalIgnoreCase)
                If inSection Then sectionEnd = i + 1
            ElseIf inSection AndAlso line <> "" Then
                sectionEnd = i + 1
                Dim equals As Integer = line.IndexOf("="c)
                If equals > 0 AndAlso String.Equals(line.Substring(0, equals).Trim(), key, StringComparison.OrdinalIgnoreCase) Then Return i
            End If
        Next

        Return -1
    End Function

End Class
