Imports System.Windows.Forms
Imports Xunit

Public Class Form1Tests

    ' Fills the window as a user would, clicks the button and returns the log with its line ends as vbLf.
    Private Shared Function Click(username As String, password As String) As String
        Using form As New VBStandardApp.Form1()
            ' Show comes before filling and clicking so the controls exist as on screen;
            ' PerformClick does nothing on a button that cannot be selected, and a hidden one
            ' cannot.
            form.Show()
            ' Controls looks up direct children by name and gives Nothing for an unknown name, so
            ' a renamed control makes this line throw.
            form.Controls("UsernameEdit").Text = username
            form.Controls("PasswdEdit").Text = password
            DirectCast(form.Controls("DllTest1"), Button).PerformClick()
            Return form.Controls("LogTextBox").Text.Replace(vbCrLf, vbLf)
        End Using
    End Function

    <Fact>
    Public Sub ClickLogsTheFourReplies()
        Dim log = Click("user", "secret")

        ' The reply must follow "response:" on the next line, with FANS fixed at 6 and SEARCH_ROWS
        ' any run of digits; the braces are escaped because they are quantifier signs in a regex.
        Assert.Matches("response:\n\{""FANS"": 6, ""SEARCH_ROWS"": \d+\}\n", log)
        ' The closing empty line checks that this record's block ends after ZA_PSYS.
        Assert.Contains("INDEX = 0" & vbLf & "ARTICLE_NO = 114711" & vbLf & "TYPE = FE2-400" & vbLf & "ZA_P1 = 51" & vbLf & "ZA_PSYS = 120" & vbLf & vbLf, log)
        Assert.Contains("INDEX = 1" & vbLf & "ARTICLE_NO = 114712" & vbLf & "TYPE = FE4-400" & vbLf & vbLf, log)
        ' Only the first two records may appear in the log.
        Assert.DoesNotContain("ARTICLE_NO = 114713", log)
        Assert.DoesNotContain("ARTICLE_NO = 114720", log)
        Assert.Contains("ZAJsonRequest: select" & vbLf & vbLf & "ARTICLE_NO = 114711" & vbLf & "TYPE = FE2-400" & vbLf & "ZA_P1 = 51" & vbLf, log)
        Assert.Contains("ZAJsonRequest: nominal_values" & vbLf & vbLf & "ARTICLE_NO = 114711" & vbLf & "NOMINAL_VOLTAGE = 400" & vbLf, log)
    End Sub

    <Fact>
    Public Sub EmptyUsernameFindsNothingAndLogsTheErrors()
        ' With an empty username, no record block is expected, yet both requests must still log an
        ' entry.
        Dim log = Click("", "secret")

        Assert.DoesNotContain("INDEX =", log)
        ' Only the start of the error is fixed; the text after "ERROR = " is not checked.
        Assert.Contains("ZAJsonRequest: select" & vbLf & vbLf & "ERROR = ", log)
        Assert.Contains("ZAJsonRequest: nominal_values" & vbLf & vbLf & "ERROR = ", log)
    End Sub
End Class
