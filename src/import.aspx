<%@ Page Inherits="ManagementPortal.import" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>import</title></head>
<body><form runat="server"><asp:ScriptManager ID="ScriptManager1" runat="server" /></form></body>
</html>
