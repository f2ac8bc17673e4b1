<%@ Application Inherits="ManagementPortal.Global_asax" %>
