Partial Public Class JsonSerializer

    ''' <summary>
    ''' Fills the properties of an object from its parsed members. Keys match property names
    ''' ignoring case, and keys with no property are skipped. Each value starts from the
    ''' property's current value and is written back where the property can be written.
    ''' </summary>
    Private Sub DeserializeClass(source As Dictionary(Of String, ParseItem), classConverter As SerializationConverter, target As Object)
        For Each kvp As KeyValuePair(Of String, ParseItem) In source
            Dim [property] As System.Reflection.PropertyInfo = classConverter(kvp.Key)
            If [property] Is Nothing Then Continue For

            Dim sc As SerializationConverter = SerializationConverter.GetSerializationConverter([property].PropertyType)
            Dim value As Object = Nothing
            If [property].CanRead Then value = [property].GetValue(target, Nothing)

            DeserializeItem(kvp.Value, sc, value)

            ' An enum comes back from ConvertFrom as a boxed Integer, which SetValue accepts.
            If [property].CanWrite Then [property].SetValue(target, value, Nothing)
        Next
    End Sub

End Class
