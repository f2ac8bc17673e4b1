<%@ Page MasterPageFile="~/SiteMaster.master" Inherits="ManagementPortal.SearchTenantUsers" %>
<asp:Content ContentPlaceHolderID="Content" runat="server">
    <p>
        <asp:Label ID="lblTenant" runat="server" AssociatedControlID="lstTenants" Text="<%$ Resources:Strings, Tenant %>" />
        <asp:DropDownList ID="lstTenants" runat="server" />
        <asp:Button ID="btnGetEmails" runat="server" Text="<%$ Resources:Strings, GetEmails %>" />
    </p>
    <p><asp:Literal ID="litAdminList" runat="server" Text="<%$ Resources:Strings, AdminList %>" /></p>
    <textarea id="txtAdminList" runat="server" rows="10" cols="80" readonly="readonly"></textarea>
    <p><asp:Button ID="btnBack" runat="server" Text="<%$ Resources:Strings, Back %>" /></p>
</asp:Content>
