<%@ Page Inherits="ManagementPortal.tenantprovision" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>tenantprovision</title></head>
<body><form runat="server"><asp:ScriptManager ID="ScriptManager1" runat="server" /></form></body>
</html>
