' Describes how one .NET type maps to JSON text and back, and caches one such descriptor per full
' type name. Construction first reads the type's attributes to decide serializability and the
' JsonSerialization flags. SetTypeProperties then sorts the type into a SerializeAsType category
' and prepares whichever tool that category uses: a string-parse delegate, a TypeConverter, or a
' filtered property list. SerializeToBuilder writes a single value into a StringBuilder, while
' ConvertFrom and CreateDefault produce values when reading, all driven by that category.
Imports System.Globalization
Imports System.Text
Imports System.ComponentModel.Design
Imports System.ComponentModel.Design.Serialization
Imports System.CodeDom
Imports System.Collections
Imports System.Collections.Generic
Imports System.Collections.ObjectModel
Imports System.Diagnostics
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Drawing

''' <summary>Internal class used to serialize or deserialize types.</summary>
<EditorBrowsable(EditorBrowsableState.Advanced)> _
Friend NotInheritable Class SerializationConverter

#Region "Types"

    ''' <summary>
    ''' Type objects compared by reference in SetTypeProperties. Dictionary and Enumerable are the
    ''' non-generic interfaces, so only classes implementing IDictionary or IEnumerable are treated
    ''' as dictionaries or lists.
    ''' </summary>
    Private NotInheritable Class Types
        Public Shared [String] As Type = GetType(String)
        Public Shared [Byte] As Type = GetType([Byte])
        Public Shared [Boolean] As Type = GetType([Boolean])
        Public Shared [UInt16] As Type = GetType([UInt16])
        Public Shared [UInt32] As Type = GetType([UInt32])
        Public Shared [UInt64] As Type = GetType([UInt64])
        Public Shared [Int16] As Type = GetType([Int16])
        Public Shared [Int32] As Type = GetType([Int32])
        Public Shared [Int64] As Type = GetType([Int64])
        Public Shared [Single] As Type = GetType([Single])
        Public Shared [Double] As Type = GetType([Double])
        Public Shared [Date] As Type = GetType([DateTime])
        Public Shared Dictionary As Type = GetType(IDictionary)
        Public Shared Enumerable As Type = GetType(IEnumerable)

        Private Sub New()
        End Sub
    End Class

#End Region

