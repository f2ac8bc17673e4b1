<%@ Page MasterPageFile="~/SiteMaster.master" Inherits="ManagementPortal.TenantEdit" %>
<asp:Content ContentPlaceHolderID="Javascript" runat="server">
    <script type="text/javascript">
        function pageChange(tab, page) {
            var tabs = ['tabGeneral', 'tabSkinSettings'], pages = ['pageGeneral', 'pageSkinSettings'];
            for (var i = 0; i < tabs.length; i++) {
                document.getElementById(tabs[i]).className = tabs[i] === tab ? 'tab selectedmenuitem' : 'tab';
                document.getElementById(pages[i]).style.display = pages[i] === page ? 'block' : 'none';
            }
            document.getElementById('hidTab').value = tab;
            document.getElementById('hidTabPage').value = page;
        }
    </script>
</asp:Content>
<asp:Content ContentPlaceHolderID="Content" runat="server">
    <asp:ScriptManager runat="server" />
    <div id="msg" runat="server"></div>
    <asp:HiddenField ID="hidTab" runat="server" ClientIDMode="Static" Value="tabGeneral" />
    <asp:HiddenField ID="hidTabPage" runat="server" ClientIDMode="Static" Value="pageGeneral" />
    <p>
        <span id="tabGeneral" runat="server" class="tab selectedmenuitem" ClientIDMode="Static" onclick="pageChange('tabGeneral', 'pageGeneral')"><asp:Literal runat="server" Text="<%$ Resources:Strings, General %>" /></span>
        <span id="tabSkinSettings" runat="server" class="tab" ClientIDMode="Static" onclick="pageChange('tabSkinSettings', 'pageSkinSettings')"><%= SkinLinkText %></span>
    </p>
    <div id="pageGeneral" runat="server" ClientIDMode="Static">
        <table>
            <tr><td><asp:Label ID="lblTenantName" runat="server" AssociatedControlID="txtTenantName" Text="<%$ Resources:Strings, TenantName %>" /></td>
                <td><asp:TextBox ID="txtTenantName" runat="server" /><asp:RequiredFieldValidator ID="rfvTenantName" runat="server" ControlToValidate="txtTenantName" Display="Dynamic" CssClass="warningmsg" /></td></tr>
            <tr><td><asp:Label ID="lblBrowserTabName" runat="server" AssociatedControlID="txtBrowserTabName" /></td>
                <td><asp:TextBox ID="txtBrowserTabName" runat="server" /> <asp:Label ID="lblBrowserTabNameHelp" runat="server" /></td></tr>
            <tr><td><asp:Label ID="lblCustomProduceUrl" runat="server" AssociatedControlID="txtCustomProduceUrl" /></td><td><asp:TextBox ID="txtCustomProduceUrl" runat="server" /></td></tr>
            <tr><td><asp:Label ID="lblCustomManageUrl" runat="server" AssociatedControlID="txtCustomManageUrl" /></td><td><asp:TextBox ID="txtCustomManageUrl" runat="server" /></td></tr>
            <tr><td><asp:Label ID="lblTenantType" runat="server" AssociatedControlID="lstTenantType" Text="<%$ Resources:Strings, TenantType %>" /></td><td><asp:DropDownList ID="lstTenantType" runat="server" /></td></tr>
            <tr><td colspan="2"><h3><asp:Literal ID="Literal1" runat="server" Text="<%$ Resources:Strings, AdminUserDetails %>" /></h3></td></tr>
            <tr><td><asp:Label ID="lblUsername" runat="server" AssociatedControlID="lstUsername" Text="<%$ Resources:Strings, Username %>" /></td>
                <td><asp:DropDownList ID="lstUsername" runat="server" AutoPostBack="true" />
                    <asp:Button ID="btnResetPwd" runat="server" Text="<%$ Resources:Strings, ResetPwd %>" />
                    <asp:Button ID="btnDisableUser" runat="server" Text="<%$ Resources:Strings, DisableUser %>" /></td></tr>
            <tr id="trPwd" runat="server"><td><asp:Label ID="lblPassword" runat="server" AssociatedControlID="txtPassword" Text="<%$ Resources:Strings, Password %>" /></td>
                <td><asp:TextBox ID="txtPassword" runat="server" TextMode="Password" /></td></tr>
            <tr id="trConfirmPwd" runat="server"><td><asp:Label ID="lblConfirmPassword" runat="server" AssociatedControlID="txtConfirmPassword" Text="<%$ Resources:Strings, ConfirmPassword %>" /></td>
                <td><asp:TextBox ID="txtConfirmPassword" runat="server" TextMode="Password" /> <asp:Button ID="btnReset" runat="server" Text="<%$ Resources:Strings, Reset %>" /></td></tr>
            <tr id="trUserContactDetails" runat="server"><td><asp:Literal ID="Literal2" runat="server" Text="<%$ Resources:Strings, UserContactDetails %>" /></td>
                <td><asp:Label ID="lblFirstName" runat="server" Text="<%$ Resources:Strings, FirstName %>" />: <asp:Label ID="txtFirstName" runat="server" /><br />
                    <asp:Label ID="lblLastName" runat="server" Text="<%$ Resources:Strings, LastName %>" />: <asp:Label ID="txtLastName" runat="server" /><br />
                    <asp:Label ID="lblPhone" runat="server" Text="<%$ Resources:Strings, PhoneNumber %>" />: <asp:Label ID="txtPhone" runat="server" /><br />
                    <asp:Label ID="lblEmail" runat="server" Text="<%$ Resources:Strings, Email %>" />: <asp:Label ID="txtEmail" runat="server" /><br />
                    <asp:Label ID="lblCountry" runat="server" Text="<%$ Resources:Strings, Country %>" />: <asp:Label ID="txtCountry" runat="server" /></td></tr>
        </table>
    </div>
    <div id="pageSkinSettings" runat="server" ClientIDMode="Static" style="display: none">
        <asp:PlaceHolder ID="businessUnitSkinPlaceholder" runat="server" />
    </div>
    <p>
        <asp:Button ID="btnSave" runat="server" Text="<%$ Resources:Strings, Save %>" />
        <asp:Button ID="btnLicensing" runat="server" CausesValidation="false" Text="<%$ Resources:Strings, Licensing %>" />
        <asp:Button ID="btnImport" runat="server" CausesValidation="false" Text="<%$ Resources:Strings, ImportTemplates %>" />
        <asp:Button ID="btnDeactivate" runat="server" CausesValidation="false" />
        <asp:Button ID="btnAdmin" runat="server" CausesValidation="false" Text="<%$ Resources:Strings, NewTenantAdmin %>" />
        <asp:Button ID="btnBack" runat="server" CausesValidation="false" Text="<%$ Resources:Strings, Back %>" />
    </p>
</asp:Content>
