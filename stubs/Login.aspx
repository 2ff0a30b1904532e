<%@ Page Language="VB" %>
<%-- Stand-in for the hospital's sign-in page: no password is checked. It sets the Session values
     that the Radiology pages read and returns to the page that sent the browser here. --%>
<script runat="server">
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs)
        If Request.HttpMethod = "POST" Then
            Session("UserCode") = Request.Form("UserCode")
            Session("HoCode") = Request.Form("HoCode")
            Session("OutletCode") = Request.Form("OutletCode")
            Response.Redirect(If(Request.QueryString("ReturnUrl"), "~/Radiology/RadiologyResultStatus.aspx"))
        End If
    End Sub
</script>
<!DOCTYPE html>
<html>
<head><title>Sign in</title></head>
<body>
    <form method="post">
        <label>User code <input type="text" name="UserCode" /></label>
        <label>Head office code <input type="text" name="HoCode" /></label>
        <label>Outlet code <input type="text" name="OutletCode" /></label>
        <input type="submit" value="Sign in" />
    </form>
</body>
</html>
