<%@ Page AutoEventWireup="false" CodeBehind="Logout.aspx.vb" Inherits="Logout" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Sign in</title></head>
<body>
<form id="form1" runat="server">
Staff ID <asp:TextBox ID="txtStaffID" runat="server" />
<asp:Button ID="btnSignIn" runat="server" Text="Sign in" />
</form>
</body>
</html>
