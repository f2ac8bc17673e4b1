<%@ Page MasterPageFile="~/SiteMaster.master" Inherits="ManagementPortal.LicenseManager" %>
<asp:Content ContentPlaceHolderID="Content" runat="server">
    <div id="msg" runat="server"></div>
    <table>
        <tr><td><asp:Label ID="lblTenantName" runat="server" Text="<%$ Resources:Strings, TenantName %>" /></td><td><asp:Label ID="lblTenantNameText" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lblLicenseHolder" runat="server" AssociatedControlID="txtLicenseHolder" Text="<%$ Resources:Strings, LicenseHolder %>" /></td>
            <td><asp:TextBox ID="txtLicenseHolder" runat="server" /><asp:RequiredFieldValidator ID="valLicenseHolder" runat="server" ControlToValidate="txtLicenseHolder" Display="Dynamic" CssClass="warningmsg" /></td></tr>
        <tr><td><asp:Label ID="lblTenancyKeyText" runat="server" Text="<%$ Resources:Strings, TenancyKey %>" /></td>
            <td><asp:Label ID="lblTenancyKey" runat="server" /> <asp:Label ID="lblTenancyKeyExpiry" runat="server" />
                <asp:Button ID="btnGenTenancyKey" runat="server" CausesValidation="false" Text="<%$ Resources:Strings, GenerateNewKey %>" /></td></tr>
        <tr><td><asp:Label ID="lblLicenseTypeText" runat="server" Text="<%$ Resources:Strings, LicenseType %>" /></td><td><asp:Label ID="lblLicenseType" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lblUserCountText" runat="server" Text="<%$ Resources:Strings, UserLicenses %>" /></td><td><asp:Label ID="lblUserCount" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lblMobileAppUserCountText" runat="server" Text="<%$ Resources:Strings, MobileAppUserLicenses %>" /></td><td><asp:Label ID="lblMobileAppUserCount" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lblAnonymousProjectCountText" runat="server" Text="<%$ Resources:Strings, AnonymousProjectLicenses %>" /></td><td><asp:Label ID="lblAnonymousProjectCount" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lblInternalProjectCountText" runat="server" Text="<%$ Resources:Strings, InternalProjectLicenses %>" /></td><td><asp:Label ID="lblInternalProjectCount" runat="server" /></td></tr>
        <tr><td><asp:Literal runat="server" Text="<%$ Resources:Strings, Modules %>" /></td><td><asp:ListBox ID="lstUserModuleLicenses" runat="server" Rows="8" /></td></tr>
        <tr><td><asp:Label ID="lblFile" runat="server" AssociatedControlID="fileUpload" Text="<%$ Resources:Strings, UploadNewLicenseFile %>" /></td><td><asp:FileUpload ID="fileUpload" runat="server" /></td></tr>
    </table>
    <asp:Button ID="btnSave" runat="server" Text="<%$ Resources:Strings, Save %>" />
    <div id="extendTrialDiv" runat="server"><asp:Button ID="btnExtendTrial" runat="server" CausesValidation="false" Text="<%$ Resources:Strings, ExtendTrial %>" /></div>
    <div id="importDiv" runat="server" visible="false"><asp:Button ID="btnImport" runat="server" CausesValidation="false" Visible="false" Text="<%$ Resources:Strings, ImportTemplates %>" /></div>
    <asp:Button ID="btnBack" runat="server" CausesValidation="false" Text="<%$ Resources:Strings, Back %>" />
</asp:Content>
