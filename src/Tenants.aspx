<%@ Page MasterPageFile="~/SiteMaster.master" Inherits="ManagementPortal.Tenants" %>
<asp:Content ContentPlaceHolderID="Content" runat="server">
    <asp:ScriptManager ID="ScriptManager1" runat="server" />
    <p>
        <asp:Button ID="btnNew" runat="server" Text="<%$ Resources:Strings, NewTenant %>" />
        <asp:Button ID="btnShowHideTenants" runat="server" Text="<%$ Resources:Strings, HideDeactivated %>" />
        <asp:Button ID="btnEmailData" runat="server" Text="<%$ Resources:Strings, EmailTenants %>" />
    </p>
    <asp:UpdatePanel ID="pnlTenants" runat="server">
        <ContentTemplate>
            <asp:GridView ID="grdTenants" runat="server" DataSourceID="TenantDataSource" AllowSorting="true" AutoGenerateColumns="false" EmptyDataText="<%$ Resources:Strings, NoTenants %>">
                <Columns>
                    <asp:HyperLinkField HeaderText="<%$ Resources:Strings, TenantName %>" DataTextField="Name" DataNavigateUrlFields="BusinessUnitGUID" DataNavigateUrlFormatString="TenantEdit.aspx?ID={0}" SortExpression="Name" />
                    <asp:BoundField HeaderText="<%$ Resources:Strings, TenantType %>" DataField="TenantType" SortExpression="TenantType" />
                    <asp:BoundField HeaderText="<%$ Resources:Strings, LicenseExpiry %>" DataField="LicenseExpiryDate" DataFormatString="{0:d}" SortExpression="LicenseExpiryDate" />
                    <asp:BoundField HeaderText="<%$ Resources:Strings, UserCount %>" DataField="UserCount" SortExpression="UserCount" />
                    <asp:BoundField HeaderText="<%$ Resources:Strings, InternalProjectCount %>" DataField="InternalProjectCount" SortExpression="InternalProjectCount" />
                    <asp:BoundField HeaderText="<%$ Resources:Strings, AnonymousProjectCount %>" DataField="AnonymousProjectCount" SortExpression="AnonymousProjectCount" />
                    <asp:CheckBoxField HeaderText="<%$ Resources:Strings, Deactivate %>" DataField="Disabled" SortExpression="Disabled" />
                </Columns>
            </asp:GridView>
            <asp:ObjectDataSource ID="TenantDataSource" runat="server" TypeName="ManagementPortal.TenantController" SelectMethod="BindTenants" SortParameterName="sortExpression">
                <SelectParameters>
                    <asp:SessionParameter Name="unUsedStatus" SessionField="UnusedStatus" Type="String" />
                </SelectParameters>
            </asp:ObjectDataSource>
        </ContentTemplate>
    </asp:UpdatePanel>
</asp:Content>
