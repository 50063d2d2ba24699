'******************************************************************************************************
'  JsonSerializer.vb - Json serialization implementation
'  Modified to support dictionary enumeration

''' <summary>
''' Represents a JSON serializer
''' </summary>
''' <remarks>
''' <para>Use this class to generate JavaScript Object Notation from an existing object or deserialize an existing JSON expression into an object.</para>
''' <para>If your object collection is large, consider increasing Max Depth</para>
''' </remarks>
''' <example>
''' This example shows the most simple way to serialize and object to JSON, and deserialize JSON back to an ojbect instance.
''' <code>
''' Class Demo
'''   Public Sub Serialize
'''     'To serialize an object to JSON
'''     Dim ser As New JsonSerializer()
'''     Dim json As String = ser.Serialize(New List(Of String)() From {"a"})   ' result: ["a"]
''' 
'''     'To deserialize JSON into an object
'''     Dim jsonStr As String = "{ ""Stuff"": [""a"",""b"",""c""] }"
'''     Dim newObject As MyClass = ser.Deserialize(Of MyClass)(jsonStr)
'''   End Sub
'''   
'''   Public Class MyClass
'''     Public Stuff As New List(Of String)()
'''   End Class
''' End Class
''' </code>
''' </example>
<Serializable()>
<JsonSerialization(JsonSerializationTypes.All)>
Partial Public Class JsonSerializer
    ' ReSharper disable MemberCanBePrivate.Global
    ' ReSharper disable UnusedMember.Global

    ''' <summary>Defines the default maximum depth for serializing objects (32 levels deep).</summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)>
    Public Const DefaultMaximumDepth As Integer = 32

    Private _pretty As Boolean
    Private _depth As Integer
    Private _indentation As Integer
    Private _maximumDepth As Integer = DefaultMaximumDepth
    Private ReadOnly _builder As New System.Text.StringBuilder()


    ''' <summary>
    ''' Gets or sets the maximum depth to serialize an object collection, or to parse nested JSON
    ''' </summary>
    Public Property MaximumDepth() As Integer
        Get
            Return _maximumDepth
        End Get
        Set(value As Integer)
            _maximumDepth = value
            ' Zero or a negative value means no limit.
            If _maximumDepth <= 0 Then _maximumDepth = Integer.MaxValue
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets a boolean value that determines whether or not to output pretty-formatted JSON
    ''' </summary>
    Public Property Pretty() As Boolean
        Get
            Return _pretty
        End Get
        Set(ByVal value As Boolean)
            _pretty = value
        End Set
    End Property

    ''' <summary>
    ''' Serializes an object to a JSON expression
    ''' </summary>
    ''' <param name="source">Object to serialize</param>
    ''' <returns>JSON string</returns>
    Public Function Serialize(source As Object) As String
        If source Is Nothing Then Throw New ArgumentNullException("source", "Object to serialize cannot be nothing.")

        ' The builder, depth and indentation are instance state shared with Deserialize, so
        ' one instance cannot run two calls at once. Resetting here also discards any state
        ' left by a call that threw partway.
        _builder.Clear()
        _depth = 0
        _indentation = 0

        ' The root must be of a type carrying serialization attributes; otherwise BuildObject
        ' refuses it.
        If Not BuildObject(source) Then Throw New ArgumentException("Object to serialize is not serializable.", "source")
        Return _builder.ToString()
    End Function

    ''' <summary>
    ''' Deserializes an object from a JSON expression
    ''' </summary>
    ''' <typeparam name="T">Type of object to create and deserialize</typeparam>
    ''' <param name="source">JSON string</param>
    ''' <returns>Deserialized object</returns>
    Public Function Deserialize(Of T)(source As String) As T
        ' T needs a public parameterless constructor. The new instance is filled in place and
        ' then returned.
        Dim result As Object = Activator.CreateInstance(GetType(T))
        DeserializeObject(source, result)

        Return result
    End Function

    ''' <summary>
    ''' Deserializes an object from a JSON expression
    ''' </summary>
    ''' <typeparam name="T">Type of object to deserialize</typeparam>
    ''' <param name="source">JSON string</param>
    ''' <param name="target">An object to hydrate from the JSON string</param>
    Public Sub Deserialize(Of T)(source As String, target As T)
        DeserializeObject(source, target)
    End Sub

    ''' <summary>
    ''' Deserializes an object from a JSON expression
    ''' </summary>
    ''' <param name="source">JSON string</param>
    ''' <param name="target">An object to hydrate from the JSON string</param>
    Public Sub Deserialize(source As String, target As Object)
        DeserializeObject(source, target)
    End Sub

