
''' <summary>
''' Round-trips a sample Reading through JsonSerializer, covering escaped strings, numbers, dates,
''' enums, nested objects, lists, dictionaries and hidden properties. Further tests pin case-blind
''' key matching, Unicode escapes, output through a TypeConverter, pretty printing, the depth limit
''' and the index reported in parse errors.
''' </summary>
Public Class JsonSerializerTests

    Private ReadOnly _serializer As New JsonSerializer()

    Public Enum Sky
        Clear = 1
        Cloudy = 2
    End Enum

    <Serializable(), JsonSerialization(JsonSerializationTypes.PublicProperties)>
    Public Class Station
        Public Property Name As String
        Public Property Level As Integer
    End Class

    <Serializable(), JsonSerialization(JsonSerializationTypes.PublicProperties)>
    Public Class Reading
        Public Property Text As String
        Public Property Count As Integer
        Public Property Temperature As Double
        Public Property Raining As Boolean
        Public Property Letter As Char
        Public Property Taken As Date
        Public Property Sky As Sky
        Public Property Station As Station
        Public Property Stations As New List(Of Station)
        ''' <summary>
        ''' Read-only, so deserializing must fill the existing list in place rather than set a new
        ''' one.
        ''' </summary>
        Public ReadOnly Property Tags As New List(Of String)
        Public Property Totals As New Dictionary(Of String, Integer)
        ''' <summary>
        ''' Left out when writing; AssertSame does not compare it.
        ''' </summary>
        <JsonHide()> Public Property Secret As String
    End Class

    <JsonHide(), JsonSerialization(JsonSerializationTypes.PublicProperties)>
    Public Class Hidden
        Public Property Name As String
    End Class

    Private Shared Function Sample() As Reading
        ' Text holds a quote, slash, CR LF, tab and backslash, so every escape must round-trip.
        ' Taken carries milliseconds.
        Dim r As New Reading With {.Text = "a""b/c" & vbCrLf & vbTab & "\", .Count = -42, .Temperature = 21.25, .Raining = True, .Letter = "q"c,
            .Taken = New Date(2026, 12, 16, 8, 30, 15, 250, DateTimeKind.Local), .Sky = Sky.Cloudy,
            .Station = New Station With {.Name = "roof", .Level = 3}, .Secret = "hidden"}
        r.Stations.Add(New Station With {.Name = "north", .Level = 1})
        r.Stations.Add(New Station With {.Name = "south", .Level = 2})
        r.Tags.Add("x")
        r.Tags.Add("y")
        r.Totals("rain") = 7
        r.Totals("wind") = 9
        Return r
    End Function

    ''' <summary>
    ''' Letter and Secret are not compared here; Letter is checked in the JSON text instead.
    ''' </summary>
    Private Shared Sub AssertSame(expected As Reading, actual As Reading)
        Assert.Equal(expected.Text, actual.Text)
        Assert.Equal(expected.Count, actual.Count)
        Assert.Equal(expected.Temperature, actual.Temperature)
        Assert.Equal(expected.Raining, actual.Raining)
        Assert.Equal(expected.Taken, actual.Taken)
        Assert.Equal(expected.Sky, actual.Sky)
        Assert.Equal(expected.Station.Name, actual.Station.Name)
        Assert.Equal(expected.Station.Level, actual.Station.Level)
        Assert.Equal(expected.Stations.Select(Function(s) s.Name & s.Level), actual.Stations.Select(Function(s) s.Name & s.Level))
        Assert.Equal(expected.Tags, actual.Tags)
        ' Ordered by key, so dictionary order does not matter.
        Assert.Equal(expected.Totals.OrderBy(Function(p) p.Key), actual.Totals.OrderBy(Function(p) p.Key))
    End Sub

    <Fact>
    Public Sub SerializeThenEachDeserializeFormReadsEveryKindBack()
        Dim json As String = _serializer.Serialize(Sample())

        ' Keys come out in lower case, as the later tests also expect.
        Assert.Contains("""letter"":""q""", json)
        ' Each of the three Deserialize forms must restore the same values.
        AssertSame(Sample(), _serializer.Deserialize(Of Reading)(json))
        Dim target As New Reading
        _serializer.Deserialize(json, target)
        AssertSame(Sample(), target)
        target = New Reading
        _serializer.Deserialize(Of Reading)(json, target)
        AssertSame(Sample(), target)
    End Sub

    <Fact>
    Public Sub KeysMatchIgnoringCaseAndUnknownKeysAreSkipped()
        ' The unknown key "nothing" and the nested "extra" array are skipped, and "1 (Clear)"
        ' reads back as Sky.Clear.
        Dim r = _serializer.Deserialize(Of Reading)("{""TEXT"": ""t"", ""nothing"": 5, ""station"": {""NAME"": ""n"", ""extra"": [1, 2]}, ""sky"": ""1 (Clear)""}")

        Assert.Equal("t", r.Text)
        Assert.Equal("n", r.Station.Name)
        Assert.Equal(Sky.Clear, r.Sky)
    End Sub

    <Fact>
    Public Sub StringsDecodeUnicodeEscapesAndKeepEmptyText()
        Dim r As New Reading With {.Text = "old"}
        _serializer.Deserialize("{""text"": """", ""tags"": [""caf\u00e9 \u20AC"", """", ""x""]}", r)

        Assert.Equal("", r.Text)
        Assert.Equal({"caf" & ChrW(&HE9) & " " & ChrW(&H20AC), "", "x"}, r.Tags)
    End Sub

    ''' <summary>
    ''' The base TypeConverter turns the value into text through ToString, so Place is written as
    ''' "roof".
    ''' </summary>
    <System.ComponentModel.TypeConverter(GetType(System.ComponentModel.TypeConverter))>
    Public Class Place
        Public Overrides Function ToString() As String
            Return "roof"
        End Function
    End Class

    <JsonSerialization(JsonSerializationTypes.PublicProperties)>
    Public Class Spot
        Public Property Place As New Place
    End Class

    <Fact>
    Public Sub AClassWithOnlyATypeConverterIsWrittenThroughIt()
        Assert.Equal("{""place"":""roof""}", _serializer.Serialize(New Spot))
    End Sub

    <Fact>
    Public Sub JsonHideLeavesOutThePropertyAndRefusesTheClass()
        Dim json As String = _serializer.Serialize(Sample())

        Assert.DoesNotContain("secret", json)
        Assert.DoesNotContain("hidden", json)
        ' A class marked JsonHide is refused outright.
        Assert.Throws(Of ArgumentException)(Function() _serializer.Serialize(New Hidden With {.Name = "n"}))
    End Sub

    <Fact>
    Public Sub PrettyIndentsWithTabsAndStillReadsBack()
        Dim compact As String = _serializer.Serialize(Sample())
        Dim pretty As String = New JsonSerializer With {.Pretty = True}.Serialize(Sample())

        Assert.DoesNotContain(vbLf, compact)
        ' Each nesting level adds one tab: count sits one level in, and the station's name sits
        ' two levels in.
        Assert.Contains(vbLf & vbTab & """count"": -42", pretty)
        Assert.Contains(vbLf & vbTab & vbTab & """name"": ""roof""", pretty)
        AssertSame(Sample(), _serializer.Deserialize(Of Reading)(pretty))
    End Sub

    <Fact>
    Public Sub MaximumDepthStopsNestedObjectsBothWaysAndZeroMeansNoLimit()
        ' With a limit of 1 the Reading fits but its nested Station does not.
        Dim serializer As New JsonSerializer With {.MaximumDepth = 1}
        Assert.Throws(Of InvalidOperationException)(Function() serializer.Serialize(Sample()))

        Dim e = Assert.Throws(Of FormatException)(Sub() serializer.Deserialize(Of Reading)("{""station"": {""name"": ""n""}}"))
        ' Index 13 is the quote that opens "name", the first character inside the nested object.
        Assert.EndsWith("at index 13.", e.Message)

        ' Zero lifts the limit.
        serializer.MaximumDepth = 0
        Assert.Contains("""name"":""roof""", serializer.Serialize(Sample()))
    End Sub

    ''' <summary>
    ''' In the cases below, 9 is the quote that opens the unclosed string, 5 is the 1 found where a
    ''' colon belongs, and 11 in the last case is the slash after the number.
    ''' </summary>
    <Theory>
    <InlineData("{""text"": ""open", 9)>
    <InlineData("{""text"" ""a""}", 11)>
    <InlineData("{""a"" 1, ""b"": 2}", 5)>
    <InlineData("{""text"": 1 /x}", 11)>
    Public Sub MalformedJsonReportsTheIndex(json As String, index As Integer)
        Dim e = Assert.Throws(Of FormatException)(Sub() _serializer.Deserialize(Of Reading)(json))
        Assert.EndsWith("at index " & index & ".", e.Message)
    End Sub

    <Fact>
    Public Sub EmptyOrUnclosedJsonIsRefused()
        ' Blank input fails as a bad argument, while a missing closing brace is a format error.
        Assert.Throws(Of ArgumentException)(Sub() _serializer.Deserialize(Of Reading)("  "))
        Assert.Throws(Of FormatException)(Sub() _serializer.Deserialize(Of Reading)("{""text"": ""a"""))
    End Sub

End Class
