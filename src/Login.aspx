<%-- Stand-in for the CRM's sign-in, which is not part of these files: a known user code signs in, with no password. --%>
<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="Login.aspx.vb" Inherits="Login" %>
<!DOCTYPE html>
<html>
<head runat="server">
    <title>CRM sign-in</title>
</head>
<body>
    <form id="form1" runat="server">
        User code <asp:TextBox ID="txtUserCode" runat="server" />
        <asp:Button ID="btnSignIn" runat="server" Text="Sign in" />
        <asp:Label ID="lblMessage" runat="server" />
    </form>
</body>
</html>