#Region "Static part"

    ''' <summary>
    ''' Shared cache keyed by full type name with case ignored; entries are added on first request
    ''' and never removed.
    ''' </summary>
    Private Shared SerializationConvertersDictionary As Dictionary(Of String, SerializationConverter) = New Dictionary(Of String, SerializationConverter)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>
    ''' A Nothing type gives Nothing. Otherwise the cached converter is reused, or a new one is
    ''' built and stored, so the reflection work in the constructor runs once per type name.
    ''' </summary>
    Friend Shared Function GetSerializationConverter(sourceType As Type) As SerializationConverter
        If (sourceType Is Nothing) Then Return Nothing
        Dim msc As SerializationConverter = Nothing
        If Not (SerializationConvertersDictionary.TryGetValue(sourceType.FullName, msc)) OrElse (msc Is Nothing) Then
            msc = New SerializationConverter(sourceType)
            SerializationConvertersDictionary.Add(sourceType.FullName, msc)
        End If
        Return msc
    End Function

    ''' <summary>
    ''' Wraps the text in double quotes and escapes CR, LF, tab, quote, backspace, form feed,
    ''' backslash and forward slash. Other characters, including other control characters, are
    ''' copied as they are, so a"b/c becomes "a\"b\/c".
    ''' </summary>
    Friend Shared Sub BuildString(value As String, builder As StringBuilder)
        builder.Append(""""c)
        For Each ch As Char In value
            If ch = ControlChars.Cr Then
                builder.Append("\r")
            ElseIf ch = ControlChars.Lf Then
                builder.Append("\n")
            ElseIf ch = ControlChars.Tab Then
                builder.Append("\t")
            ElseIf ch = """"c Then
                builder.Append("\""")
            ElseIf ch = ControlChars.Back Then
                builder.Append("\b")
            ElseIf ch = ControlChars.FormFeed Then
                builder.Append("\f")
            ElseIf ch = "\" Then
                builder.Append("\\")
            ElseIf ch = "/" Then
                builder.Append("\/")
            Else
                builder.Append(ch)
            End If
        Next
        builder.Append(""""c)
    End Sub

    <DebuggerStepThrough()> _
    Friend Shared Function SerializableProperty(p As PropertyInfo) As Boolean
        If (p Is Nothing) Then Return False
        Dim attrs As Object() = p.GetCustomAttributes(False)
        If (attrs Is Nothing) OrElse (attrs.Length = 0) Then Return True
        Dim jsonAttribute As JsonSerializationAttribute = Nothing
        For Each attr As Object In attrs
            If TypeOf (attr) Is NonSerializedAttribute Then Return False
            If TypeOf (attr) Is JsonHideAttribute Then Return False
            jsonAttribute = TryCast(attr, JsonSerializationAttribute)
            If Not (jsonAttribute Is Nothing) AndAlso (jsonAttribute.JsonSerializationTypes = JsonSerializationTypes.None) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Unlike properties, a type with no attributes is not serializable: it needs a Serializable or
    ''' TypeConverter attribute, and any exclusion attribute returns False at once. A
    ''' JsonSerialization attribute's flags are copied to outSerializationTypes when seen, so they
    ''' can be set even when the result is False. Without one, the ByRef value is left unchanged.
    ''' </summary>
    Private Shared Function IsSerializableType(t As Type, ByRef outSerializationTypes As JsonSerializationTypes) As Boolean
        If (t Is Nothing) Then Return False
        Dim attrs As Object() = t.GetCustomAttributes(False)
        If (attrs Is Nothing) OrElse (attrs.Length = 0) Then Return False
        Dim jsonAttribute As JsonSerializationAttribute = Nothing
        Dim searchSerializable As Boolean = False
        For Each attr As Object In attrs
            If TypeOf (attr) Is NonSerializedAttribute Then Return False
            If TypeOf (attr) Is JsonHideAttribute Then Return False
            If TypeOf (attr) Is SerializableAttribute Then searchSerializable = True
            If TypeOf (attr) Is System.ComponentModel.TypeConverterAttribute Then searchSerializable = True
            jsonAttribute = TryCast(attr, JsonSerializationAttribute)
            If Not (jsonAttribute Is Nothing) Then
                outSerializationTypes = jsonAttribute.JsonSerializationTypes
                If (outSerializationTypes = JsonSerializationTypes.None) Then Return False
            End If
        Next
        Return searchSerializable
    End Function

#End Region

#Region "Instance"

    ''' <summary>
    ''' A Nothing type leaves every field at its default. Order matters: IsSerializableType fills
    ''' _jsonSerializationTypes, which GetPropertyInfo reads for its binding flags.
    ''' SetTypeProperties may then override _serializable for dates, enums, structures and
    ''' interfaces.
    ''' </summary>
    Private Sub New(t As Type)
        If (t Is Nothing) Then Exit Sub
        _type = t
        _serializable = IsSerializableType(t, _jsonSerializationTypes)
        SetTypeProperties(t)
    End Sub

    Private _type As Type
    Private _serializable As Boolean
    Private _jsonSerializationTypes As JsonSerializationTypes
    Private _serializeAsType As SerializeAsType

    Public ReadOnly Property SerializeAsType As SerializeAsType
        Get
            Return Me._serializeAsType
        End Get
    End Property

    Public ReadOnly Property IsSerializable As Boolean
        Get
            Return Me._serializable
        End Get
    End Property

    ''' <summary>
    ''' Appends one value's JSON text and returns False only for a class or interface whose
    ''' TypeConverter gives no string. Nothing becomes the null literal. Categories with no Case
    ''' below append nothing and return True.
    ''' </summary>
    Public Function SerializeToBuilder(value As Object, builder As StringBuilder) As Boolean

        If (value Is Nothing) Then
            builder.Append("null")
            Return True
        End If

        Select Case (Me._serializeAsType)

            Case SerializeAsType.BaseValue
                ' Booleans become lowercase literals and Char values are quoted through
                ' BuildString. Remaining numbers use invariant formatting, so the decimal
                ' separator is a period whatever the culture.
                If (TypeOf (value) Is String) Then
                    builder.Append(CType(value, String))
                ElseIf (TypeOf (value) Is Char) Then
                    BuildString(CStr(value), builder)
                ElseIf (TypeOf (value) Is Boolean) Then
                    If (CType(value, Boolean)) Then
                        builder.Append("true")
                    Else
                        builder.Append("false")
                    End If
                ElseIf (TypeOf (value) Is Single) OrElse (TypeOf (value) Is [Double]) OrElse (TypeOf (value) Is [Decimal]) Then
                    ' The r format round-trips, so a Double such as 0.1 is written as 0.1 and
                    ' parses back to the same value.
                    builder.Append(String.Format(CultureInfo.InvariantCulture, "{0:r}", value))
                Else
                    builder.Append(String.Format(CultureInfo.InvariantCulture, "{0}", value))
                End If

            ' Structures are written only through their TypeConverter, quoted and escaped. Without
            ' a converter, or when it yields Nothing or a non-string, the null literal is written
            ' instead.
            Case SerializeAsType.Structure
                If (Me._typeConverter Is Nothing) Then
                    builder.Append("null")
                    Exit Select
                End If
                Dim strValue As Object = Me._typeConverter.ConvertTo(Nothing, CultureInfo.InvariantCulture, value, GetType(String))
                If (strValue Is Nothing) Then
                    builder.Append("null")
                    Exit Select
                End If
                Dim stringVal As String = TryCast(strValue, String)
                If (stringVal Is Nothing) Then
                    builder.Append("null")
                    Exit Select
                End If
                BuildString(stringVal, builder)

            ' Dates are written as a quoted ISO 8601 string from Conversion.FromDate, which
            ' ToDate's first parse format reads back.
            Case SerializeAsType.Date
                builder.Append(""""c)
                If (value Is Nothing) Then
                    builder.Append(Conversion.FromDate(New Date(2000, 1, 1)))
                Else
                    builder.Append(Conversion.FromDate(CType(value, DateTime)))
                End If
                builder.Append(""""c)

            ' Written as a quoted number and name, so member value 2 named Red gives "2 (Red)". A
            ' zero with no member name prints as "0" and becomes "0 (NotSet)", and other unnamed
            ' values repeat the number, as in "7 (7)".
            Case SerializeAsType.Enum
                builder.Append(""""c)
                Dim iValue As Integer = DirectCast(value, Integer)
                Dim strValue As String = CType(value, [Enum]).ToString
                If (String.IsNullOrEmpty(strValue) OrElse (strValue = "0")) Then
                    builder.Append(String.Format(CultureInfo.InvariantCulture, "{0} (NotSet)", iValue))
                Else
                    builder.Append(String.Format(CultureInfo.InvariantCulture, "{0} ({1})", iValue, strValue))
                End If
                builder.Append(""""c)

            ' Unlike structures, a missing converter or a non-string result returns False with
            ' nothing appended, instead of writing null.
            Case SerializeAsType.Class, SerializeAsType.Interface
                If (Me._typeConverter Is Nothing) Then Return False
                Dim strValue As Object = Me._typeConverter.ConvertTo(Nothing, CultureInfo.InvariantCulture, value, GetType(String))
                If (strValue Is Nothing) Then Return False
                Dim stringVal As String = TryCast(strValue, String)
                If (stringVal Is Nothing) Then Return False
                BuildString(stringVal, builder)

        End Select

        Return True
    End Function

    ''' <summary>
    ''' Set only for the ten primitive types handled in SetTypeProperties; Char, for instance, gets
    ''' none.
    ''' </summary>
    Private _stringToTypeDelegate As StringToTypeDelegate

    ''' <summary>
    ''' Boxed zero or False for primitive types; Nothing for every other category.
    ''' </summary>
    Private _defaultObject As Object

    Private _typeConverter As TypeConverter
    ''' <summary>
    ''' _properties and _propertiesRO are filled only by GetPropertyInfo, so they stay Nothing for
    ''' any category other than a class without a TypeConverter.
    ''' </summary>
    Private _properties As Dictionary(Of String, PropertyInfo)
    Private _propertiesRO As ReadOnlyCollection(Of PropertyInfo)
    ''' <summary>
    ''' Starts empty and is replaced by the generic arguments only for classes.
    ''' </summary>
    Private _generics As Type() = Type.EmptyTypes

    ''' <summary>Returns the readonly collection of properties of the serialized type.</summary>
    Public ReadOnly Property Properties As ReadOnlyCollection(Of PropertyInfo)
        Get
            Return _propertiesRO
        End Get
    End Property

    ''' <summary>Returns the property of the serialized type.</summary>
    Default Public ReadOnly Property [Property](name As String) As PropertyInfo
        Get
            ' Lookup ignores letter case, and a missing name or property list gives Nothing rather
            ' than throwing.
            If (String.IsNullOrEmpty(name)) Then Return Nothing
            If (_properties Is Nothing) OrElse (_properties.Count = 0) Then Return Nothing
            Dim p As PropertyInfo = Nothing
            If Not (_properties.TryGetValue(name, p)) Then Return Nothing
            Return p
        End Get
    End Property

    Public Function GetGenericType(index As Integer) As Type
        ' Out-of-range indexes give Nothing. For a class such as List(Of Integer), index 0 gives
        ' Integer.
        If (index < 0) OrElse (index >= _generics.Length) Then Return Nothing
        Return _generics(index)
    End Function

    ''' <summary>
    ''' Primitives give their boxed zero and strings give Nothing. Everything else goes to
    ''' Activator.CreateInstance, which needs a public parameterless constructor for classes and
    ''' throws for interfaces and abstract types.
    ''' </summary>
    Public Function CreateDefault() As Object
        Select Case (Me._serializeAsType)

            Case SerializeAsType.BaseValue
                Return Me._defaultObject
            Case SerializeAsType.String
                Return Nothing
        End Select
        Return Activator.CreateInstance(Me._type)
    End Function

    ''' <summary>
    ''' Tried in order: Nothing gives the default object, then a TypeConverter, then a primitive
    ''' parse delegate, then the category rules. A primitive without a delegate, such as Char, falls
    ''' through to its boxed default, so "x" gives a zero Char.
    ''' </summary>
    Public Function ConvertFrom(value As String) As Object
        If (value Is Nothing) Then Return Me._defaultObject
        If (Not (_typeConverter Is Nothing)) Then
            Return _typeConverter.ConvertFrom(value)
        ElseIf (Not (_stringToTypeDelegate Is Nothing)) Then
            Return _stringToTypeDelegate.Invoke(value)
        ElseIf (Me._serializeAsType = SerializeAsType.String) Then
            Return value
        ElseIf (Me._serializeAsType = SerializeAsType.Date) Then
            Return Conversion.ToDate(value)
        ElseIf (Me._serializeAsType = SerializeAsType.Enum) Then
            Dim iValue As Integer
            ' Only the text before the first parenthesis is parsed, so "2 (Red)" yields 2, since
            ' trailing spaces are allowed. The result is a boxed Integer, not the enum type, and
            ' unparsable text gives 0.
            If Not (Integer.TryParse(value.Split(New Char() {"("c}, 2)(0), iValue)) Then Return 0
            Return iValue
        Else
            Return Me._defaultObject
        End If
    End Function

    Private Delegate Function StringToTypeDelegate(value As String) As Object

    ''' <summary>
    ''' Checks run in a fixed order: primitive non-enum values, other structures, enums, classes,
    ''' interfaces, then anything left. Category assignments here can overwrite the _serializable
    ''' value taken from attributes.
    ''' </summary>
    Private Sub SetTypeProperties(t As Type)
        If (t.IsValueType And t.IsPrimitive And Not (t.IsEnum)) Then
            'BaseValue
            Me._serializeAsType = SerializeAsType.BaseValue
            ' Boxes the type's zero value, such as 0 for Int32 or False for Boolean, used by
            ' CreateDefault and as ConvertFrom's fallback.
            Me._defaultObject = Activator.CreateInstance(t)
            If (t Is Types.Boolean) Then
                Me._stringToTypeDelegate = Function(value As String) As Object
                                               Return Conversion.ToBoolean(value)
                                           End Function
            ElseIf (t Is Types.Byte) Then
                Me._stringToTypeDelegate = Function(value As String) As Object
                                               Return Conversion.ToByte(value)
                                           End Function
            ElseIf (t Is Types.UInt16) Then
                Me._stringToTypeDelegate = Function(value As String) As Object
                                               Return Conversion.ToUInt16(value)
                                           End Function
            ElseIf (t Is Types.UInt32) Then
                Me._stringToTypeDelegate = Function(value As String) As Object
                                               Return Conversion.ToUInt32(value)
                                           End Function
            ElseIf (t Is Types.UInt64) Then
                Me._stringToTypeDelegate = Function(value As String) As Object
                                               Return Conversion.ToUInt64(value)
                                           End Function
            ElseIf (t Is Types.Int16) Then
                Me._stringToTypeDelegate = Function(value As String) As Object
                                               Return Conversion.ToShort(value)
                                           End Function
            ElseIf (t Is Types.Int32) Then
                Me._stringToTypeDelegate = Function(value As String) As Object
                                               Return Conversion.ToInteger(value)
                                           End Function
            ElseIf (t Is Types.Int64) Then
                Me._stringToTypeDelegate = Function(value As String) As Object
                                               Return Conversion.ToLong(value)
                                           End Function
            ElseIf (t Is Types.Single) Then
                Me._stringToTypeDelegate = Function(value As String) As Object
                                               Return Conversion.ToSingle(value)
                                           End Function
            ElseIf (t Is Types.Double) Then
                Me._stringToTypeDelegate = Function(value As String) As Object
                                               Return Conversion.ToDouble(value)
                                           End Function
            End If
        ElseIf (t.IsValueType And Not (t.IsPrimitive) And Not (t.IsEnum)) Then
            ' DateTime is marked serializable regardless of its attributes.
            If (t Is Types.Date) Then
                Me._serializeAsType = SerializeAsType.Date
                Me._serializable = True
            Else
                Me._serializeAsType = SerializeAsType.Structure
                ' Without a TypeConverter attribute a structure is marked unserializable; with
                ' one, the attribute-derived flag is kept.
                If Not (GetTypeConverter(t)) Then
                    Me._serializable = False
                End If
            End If
        ElseIf (t.IsValueType And t.IsEnum) Then
            'Enums
            Me._serializeAsType = SerializeAsType.Enum
            Me._serializable = True
        ElseIf (t.IsClass) Then
            Dim interfaces As Type() = t.GetInterfaces
            Dim AsDirectString As Boolean = False
            If (t Is Types.String) Then
                'String
                AsDirectString = True
                Me._serializeAsType = SerializeAsType.String
            ElseIf (Not (interfaces Is Nothing)) AndAlso (interfaces.Length > 0) Then
                ' IDictionary wins over IEnumerable whatever the interface order. The list branch
                ' is skipped once a category is set, and a later IDictionary still overwrites
                ' List, so a Hashtable is a dictionary and an ArrayList a list.
                For Each i As Type In interfaces
                    If (i Is Types.Dictionary) Then
                        'Dictionary
                        AsDirectString = True
                        Me._serializeAsType = SerializeAsType.Dictionary
                    ElseIf (i Is Types.Enumerable) AndAlso Not (AsDirectString) Then
                        'List
                        AsDirectString = True
                        Me._serializeAsType = SerializeAsType.List
                    End If
                Next
            End If
            ' Any other class uses its TypeConverter if it declares one; otherwise its filtered
            ' property list is gathered.
            If Not (AsDirectString) Then

                Me._serializeAsType = SerializeAsType.Class
                If Not (GetTypeConverter(t)) Then
                    GetPropertyInfo(t)
                End If
            End If
            ' Read for every class, including strings and dictionaries, and empty for non-generic
            ' types.
            Me._generics = Me._type.GetGenericArguments
        ElseIf (t.IsInterface) Then
            Me._serializeAsType = SerializeAsType.Interface
            ' An interface counts as serializable when it declares a TypeConverter attribute;
            ' otherwise the attribute-derived flag stands.
            If (GetTypeConverter(t)) Then
                Me._serializable = True
            End If
        Else
            ' Types that are neither value type, class nor interface are marked serializable.
            Me._serializable = True
        End If
    End Sub

    Private Function GetTypeConverter(t As Type) As Boolean
        ' Only a TypeConverterAttribute declared directly on the type counts, since inheritance is
        ' not searched. TypeDescriptor.GetConverter then supplies the instance.
        Dim attrs As Object() = t.GetCustomAttributes(GetType(TypeConverterAttribute), False)
        If (attrs Is Nothing) OrElse (attrs.Length = 0) Then Return False
        Me._typeConverter = TypeDescriptor.GetConverter(t)
        If (Me._typeConverter Is Nothing) Then Return False
        Return True
    End Function

    Private Function GetPropertyInfo(t As Type) As Boolean
        ' Binding flags come from the JsonSerialization attribute. With neither property flag set,
        ' only Instance remains, and GetProperties then returns no properties at all.
        Dim bindingAttr As BindingFlags = BindingFlags.Instance
        If ((Me._jsonSerializationTypes And JsonSerializationTypes.PrivateProperties) <> 0) Then bindingAttr = bindingAttr Or BindingFlags.NonPublic
        If ((Me._jsonSerializationTypes And JsonSerializationTypes.PublicProperties) <> 0) Then bindingAttr = bindingAttr Or BindingFlags.Public
        Dim origProps As PropertyInfo() = t.GetProperties(bindingAttr)
        Me._properties = New Dictionary(Of String, PropertyInfo)(StringComparer.OrdinalIgnoreCase)
        Dim flist As List(Of PropertyInfo) = New List(Of PropertyInfo)
        For Each p As PropertyInfo In origProps
            If SerializableProperty(p) Then
                ' Names are keyed ignoring case, so for two properties whose names differ only in
                ' case, the dictionary keeps the last one while the list keeps both.
                Me._properties(p.Name) = p
                flist.Add(p)
            End If
        Next
        Me._propertiesRO = New ReadOnlyCollection(Of PropertyInfo)(flist)
        Return True
    End Function

#End Region

End Class
