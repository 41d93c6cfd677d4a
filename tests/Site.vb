''' <summary>
''' Drives the running site over HTTP as a browser does: keeps the cookies, signs in through the
''' stand-in and posts the page's form back with its fields.
''' </summary>
Public Class Site
    Public Shared ReadOnly Url As String = If(Environment.GetEnvironmentVariable("SITE_URL"), "http://127.0.0.1:8080")
    Public Const PagePath As String = "/OP/DoctorWiseCallIndication.aspx"
    Public ReadOnly Client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer()}) With {.BaseAddress = New Uri(Url)}
    Public Html As String

    Public Sub SignIn()
        Html = Client.GetStringAsync(PagePath).Result
        Post("/Login.aspx?ReturnUrl=" & Uri.EscapeDataString(PagePath), Nothing, New Dictionary(Of String, String) From {{"HoCode", "H1"}, {"UserCode", "U1"}})
    End Sub

    ''' <summary>The form's fields as the browser sends them: checkboxes only when ticked, as on, no buttons.</summary>
    Public Function Fields() As Dictionary(Of String, String)
        Dim result As New Dictionary(Of String, String)
        For Each tag As Match In Regex.Matches(Html, "<input[^>]*>")
            Dim attr = Function(n As String) Regex.Match(tag.Value, " " & n & "=""([^""]*)""").Groups(1).Value
            Dim type As String = attr("type")
            If attr("name") <> "" AndAlso type <> "submit" AndAlso (type <> "checkbox" OrElse tag.Value.Contains("checked")) Then
                result(attr("name")) = If(type = "checkbox", "on", WebUtility.HtmlDecode(attr("value")))
            End If
        Next
        Return result
    End Function

    ''' <summary>Posts the form back as a click on the button, with the changes (Nothing removes a field).</summary>
    Public Function Post(path As String, button As String, changes As Dictionary(Of String, String)) As String
        Dim form = Fields()
        If button IsNot Nothing Then form(button) = button
        For Each change In changes
            If change.Value Is Nothing Then form.Remove(change.Key) Else form(change.Key) = change.Value
        Next
        Html = Client.PostAsync(path, New FormUrlEncodedContent(form)).Result.Content.ReadAsStringAsync().Result
        Return Html
    End Function

    Public Sub Search(fromDate As String, toDate As String)
        Post(PagePath, "butsearch", New Dictionary(Of String, String) From {{"txtfrom", fromDate}, {"txtto", toDate}})
    End Sub

    ''' <summary>The grid's rows of the test doctors: date, name, code, Cancel ticked and the row's field prefix.</summary>
    Public Function TestRows() As List(Of (DateText As String, Name As String, Code As String, Cancel As Boolean, Prefix As String))
        Dim rows As New List(Of (String, String, String, Boolean, String))
        For Each row As Match In Regex.Matches(Html, "rptdoccall_(ctl\d+)_lbldate_\d+""[^>]*>([^<]*)<.*?\$\1\$txtDoctor""[^>]*value=""([^""]*)"".*?\$\1\$hiddoctor""[^>]*value=""(TEST[^""]*)"".*?(<input id=""rptdoccall_\1_chkcancel[^>]*>)", RegexOptions.Singleline)
            rows.Add((row.Groups(2).Value, row.Groups(3).Value, row.Groups(4).Value, row.Groups(5).Value.Contains("checked"), "rptdoccall$" & row.Groups(1).Value & "$"))
        Next
        Return rows
    End Function
End Class
