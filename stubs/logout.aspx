<%-- Stand-in for the application's sign-in page (not part of this project): signs the user out and shows a sign-in form --%>
<%@ Page AutoEventWireup="false" Inherits="Stubs_Logout" %>
<!DOCTYPE html>
<html>
<head><meta charset="utf-8" /><title>Sign in</title></head>
<body>
<form id="form1" runat="server">
<p>Staff code <asp:TextBox ID="txtStaffCode" runat="server" /></p>
<p>Password <asp:TextBox ID="txtPassword" runat="server" TextMode="Password" /></p>
<p>Language <asp:DropDownList ID="ddlLang" runat="server"><asp:ListItem Value="1">English</asp:ListItem><asp:ListItem Value="2">ไทย</asp:ListItem></asp:DropDownList></p>
<p><asp:Button ID="btnSignIn" runat="server" Text="Sign in" /> <asp:Label ID="lbMessage" runat="server" ForeColor="Red" /></p>
</form>
</body>
</html>
