Imports VBStandardApp.JSON
Imports Xunit

Public Class JSONTests

    <Fact>
    Public Sub ReadsASearchReplyAsForm1Does()
        ' Quotes are mixed on purpose, and the second record lacks ZA_P1 and ZA_PSYS.
        Dim reply = "[{""ARTICLE_NO"": ""114711"", 'TYPE': 'FE2-400', ""ZA_P1"": 51, ""ZA_PSYS"": 66.5, " &
                    """DATA"": {'LIST': [true, null, '2020-01-01T00:00:00']}}, {'ARTICLE_NO': '114712', 'TYPE': ""FE4-400""}]"
        ' JSONObject takes only object text, so the array reply is wrapped under a name and read
        ' back with GetProperty.
        Dim obj = New JSONObject("{'respArray':" & reply & "}").GetProperty("respArray")
        Assert.Equal(JSONType.array, obj.Type)
        Dim ar = DirectCast(obj.Value, Array)
        Assert.Equal(2, ar.Length)

        Dim first = DirectCast(DirectCast(ar.GetValue(0), JSONValue).Value, JSONObject)
        Assert.Equal("FE2-400", first.GetProperty("TYPE").Value)
        Assert.Equal(JSONType.number, first.GetProperty("ZA_P1").Type)
        ' Numbers keep the boxed type Newtonsoft.Json gives them, so the check compares text
        ' instead of a typed value.
        Assert.Equal("51", first.GetProperty("ZA_P1").Value.ToString())
        ' Both sides go through ToString, so the current culture's decimal sign cancels out.
        Assert.Equal((66.5).ToString(), first.GetProperty("ZA_PSYS").Value.ToString())
        Dim data = first.GetProperty("DATA")
        Assert.Equal(JSONType.object, data.Type)
        Dim list = DirectCast(DirectCast(data.Value, JSONObject).GetProperty("LIST").Value, Array)
        Assert.Equal(New JSONType() {JSONType.boolean, JSONType.null, JSONType.string}, list.Cast(Of JSONValue)().Select(Function(v) v.Type).ToArray())
        ' The constructor sets DateParseHandling.None, so date-like text stays this exact string
        ' instead of becoming a DateTime.
        Assert.Equal("2020-01-01T00:00:00", DirectCast(list.GetValue(2), JSONValue).Value)

        Dim second = DirectCast(DirectCast(ar.GetValue(1), JSONValue).Value, JSONObject)
        Assert.Equal("FE4-400", second.GetProperty("TYPE").Value)
        ' A missing name gives a new value of type undefined, not Nothing, in nested and top-level
        ' objects alike.
        Assert.Equal(JSONType.undefined, second.GetProperty("ZA_P1").Type)
        Assert.Equal(JSONType.undefined, first.GetProperty("NO_SUCH_NAME").Type)
    End Sub

    <Fact>
    Public Sub PropsKeepsTheOrderOfTheText()
        Dim obj = New JSONObject("{'ZA_PSYS': 120, ""ARTICLE_NO"": '114711', 'TYPE': 'FE2-400', 'ZA_P1': 51}")
        ' The names come back in the order of the text, not sorted: ZA_PSYS comes first though it
        ' would sort last.
        Assert.Equal({"ZA_PSYS", "ARTICLE_NO", "TYPE", "ZA_P1"}, obj.Props().Keys)
    End Sub
End Class
