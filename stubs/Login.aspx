<%@ Page Language="VB" %>
<%-- Stand-in for the hospital system's sign-in: no passwords; it puts the codes given into the session. --%>
<script runat="server">
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        If Request.HttpMethod = "POST" Then
            Session("UserCode") = Request.Form("UserCode")
            Session("HoCode") = Request.Form("HoCode")
            Session("OPDCode") = Request.Form("OPDCode")
            Response.Redirect(Request("ReturnUrl"))
        End If
    End Sub
</script>
<form method="post">User <input name="UserCode" /> Hospital <input name="HoCode" /> OPD <input name="OPDCode" /> <input type="submit" value="Sign in" /></form>
