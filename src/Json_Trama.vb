''' <summary>
''' One frame of readings as the station's server sends it. Every value is kept as text.
''' </summary>
<JsonSerialization(JsonSerializationTypes.PublicProperties)>
Public Class Json_Trama
    Public Property Date_Now As String
    Public Property Time As String
    Public Property Temperature As String
    Public Property Humidity_Value As String
    Public Property Dew_Value As String
    Public Property Light_Value As String
    Public Property Sky_Value As String
    Public Property Wind_Value As String
    Public Property Relay As String
    Public Property Time_to_open As String
End Class
