Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Namespace JSON

    Public Enum JSONType
        undefined
        [object]
        array
        [string]
        number
        [boolean]
        null
    End Enum

    ''' <summary>
    ''' One value of a parsed JSON text. A name that an object lacks gives a value of type undefined.
    ''' </summary>
    Public Class JSONValue
        Public Property Type As JSONType = JSONType.undefined
        Public Property Value As Object

        Public Sub New()
        End Sub

        Friend Sub New(token As JToken)
            Select Case token.Type
                Case JTokenType.Object
                    Type = JSONType.object
                    Value = New JSONObject(DirectCast(token, JObject))
                Case JTokenType.Array
                    Type = JSONType.array
                    Value = token.Select(Function(item) New JSONValue(item)).ToArray()
                Case JTokenType.String
                    Type = JSONType.string
                    Value = DirectCast(token, JValue).Value
                Case JTokenType.Integer, JTokenType.Float
                    Type = JSONType.number
                    Value = DirectCast(token, JValue).Value
                Case JTokenType.Boolean
                    Type = JSONType.boolean
                    Value = DirectCast(token, JValue).Value
                Case JTokenType.Null
                    Type = JSONType.null
            End Select
        End Sub
    End Class

    ''' <summary>
    ''' A JSON object; names and strings may stand in single or double quotes. Newtonsoft.Json parses it.
    ''' </summary>
    Public Class JSONObject
        Private ReadOnly properties As New Dictionary(Of String, JSONValue)

        Public Sub New(text As String)
            Me.New(JsonConvert.DeserializeObject(Of JObject)(text, New JsonSerializerSettings With {.DateParseHandling = DateParseHandling.None}))
        End Sub

        Friend Sub New(obj As JObject)
            For Each prop In obj.Properties()
                properties(prop.Name) = New JSONValue(prop.Value)
            Next
        End Sub

        Public Function GetProperty(name As String) As JSONValue
            Dim value As JSONValue = Nothing
            If properties.TryGetValue(name, value) Then Return value
            Return New JSONValue()
        End Function

        ' The names in the order of the text.
        Public Function Props() As Dictionary(Of String, JSONValue)
            Return properties
        End Function
    End Class
End Namespace