#Region " [ Serialization Code ] "

    ' Main entry method to handle object serialization
    Private Function BuildObject(value As Object) As Boolean
        ' Attributes are read with inherit set to False, so only those declared on the value's
        ' own type count. A type with none, or with NonSerialized or JsonHide, is refused; the
        ' caller then writes null, or Serialize throws for the root.
        If value Is Nothing OrElse _
            GetSerializationAttributes(value.GetType.GetCustomAttributes(False)) = JsonSerializationTypes.None Then
            Return False
        End If

        ' Start a new JSON object
        _depth += 1
        _indentation += 1
        ' Depth is counted only for nested objects, after the increment. With the default of
        ' 32, the 33rd nested object throws, and lists and dictionaries add no depth of their
        ' own. A self-referencing object ends up here instead of recursing without bound.
        If _depth > _maximumDepth Then _
            Throw New InvalidOperationException("Maximum object serialization depth exceeded. " & _
                                                "This can be caused by serializing an object with too many nested objects, or objects recusively referencing themselves.")

        _builder.Append("{"c)

        Dim serializedOne As Boolean = False
        ' The For Each reads sc.Properties once, so reusing sc below for each property's
        ' converter does not change the iteration. That converter comes from the declared
        ' property type, while list items and dictionary entries use their runtime type.
        Dim sc As SerializationConverter = SerializationConverter.GetSerializationConverter(value.GetType)

        ' Loop through all readable properties and serialize values that have underlying converters
        For Each [property] As System.Reflection.PropertyInfo In sc.Properties
            ' Get serialization converter the property type
            sc = SerializationConverter.GetSerializationConverter([property].PropertyType)

            ' Check to see if this value can be serialized
            If sc.IsSerializable AndAlso [property].CanRead Then
                ' Add a comma separator if required
                If serializedOne Then _builder.Append(","c)

                PrettyNewLine()

                ' Serialize the value
                Dim propertyValue = [property].GetValue(value, Nothing)

                _builder.Append(""""c)
                ' Names are always written in lower invariant case. Two properties differing
                ' only in case therefore produce duplicate keys, and the parser keeps the last
                ' one.
                _builder.Append([property].Name.ToLowerInvariant)
                _builder.Append(""":")
                If _pretty Then _builder.Append(" "c)
                ' A null or DBNull value, or one that cannot be written, still emits its key
                ' with null.
                If Not BuildValue(propertyValue, sc) Then _builder.Append("null")

                serializedOne = True
            End If
        Next

        ' terminate object
        _depth -= 1
        _indentation -= 1
        ' Indentation is already lowered, so the closing brace lines up with its parent. An
        ' object with no members stays "{}" even when pretty.
        If serializedOne Then PrettyNewLine()
        _builder.Append("}"c)

        Return True
    End Function

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub PrettyNewLine()
        If _pretty Then
            _builder.AppendLine()
            ' One tab per open object or collection.
            If _indentation > 0 Then _builder.Append(New String(vbTab, _indentation))
        End If
    End Sub

    ''' <summary>
    ''' Returns False only for Nothing, DBNull, or a refused nested object. A value the
    ''' converter cannot write itself is serialized as a nested object.
    ''' </summary>
    Private Function BuildValue(value As Object, sc As SerializationConverter) As Boolean
        If value Is Nothing OrElse TypeOf value Is DBNull Then Return False

        Select Case sc.SerializeAsType
            Case SerializeAsType.String
                SerializationConverter.BuildString(CStr(value), _builder)
                Return True
                ' Logic embedded here to handle collection types: IDictionary and IEnumerable
            Case SerializeAsType.Dictionary
                ' A value that is not an IDictionary gives Nothing, which BuildDictionary
                ' turns into False and the caller into null.
                Dim dictionary As IDictionary = TryCast(value, IDictionary)
                Return BuildDictionary(dictionary)
            Case SerializeAsType.List
                ' A value classed as List must implement IList; anything else throws
                ' InvalidCastException here.
                Dim list As IEnumerable = CType(value, IList)
                Return BuildEnumerable(list)
        End Select

        ' Default behaviour is to call serialization converter
        If Not sc.SerializeToBuilder(value, _builder) Then Return BuildObject(value)

        Return True
    End Function

    Private Function BuildEnumerable(value As IEnumerable) As Boolean
        If value Is Nothing Then Return False

        _builder.Append("["c)
        _indentation += 1

        Dim serializedOne As Boolean = False

        For Each item As Object In value
            If serializedOne Then _builder.Append(","c)
            PrettyNewLine()
            ' Items that cannot be serialized are written as null so later items keep their
            ' positions.
            If Not BuildFromObject(item) Then
                _builder.Append("null")
            End If

            serializedOne = True
        Next

        _indentation -= 1
        If serializedOne Then PrettyNewLine()
        _builder.Append("]"c)
        Return True
    End Function

    ''' <summary>
    ''' Written as an array of entry objects, not a JSON object, so keys of any serializable
    ''' type survive.
    ''' </summary>
    Private Function BuildDictionary(value As IDictionary) As Boolean
        If value Is Nothing Then Return False

        _builder.Append("["c)
        _indentation += 1

        Dim serializedOne As Boolean = False

        Dim dictionaryEnumerator As System.Collections.IDictionaryEnumerator = value.GetEnumerator()
        While dictionaryEnumerator.MoveNext()
            Dim de As DictionaryEntry = CType(dictionaryEnumerator.Current, DictionaryEntry)
            If serializedOne Then _builder.Append(","c)
            PrettyNewLine()
            If _pretty Then
                ' Each entry uses lowercase "key" and "value" members; compact output looks
                ' like {"key":"a","value":1}.
                _builder.Append("{ ""key"": ")
            Else
                _builder.Append("{""key"":")
            End If
            If Not BuildFromObject(de.Key) Then
                _builder.Append("null")
            End If
            If _pretty Then
                _builder.Append(", ")
                PrettyNewLine()
                _builder.Append("""value"": ")
            Else
                _builder.Append(","c)
                ' Writes nothing when Pretty is False.
                PrettyNewLine()
                _builder.Append("""value"":")
            End If
            If Not BuildFromObject(de.Value) Then
                _builder.Append("null")
            End If
            PrettyNewLine()
            _builder.Append("}"c)
            serializedOne = True
        End While

        _indentation -= 1
        If serializedOne Then PrettyNewLine()
        _builder.Append("]"c)
        Return True
    End Function

    ''' <summary>
    ''' Uses the runtime type, so an item of a derived type gets that type's converter.
    ''' </summary>
    Private Function BuildFromObject(o As Object) As Boolean
        If o Is Nothing Then Return False
        Dim sc As SerializationConverter = SerializationConverter.GetSerializationConverter(o.GetType)
        If Not sc.IsSerializable Then
            Return False
        Else
            Return BuildValue(o, sc)
        End If
    End Function


    ' Used to get serialization attributes (supports inheritance) 
    ' Ignore nested and recursive types that cannot be directly serialized and related class
    ' if there is a restriction on the serialization type.
    <System.Diagnostics.DebuggerStepThrough()>
    Friend Shared Function GetSerializationAttributes(attr() As Object) As JsonSerializationTypes
        If attr Is Nothing OrElse attr.Length = 0 Then Return JsonSerializationTypes.None
        Dim foundSerializable As Boolean = False
        Dim serializationTypes As JsonSerializationTypes = JsonSerializationTypes.None
        Dim jsonSerializationAttribute As JsonSerializationAttribute = Nothing

        For Each obj As Object In attr
            ' NonSerialized and JsonHide win at once, whatever the attribute order.
            If TypeOf obj Is System.NonSerializedAttribute Then Return JsonSerializationTypes.None
            If TypeOf obj Is JsonHideAttribute Then Return JsonSerializationTypes.None
            ' Serializable and a TypeConverter give PublicProperties only while no
            ' JsonSerialization attribute has been seen. Once one is seen its types stand, and
            ' a later one replaces them.
            If (TypeOf obj Is System.SerializableAttribute) AndAlso Not foundSerializable Then serializationTypes = JsonSerializationTypes.PublicProperties
            jsonSerializationAttribute = TryCast(obj, JsonSerializationAttribute)
            If jsonSerializationAttribute IsNot Nothing Then
                foundSerializable = True
                serializationTypes = jsonSerializationAttribute.JsonSerializationTypes
            End If

            If (TypeOf obj Is System.ComponentModel.TypeConverter) AndAlso Not foundSerializable Then serializationTypes = JsonSerializationTypes.PublicProperties
        Next

        Return serializationTypes
    End Function

#End Region

#Region " [ Deserialization parsing code ] "
    ' The following code is my own implementation of a JSON to Dictionary parser.
    ' I realize string-based parsing of JSON can be slow; this parser started off
    ' very naive and continues to be very functional. There are many ways in which
    ' it can be more robust and could be optimized.

    <System.Diagnostics.DebuggerStepThrough()>
    Private Shared Function IgnoreWhitespace(json As Char(), ByRef index As Integer) As Boolean
        Do
            Select Case json(index)
                ' Null characters count as whitespace.
                Case ControlChars.NullChar, ControlChars.Tab, ControlChars.Lf, ControlChars.Cr, ControlChars.FormFeed, ControlChars.VerticalTab, " "c
                    ' Ignore whitespace
                Case Else
                    Exit Do
            End Select

            index += 1
            ' Returns True when the end of input is reached while skipping, so the caller
            ' stops. Callers must enter with index inside the array.
            If index = json.Length Then Return True
        Loop

        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()>
    Private Shared Function CheckComment(json As Char(), ByRef index As Integer) As Boolean
        Dim current As Char = json(index), previous As Char = current
        Dim startIndex As Integer

        If current <> "/"c Then
            Return False
        Else
            startIndex = index
            previous = current
            ' Inside a comment, check for the start of the C-style terminator pair; start out by checking for the comment beginning
            index += 1
            current = json(index)

            ' Determine what sort of comment we are processing
            If current <> "*"c Then Throw New FormatException(String.Format(System.Globalization.CultureInfo.CurrentCulture, "JSON Parse Error: Invalid escape character at index {0}.", startIndex))
        End If

        ' Start reading through the JSON comment
        Do While index < json.Length
            ' The loop ends on the slash of the closing pair and returns with index still on
            ' it. The caller's index += 1 then moves past it.
            current = json(index)

            ' Here is normal processing logic for a C-style comment response
            If previous = "*"c AndAlso current = "/"c Then
                ' End of C-Style comment block
                Return True
            End If

            previous = current
            index += 1
        Loop

        Throw New FormatException(String.Format(System.Globalization.CultureInfo.CurrentCulture, "JSON Parse Error: JSON comment terminated unexpectedly starting at character index {0}.", startIndex))
    End Function

    <System.Diagnostics.DebuggerStepThrough()>
    Private Shared Function CheckString(builder As System.Text.StringBuilder, json As Char(), ByRef index As Integer) As String
        Dim current As Char = json(index), _
            previous As Char = current

        ' Check for the beginning of a string
        If current <> """"c Then
            Return Nothing
        Else
            Dim startIndex As Integer = index

            ' Clear the builder (should already be)
            builder.Clear()

            ' Start processing
            index += 1
            While (index < json.Length)
                current = json(index)

                ' Handle escaped characters
                If previous = "\"c Then
                    ' Only these escapes are translated. Any other escaped character adds
                    ' nothing, and the backslash itself is never kept.
                    Select Case current
                        Case "u"c
                            ' \u and four hex digits give one UTF-16 code unit.
                            builder.Append(ChrW(Convert.ToInt32(New String(json, index + 1, 4), 16)))
                            index += 4
                        Case "n"c
                            builder.Append(ControlChars.Lf)
                        Case "r"c
                            builder.Append(ControlChars.Cr)
                        Case "t"c
                            builder.Append(ControlChars.Tab)
                        Case "b"c
                            builder.Append(ControlChars.Back)
                        Case "f"c
                            builder.Append(ControlChars.FormFeed)
                        Case """"c, "/"c, "\"c
                            builder.Append(current)
                        Case Else
                            Exit Select
                    End Select
                    ' An escaped character never starts another escape sequence
                    current = ControlChars.NullChar
                Else
                    ' A quote closes the string only when the previous character was not an
                    ' unconsumed backslash. For example, "a\"b" yields a"b, while "a\\" ends
                    ' after a\.
                    If current = """"c Then
                        Dim jsonString As String = builder.ToString()
                        ' End of an escaped string
                        builder.Clear()
                        ' Index is left on the closing quote for the caller's increment. The
                        ' builder is cleared because it is the same builder ParseJsonObject
                        ' collects bare tokens in.
                        Return jsonString
                    ElseIf current <> "\"c Then
                        builder.Append(current)
                    End If
                End If

                previous = current
                index += 1
            End While

            Throw New FormatException(String.Format(System.Globalization.CultureInfo.CurrentCulture, "JSON Parse Error: JSON string terminated unexpectedly in a string starting at index {0}.", startIndex))
        End If
    End Function

    <System.Diagnostics.DebuggerStepThrough()>
    Private Shared Function GetBuilderItem(builder As System.Text.StringBuilder, currentValue As String) As ParseItem
        Dim value As String

        If builder.Length = 0 Then
            ' See if we have a null string, if
            ' we can have this string null then it is not
            ' a valid JSON request state
            If currentValue Is Nothing Then
                ' Nothing is pending. An empty string value, as in "a":"", is still a value.
                Return Nothing
            Else
                Return New ParseItem(currentValue)
            End If
        Else
            value = builder.ToString()
            builder.Clear()

            ' Bare literals match in any letter case. true and false become "1" and "0", null
            ' becomes an item with no value, and numbers stay as their text.
            Select Case value.ToUpperInvariant()
                Case "NULL" : Return New ParseItem()
                Case "TRUE" : Return New ParseItem("1")
                Case "FALSE" : Return New ParseItem("0")
                Case Else
                    Return New ParseItem(value)
            End Select
        End If
    End Function

    Private Sub DeserializeObject(source As String, target As Object)
        If target Is Nothing Then Throw New ArgumentException("Target object cannot be nothing.", "target")
        If String.IsNullOrWhiteSpace(source) Then Throw New ArgumentException("JSON string does not represent a valid object; cannot be null or an empty string.", "target")

        ' Original string is turned into a character array; all parsing is done from array
        Dim json As Char() = source.ToCharArray()
        Dim index As Integer = 0

        ' Instantiate builder object (allocation optimization - reuse same builder to reduce memory usage)
        _builder.Clear()

        ' Check first character at index zero to establish what type of object we are parsing
        Dim pi As ParseItem = ParseJsonObject(json, index, 0, True)

        ' At this point, pi should be a collection of ParseItem objects representing all JSON values
        If pi Is Nothing OrElse pi.IsDictionary = False Then Throw New ArgumentException("JSON string does not represent a valid object; does not contain a collection of key/value pairs.", "source")

        ' Just go ahead an assume parseItem value is our dictionary (as a ParseItem collection of KeyValuePair), like: Dictionary(Of String, ParseItem)
        DeserializeObject(pi, target)
    End Sub

    ''' <summary>
    ''' Parses from index up to the matching terminator and returns with index on it.
    ''' keyRequired is True for objects and False for arrays; both come back as a dictionary of
    ''' ParseItem.
    ''' </summary>
    Private Function ParseJsonObject(json As Char(), ByRef index As Integer, depth As Integer, keyRequired As Boolean) As ParseItem
        ' At this point, the first "{" is already parsed from the JSON string, loop through developing key/value pairs
        Dim pairs As Dictionary(Of String, ParseItem) = Nothing
        Dim currentValue As String = Nothing
        Dim valueKey As String = Nothing
        Dim arrayCounter As Integer

        ' Nested objects and arrays each add a level. MaximumDepth bounds them as it bounds
        ' serialization, so deeply nested input cannot exhaust the stack.
        If depth > _maximumDepth Then Throw New FormatException(String.Format(System.Globalization.CultureInfo.CurrentCulture, "JSON Parse Error: maximum depth exceeded at index {0}.", index))

        While index < json.Length
            If IgnoreWhitespace(json, index) Then Exit While

            Select Case json(index)
                Case "/"c
                    ' Check for a JSON comment
                    CheckComment(json, index)
                ' A bare token already collected and followed by a quote, as in abc"x", is
                ' rejected.
                Case """"c
                    ' Check for a string identifier
                    If _builder.Length > 0 Then Throw New FormatException(String.Format(System.Globalization.CultureInfo.CurrentCulture, "JSON Parse Error: invalid string marker at index {0}.", index))
                    currentValue = CheckString(_builder, json, index)
                Case "{"c
                    ' Handle a nested object
                    If _builder.Length > 0 Then Throw New FormatException(String.Format(System.Globalization.CultureInfo.CurrentCulture, "JSON Parse Error: invalid object marker at index {0}.", index))

                    index += 1
                    depth += 1
                    Dim result As ParseItem = ParseJsonObject(json, index, depth, True)

                    depth -= 1

                    ' Add item returned from recursive parsing call
                    Dim key As String = Nothing
                    ' At the root, valueKey is still empty, so the outermost "{...}" is
                    ' returned as soon as its closing brace is parsed. Any text after that
                    ' brace is never read.
                    If keyRequired Then
                        If String.IsNullOrEmpty(valueKey) Then
                            ' Not a valid key
                            Return result
                        Else
                            key = valueKey
                        End If
                    Else
                        ' Arrays are stored as dictionaries keyed by position in invariant
                        ' digits, so ["a",{...}] becomes {"0":"a","1":{...}}. The counter only
                        ' advances when an element is actually added.
                        key = arrayCounter.ToString(System.Globalization.CultureInfo.InvariantCulture)
                        arrayCounter += 1
                    End If

                    ' Keys compare case-insensitively, which lets the lowercased names written
                    ' by BuildObject match. A repeated key, in any letter case, overwrites the
                    ' earlier value.
                    If pairs Is Nothing Then pairs = New Dictionary(Of String, ParseItem)(StringComparer.OrdinalIgnoreCase)
                    pairs(key) = result

                    valueKey = Nothing
                    currentValue = Nothing
                    _builder.Clear()
                Case "}"c
                    ' A pending value without a key, as in {"a"}, is an error. An empty object
                    ' gives Nothing here and returns an item whose dictionary is Nothing.
                    Dim pi As ParseItem = GetBuilderItem(_builder, currentValue)

                    ' Run a check on the terminating object; we should only be trying to capture an object
                    ' Otherwise, the object is a collection (and what we use - the builder - only contains
                    ' the terminator) 
                    If keyRequired AndAlso String.IsNullOrEmpty(valueKey) AndAlso pi IsNot Nothing Then Throw New FormatException(String.Format(System.Globalization.CultureInfo.CurrentCulture, "JSON Parse Error: object terminator found without a valid ""key"":value pair at index {0}.", index))

                    ' Add last item from builder if it exists
                    If pi IsNot Nothing Then
                        If pairs Is Nothing Then pairs = New Dictionary(Of String, ParseItem)(StringComparer.OrdinalIgnoreCase)
                        pairs(valueKey) = pi
                    End If

                    ' End of JSON object, return what we have so far.
                    Return New ParseItem(pairs)
                ' A separator is valid only inside an object and only right after a quoted
                ' key.
                Case ":"c
                    ' Set "key":value assignment separator (assignment operator)
                    If _builder.Length > 0 OrElse keyRequired = False Then Throw New FormatException(String.Format(System.Globalization.CultureInfo.CurrentCulture, "JSON Parse Error: invalid ""key"":value separator at index {0}.", index))
                    If String.IsNullOrEmpty(currentValue) Then Throw New FormatException(String.Format(System.Globalization.CultureInfo.CurrentCulture, "JSON Parse Error: ""key"":value separator found without a valid key at index {0}.", index))
                    valueKey = currentValue
                    currentValue = Nothing
                    _builder.Clear()
                Case ","c
                    ' A comma with nothing pending, such as right after a nested object or
                    ' array that was already added, adds no entry.
                    If pairs Is Nothing Then pairs = New Dictionary(Of String, ParseItem)(StringComparer.OrdinalIgnoreCase)
                    ' New item, stick the current one on the stack; if there
                    Dim pi As ParseItem = GetBuilderItem(_builder, currentValue)

                    If pi IsNot Nothing Then
                        Dim key As String = Nothing
                        If keyRequired Then
                            If String.IsNullOrWhiteSpace(valueKey) Then Throw New FormatException(String.Format(System.Globalization.CultureInfo.CurrentCulture, "JSON Parse Error: no key found prior to separator at index {0}.", index))
                            key = valueKey
                        Else
                            key = arrayCounter.ToString(System.Globalization.CultureInfo.InvariantCulture)
                            arrayCounter += 1
                        End If

                        pairs(key) = pi

                    End If

                    valueKey = Nothing
                    currentValue = Nothing
                    _builder.Clear()
                Case "["c
                    ' Handle a nested array
                    If _builder.Length > 0 Then Throw New FormatException(String.Format(System.Globalization.CultureInfo.CurrentCulture, "JSON Parse Error: invalid array marker at index {0}.", index))

                    index += 1
                    depth += 1
                    Dim result As ParseItem = ParseJsonObject(json, index, depth, False)
                    depth -= 1

                    ' Add item returned from recursive parsing call
                    Dim key As String = Nothing

                    ' The root call requires a key, so input whose first value is an array
                    ' fails here instead of being parsed.
                    If keyRequired Then
                        If String.IsNullOrEmpty(valueKey) Then Throw New FormatException(String.Format(System.Globalization.CultureInfo.CurrentCulture, "JSON Parse Error: array complete without a valid ""key"":value pair at index {0}.", index))
                        key = valueKey
                    Else
                        key = arrayCounter.ToString(System.Globalization.CultureInfo.InvariantCulture)
                        arrayCounter += 1
                    End If

                    If pairs Is Nothing Then pairs = New Dictionary(Of String, ParseItem)(StringComparer.OrdinalIgnoreCase)
                    pairs(key) = result

                    valueKey = Nothing
                    currentValue = Nothing
                    _builder.Clear()
                ' A closing bracket inside an object is an error.
                Case "]"c
                    ' Handle termination of an array collection - any residual data in the builder or current value is an expression in our collection

                    If keyRequired Then Throw New FormatException(String.Format(System.Globalization.CultureInfo.CurrentCulture, "JSON Parse Error: invalid array termination marker at index {0}.", index))

                    ' Add any residual value into the array
                    If pairs Is Nothing Then pairs = New Dictionary(Of String, ParseItem)(StringComparer.OrdinalIgnoreCase)
                    Dim pi As ParseItem = GetBuilderItem(_builder, currentValue)

                    ' Add last item from builder if it exists
                    If pi IsNot Nothing Then
                        ' The last element is added without advancing the counter, since the
                        ' array ends here.
                        pairs(arrayCounter.ToString(System.Globalization.CultureInfo.InvariantCulture)) = pi
                    End If

                    ' End of JSON array, return what we have so far.
                    Return New ParseItem(pairs)
                ' Text after a closed string, as in "a"b, is rejected. Otherwise characters
                ' accumulate as a bare token until a separator or terminator.
                Case Else
                    ' State machine is looking for data to parse; if currentValue has
                    ' been set then this is unexpected - all data should be captured
                    ' in the builder until the termination of the string or the object
                    ' has been identifed
                    If String.IsNullOrEmpty(currentValue) = False Then Throw New FormatException(String.Format(System.Globalization.CultureInfo.CurrentCulture, "JSON Parse Error: invalid character found at index {0}.", index))

                    ' Need to catch character
                    _builder.Append(json(index))

            End Select

            index += 1
        End While

        ' Reached when input ends before the matching brace or bracket.
        Throw New FormatException("JSON Parse Error: unexpected termination of JSON representation.")
    End Function

    Private Sub DeserializeObject(source As ParseItem, target As Object)
        If target Is Nothing OrElse source Is Nothing Then Exit Sub

        ' Get serialzation converter root target IDictionary
        Dim serializationConverter As SerializationConverter = SerializationConverter.GetSerializationConverter(target.GetType())
        DeserializeItem(source, serializationConverter, target)
    End Sub

    ''' <summary>
    ''' Primitive values replace target, and this reaches the caller through ByRef. Objects,
    ''' dictionaries and lists are filled into the existing target.
    ''' </summary>
    Private Sub DeserializeItem(source As ParseItem, targetConverter As SerializationConverter, ByRef target As Object)
        If source.IsDictionary = False Then
            ' This is a primitive value element
            target = targetConverter.ConvertFrom(source.Value)
            Exit Sub
        End If

        ' A new instance is created only when the caller passed Nothing.
        If target Is Nothing Then target = targetConverter.CreateDefault()

        ' An empty object "{}" has no dictionary, so the target is left as it was.
        Dim sourceDictionary As Dictionary(Of String, ParseItem) = source.ValueDictionary

        ' Ensure we have an input dictionary, otherwise, punt
        If sourceDictionary Is Nothing Then Exit Sub

        Select Case targetConverter.SerializeAsType
            Case SerializeAsType.Class
                DeserializeClass(sourceDictionary, targetConverter, target)
            Case SerializeAsType.Dictionary
                DeserializeDictionary(sourceDictionary, targetConverter, target)
            Case SerializeAsType.List
                DeserializeEnumerable(sourceDictionary, targetConverter, target)
        End Select
    End Sub

    ''' <summary>
    ''' Existing entries are removed first, even when the JSON supplies none.
    ''' </summary>
    Private Sub DeserializeDictionary(source As Dictionary(Of String, ParseItem), dictionaryConverter As SerializationConverter, dictionary As IDictionary)
        ' Clear the target dictionary of all entries
        dictionary.Clear()

        ' Walk through the items parsed out of the JSON expression
        For Each kvp As KeyValuePair(Of String, ParseItem) In source
            ' Each element must be an object holding "key" and, optionally, "value", the shape
            ' BuildDictionary writes. Other elements are skipped.
            If String.IsNullOrWhiteSpace(kvp.Key) = False AndAlso kvp.Value IsNot Nothing AndAlso kvp.Value.IsDictionary Then
                ' Get source dictionary holding the key and value of the entry
                Dim currentEntry As Dictionary(Of String, ParseItem) = kvp.Value.ValueDictionary

                If currentEntry IsNot Nothing Then
                    ' Get key expression
                    Dim keyConverter As SerializationConverter = SerializationConverter.GetSerializationConverter(dictionaryConverter.GetGenericType(0))
                    Dim keyTarget As Object = keyConverter.CreateDefault
                    Dim keyValue As ParseItem = Nothing

                    If currentEntry.TryGetValue("key", keyValue) Then
                        DeserializeItem(keyValue, keyConverter, keyTarget)

                        ' An entry whose key converts to Nothing is skipped. A missing "value"
                        ' leaves the value converter's default.
                        If keyTarget IsNot Nothing Then
                            ' Get value expression
                            Dim valueConverter = SerializationConverter.GetSerializationConverter(dictionaryConverter.GetGenericType(1))
                            Dim valueTarget = valueConverter.CreateDefault

                            Dim valueValue As ParseItem = Nothing
                            If currentEntry.TryGetValue("value", valueValue) Then
                                DeserializeItem(valueValue, valueConverter, valueTarget)
                            End If

                            ' Finally, set dictionary entry
                            dictionary(keyTarget) = valueTarget
                        End If
                    End If
                End If
            End If
        Next
    End Sub

    Private Sub DeserializeEnumerable(source As Dictionary(Of String, ParseItem), enumerableConverter As SerializationConverter, enumerable As IList)
        ' Clear the target list of all entries
        enumerable.Clear()

        ' Get underlying type of enumerable
        Dim sc As SerializationConverter = Nothing

        For Each kvp As KeyValuePair(Of String, ParseItem) In source
            If String.IsNullOrWhiteSpace(kvp.Key) = False Then
                ' Define the underlying type of entries in the enumerable
                If sc Is Nothing Then
                    ' The element converter is looked up once, on the first element. If none
                    ' exists, the list stays empty.
                    sc = SerializationConverter.GetSerializationConverter(enumerableConverter.GetGenericType(0))
                    If sc Is Nothing Then Return
                End If

                Dim entry As Object = sc.CreateDefault
                DeserializeItem(kvp.Value, sc, entry)

                ' Elements are added in the parsed dictionary's enumeration order. The "0",
                ' "1" keys are not used as indices.
                enumerable.Add(entry)
            End If
        Next
    End Sub

#End Region

    ' ReSharper restore UnusedMember.Global
    ' ReSharper restore MemberCanBePrivate.Global
End Class
