' Holds one node of parsed input, either raw string text or a dictionary of named child nodes. The
' constructor used decides which, and IsDictionary records it. The other field stays Nothing, so
' IsDictionary must be checked before reading Value or ValueDictionary. The dictionary passed in
' is stored by reference, not copied.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Globalization
Imports System.Linq
Imports System.Security

<DebuggerStepThrough()> _
Friend Class ParseItem

    Public Sub New()
        Me._isDictionary = False
    End Sub

    Public Sub New(value As Dictionary(Of String, ParseItem))
        Me._isDictionary = True
        Me._dictionary = value
    End Sub

    Public Sub New(value As String)
        Me._isDictionary = False
        Me._value = value
    End Sub

    Private _dictionary As Dictionary(Of String, ParseItem)
    Private _value As String

    Private _isDictionary As Boolean

    Public ReadOnly Property IsDictionary As Boolean
        Get
            Return Me._isDictionary
        End Get
    End Property

    Public ReadOnly Property Value As String
        Get
            Return Me._value
        End Get
    End Property

    Public ReadOnly Property ValueDictionary As Dictionary(Of String, ParseItem)
        Get
            Return Me._dictionary
        End Get
    End Property

    ''' <summary>
    ''' Debug text: the entry count for a dictionary node, otherwise the raw text, where a Nothing
    ''' value shows as just value=.
    ''' </summary>
    Public Overrides Function ToString() As String
        If Me._isDictionary Then
            Return "dictionary count=" & _dictionary.Count.ToString(CultureInfo.InvariantCulture)
        Else
            Return "value=" & _value
        End If
    End Function

End Class
