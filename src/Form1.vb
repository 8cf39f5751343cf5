' Drives a native fan-selection library through one JSON-in, JSON-out export and prints its
' replies to a log box. One button click sends four requests in a fixed order: status, search,
' select and nominal_values. Each request is a single-quoted JSON string that goes through the
' ZAJsonRequest wrapper. Each reply is parsed with the JSONObject type, and the parsed values are
' written to the log box.
Imports VBStandardApp.JSON
Imports System.Runtime.InteropServices

Public Class Form1
    ''' <summary>
    ''' Declares the same export a second time, with a ByRef string; the wrapper below calls only
    ''' the DllImport form.
    ''' </summary>
    Declare Unicode Function ZAJsonRequestW_VB Lib "FANselect.dll" Alias "ZAJsonRequestW" (ByRef sRequest As String) As IntPtr        ' Alias MUST ALWAYS BE THERE !!!

    ''' <summary>
    ''' ExactSpelling stops the marshaller from trying A or W suffixed names, so the DLL must export
    ''' exactly ZAJsonRequestW; the request is passed as a UTF-16 string under StdCall.
    ''' </summary>
    <DllImport("FANselect.dll", EntryPoint:="ZAJsonRequestW", ExactSpelling:=True, CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.StdCall)> _
    Public Shared Function ZAJsonRequestW(request As String) As IntPtr ' Alias INSTEAD OF ANSI/UNICODE in FANselect.dll !!!
    End Function

    ' -----------------------------------------------------------------------------
    ' wrapper for FANselect call
    ' -----------------------------------------------------------------------------
    Public Shared Function ZAJsonRequest(request As String) As String
        ' The DLL returns a pointer to its own UTF-16 text, which is read up to the first null;
        ' the memory is not freed here, and a zero pointer gives Nothing.
        Dim res As IntPtr = ZAJsonRequestW(request)
        Return Marshal.PtrToStringUni(res)
    End Function

    Private Sub DllTest1_Click(sender As System.Object, e As System.EventArgs) Handles DllTest1.Click

        Dim sStruct As String = ""
        Dim sReq As String
        LogTextBox.Text = ""

        LogTextBox.AppendText(vbNewLine + vbNewLine + "ZAJsonRequest: status" + vbNewLine + vbNewLine)
        sStruct = ZAJsonRequest("{'cmd': 'status'}")
        LogTextBox.AppendText("response:" & vbNewLine & sStruct & vbNewLine)

        ' -----------------------------------------------------------------------------
        LogTextBox.AppendText(vbNewLine + vbNewLine + "ZAJsonRequest: search" + vbNewLine + vbNewLine)
        ' -----------------------------------------------------------------------------
        Dim stCredentials As String
        Dim sUsername As String = UsernameEdit.Text
        Dim sPasswd As String = PasswdEdit.Text
        ' JsonConvert.ToString with a single-quote delimiter wraps each value in single quotes and
        ' escapes quotes or backslashes inside it, so a password such as a'b stays one string; the
        ' trailing comma joins the fixed fields that follow.
        stCredentials = "'username': " & Newtonsoft.Json.JsonConvert.ToString(sUsername, "'"c) & ", " & _
                        "'password': " & Newtonsoft.Json.JsonConvert.ToString(sPasswd, "'"c) & ","

        ' fan_size is sent as a string, while psf, qv and the tolerance are sent as numbers.
        sReq = "{" & stCredentials & _
                        "'spec_products': 'PF_00'," & _
                        "'cmd': 'search'," & _
                        "'fan_size': '400'," & _
                        "'psf': 50," & _
                        "'qv': 2000," & _
                        "'reserve_search_tolerance': 10" & _
                      "}"
        sStruct = ZAJsonRequest(sReq)
        ' ------------------------------------------------------------
        Dim jsonObj = New JSONObject("{'respArray':" & sStruct & "}")
        Dim article_no, type, za_p1, za_psys As JSONValue
        Dim obj = jsonObj.GetProperty("respArray")
        If obj.Type = JSONType.array Then
            Dim ar = DirectCast(obj.Value, Array)
            For index = 0 To ar.Length - 1
                ' ARTICLE_NO and TYPE are read from every element without a check, while ZA_P1 and
                ' ZA_PSYS are printed only when they are defined.
                Dim o = DirectCast(ar.GetValue(index).Value, JSONObject)
                article_no = o.GetProperty("ARTICLE_NO")
                type = o.GetProperty("TYPE")
                za_p1 = o.GetProperty("ZA_P1")
                za_psys = o.GetProperty("ZA_PSYS")
                LogTextBox.AppendText("INDEX = " & index.ToString() + vbNewLine)
                LogTextBox.AppendText("ARTICLE_NO = " + article_no.Value + vbNewLine)
                LogTextBox.AppendText("TYPE = " + type.Value + vbNewLine)
                If (za_p1.Type <> JSONType.undefined) Then
                    LogTextBox.AppendText("ZA_P1 = " & za_p1.Value.ToString() + vbNewLine)
                End If
                If (za_psys.Type <> JSONType.undefined) Then
                    LogTextBox.AppendText("ZA_PSYS = " & za_psys.Value.ToString() + vbNewLine)
                End If
                LogTextBox.AppendText(vbNewLine)
            Next
        End If
        ' -----------------------------------------------------------------------------
        LogTextBox.AppendText(vbNewLine + vbNewLine + "ZAJsonRequest: select" + vbNewLine + vbNewLine)
        ' -----------------------------------------------------------------------------
        sReq = "{" & _
        "'cmd': 'select'," & _
        "'cmd_param': '0'" & _
        "}"
        sStruct = ZAJsonRequest(sReq)
        ' Unlike the search reply, the select reply is parsed directly as an object.
        jsonObj = New JSONObject(sStruct)
        Dim dict = jsonObj.Props()
        ' Walks the properties by index and fetches each value again by its key, printing every
        ' top-level key with its value.
        For i = 0 To dict.Count - 1
            Dim key As String = dict.ElementAt(i).Key
            Dim val = jsonObj.GetProperty(key)
            LogTextBox.AppendText(key + " = " + val.Value.ToString() & vbNewLine)
        Next
        ' -----------------------------------------------------------------------------
        LogTextBox.AppendText(vbNewLine + vbNewLine + "ZAJsonRequest: nominal_values" + vbNewLine + vbNewLine)
        ' -----------------------------------------------------------------------------
        sReq = "{" & _
        "'cmd': 'nominal_values'," & _
        "'cmd_param': '0'" & _
        "}"
        ' Same object parse and key-by-key print as for select.
        sStruct = ZAJsonRequest(sReq)
        jsonObj = New JSONObject(sStruct)
        dict = jsonObj.Props()
        For i = 0 To dict.Count - 1
            Dim key As String = dict.ElementAt(i).Key
            Dim val = jsonObj.GetProperty(key)
            LogTextBox.AppendText(key + " = " + val.Value.ToString() & vbNewLine)
        Next
    End Sub
End Class
