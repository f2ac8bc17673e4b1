<%@ Page Inherits="ManagementPortal.Logout" %>
<!DOCTYPE html>
<html>
<head id="Head1" runat="server"><title><asp:Literal runat="server" Text="<%$ Resources:Strings, Logout %>" /></title></head>
<body><form id="Form1" runat="server"></form></body>
</html>
