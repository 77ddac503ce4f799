<%-- Stand-in for the product's sign-in page, which is not part of this code: it signs in the user name
     typed into it, with no password, and goes back to the page that was asked for. --%>
<%@ Page Language="VB" %>
<script runat="server">
    Protected Sub btnSignIn_Click(ByVal sender As Object, ByVal e As EventArgs)
        If txtUserName.Text.Trim() <> "" Then
            Session("UserName") = txtUserName.Text.Trim()
            Response.Redirect(If(Request("ReturnUrl"), "~/InvestigationOrder.aspx"))
        End If
    End Sub
</script>
<!DOCTYPE html>
<html>
<head><title>Sign in</title></head>
<body>
    <form id="form1" runat="server">
        User name <asp:TextBox ID="txtUserName" runat="server" />
        <asp:Button ID="btnSignIn" runat="server" Text="Sign in" OnClick="btnSignIn_Click" />
    </form>
</body>
</html>
