<%@ Page Language="VB" %>
<%-- Stand-in for the larger program's sign-in page: it asks no password and signs in whatever user name is typed. --%>
<script runat="server">
    Sub Page_Load()
        Dim user As String = Request.Form("UserName")
        If Not String.IsNullOrEmpty(user) Then
            Session("UserName") = user
            Response.Redirect(If(Request.QueryString("ReturnUrl"), "~/src/UserGroupwiseDashboardSettings.aspx"))
        End If
    End Sub
</script>
<html>
<body>
    <form method="post">
        User name: <input type="text" name="UserName" autofocus="autofocus" /> <input type="submit" value="Sign in" />
    </form>
</body>
</html>
