<%-- Stand-in for the larger program's sign-in page, which is not here: it puts the hospital code
     and the user code into the session and goes back to the page that sent the user here. --%>
<%@ Page Language="VB" %>
<script runat="server">
    Protected Sub Page_Load(sender As Object, e As EventArgs)
        If IsPostBack Then
            Session("HoCode") = Request.Form("HoCode")
            Session("UserCode") = Request.Form("UserCode")
            Response.Redirect(If(Request.QueryString("ReturnUrl"), "~/OP/DoctorWiseCallIndication.aspx"))
        End If
    End Sub
</script>
<html>
<body>
    <form id="form1" runat="server">
        Hospital code <input name="HoCode" />
        User code <input name="UserCode" />
        <input type="submit" id="butlogin" value="Sign in" />
    </form>
</body>
</html>
