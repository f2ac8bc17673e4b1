<%@ Page MasterPageFile="~/SiteMaster.master" Inherits="ManagementPortal.ImportTemplates" %>
<asp:Content ContentPlaceHolderID="Content" runat="server">
    <asp:ScriptManager ID="ScriptManager1" runat="server" />
    <div id="msg" runat="server"></div>
    <p><asp:Label ID="lblTenantName" runat="server" Text="<%$ Resources:Strings, TenantName %>" /> <asp:Label ID="lblTenantNameText" runat="server" /></p>
    <asp:ListBox ID="lstSampleProjects" runat="server" SelectionMode="Multiple" />
    <asp:GridView ID="grdExistingProjects" runat="server" Visible="false" AutoGenerateColumns="false">
        <Columns><asp:BoundField DataField="Name" HeaderText="<%$ Resources:Strings, ImportProjectToTenant %>" /></Columns>
    </asp:GridView>
    <p>
        <asp:Button ID="btnImport" runat="server" Text="<%$ Resources:Strings, Import %>" />
        <asp:Button ID="btnBack" runat="server" Text="<%$ Resources:Strings, Back %>" />
    </p>
</asp:Content>
