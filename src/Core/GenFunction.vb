Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>
    ''' Functions that the pages share: the session check, date parsing, client scripts and the
    ''' error log.
    ''' </summary>
    Public Class GenFunction

        ''' <summary>
        ''' Sends a user whose session lacks the hospital or user code to the sign-in page.
        ''' </summary>
        Public Sub CheckSession()
            Dim context As HttpContext = HttpContext.Current
            If String.IsNullOrEmpty(CStr(context.Session("HoCode"))) OrElse String.IsNullOrEmpty(CStr(context.Session("UserCode"))) Then
                context.Response.Redirect(WebConfigurationManager.AppSettings("LoginUrl") & "?ReturnUrl=" & HttpUtility.UrlEncode(context.Request.RawUrl))
            End If
        End Sub

        Public Sub ConvertToDate(ByVal text As String, ByRef result As DateTime, ByVal format As String)
            result = DateTime.ParseExact(text, format, CultureInfo.InvariantCulture)
        End Sub

        ''' <summary>
        ''' Registers a script that runs after full and partial postbacks: a startup script, or a
        ''' client script block when flag is True.
        ''' </summary>
        Public Sub RunScript(ByVal page As Page, ByVal script As String, ByVal flag As Boolean)
            Dim key As String = Guid.NewGuid().ToString()
            If flag Then
                ScriptManager.RegisterClientScriptBlock(page, page.GetType(), key, script, True)
            Else
                ScriptManager.RegisterStartupScript(page, page.GetType(), key, script, True)
            End If
        End Sub

        Public Sub AddToLogFile(ByVal message As String, ByVal ex As Exception, ByVal text1 As String, ByVal text2 As String)
            Dim path As String = HostingEnvironment.MapPath(WebConfigurationManager.AppSettings("LogFile"))
            File.AppendAllText(path, DateTime.Now.ToString("dd/MM/yyyy HH:mm:ss", CultureInfo.InvariantCulture) & " " & message & " " & text1 & " " & text2 & " " & ex.ToString() & Environment.NewLine)
        End Sub

    End Class
End Namespace
