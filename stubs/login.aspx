<%-- Stand-in for the sign-in service, which is not rebuilt here: it takes any user ID,
     with no password, sets Session("ID") and goes on to the group list. The build copies it to ~/login.aspx. --%>
<%@ Page Language="VB" %>

<script runat="server">
    Protected Sub btnLogin_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Session("ID") = txtUserID.Text.Trim
        Response.Redirect("~/Form/PhoneBook/frmGroupList.aspx")
    End Sub
</script>

<!DOCTYPE html>
<html>
<head runat="server"><title>Sign in</title></head>
<body>
    <form id="form1" runat="server">
        User ID: <asp:TextBox ID="txtUserID" runat="server"></asp:TextBox>
        <asp:Button ID="btnLogin" runat="server" Text="Sign in" OnClick="btnLogin_Click" />
    </form>
</body>
</html>
