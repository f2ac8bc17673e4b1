<%@ Page Inherits="ManagementPortal.Administration_GlobalOption" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Global Options</title><link rel="stylesheet" href="Styles/Site.css" /></head>
<body>
    <form runat="server">
        <h1><asp:Label ID="lblTitle" runat="server" Text="Global Options" /></h1>
        <p><asp:FileUpload ID="fuLogo" runat="server" /> <asp:Button ID="btnUploadLogo" runat="server" ValidationGroup="logo" Text="<%$ Resources:Strings, TenantLogo %>" />
            <asp:CustomValidator ID="cvLogo" runat="server" ValidationGroup="logo" OnServerValidate="cvLogo_ServerValidate" CssClass="warningmsg" ErrorMessage="<%$ Resources:Strings, MsgInvalidImage %>" /></p>
        <p><asp:FileUpload ID="fuSignOn" runat="server" /> <asp:Button ID="btnUploadSignOn" runat="server" ValidationGroup="signon" Text="Sign-on image" />
            <asp:CustomValidator ID="cvSignOn" runat="server" ValidationGroup="signon" OnServerValidate="cvSignOn_ServerValidate" CssClass="warningmsg" ErrorMessage="<%$ Resources:Strings, MsgInvalidImage %>" /></p>
        <p><asp:FileUpload ID="fuWebsite" runat="server" /> <asp:Button ID="btnUploadWebsite" runat="server" ValidationGroup="website" Text="Website image" />
            <asp:CustomValidator ID="cvWebsite" runat="server" ValidationGroup="website" OnServerValidate="cvWebsite_ServerValidate" CssClass="warningmsg" ErrorMessage="<%$ Resources:Strings, MsgInvalidImage %>" /></p>
        <p><asp:TextBox ID="tbMessageAboveName" runat="server" /> <asp:TextBox ID="tbMessageBelowName" runat="server" /> <asp:TextBox ID="tbBrowserTabName" runat="server" /></p>
        <p><asp:CheckBox ID="cbEnableAdaptiveCustomFonts" runat="server" /> <asp:TextBox ID="tbAdaptiveScale" runat="server" /></p>
        <asp:RadioButtonList ID="rblNavigation" runat="server" />
        <p><asp:CheckBox ID="cbExpressReview" runat="server" /></p>
        <asp:Panel ID="pnlExpressFlow" runat="server"><asp:CheckBox ID="cbExpressReviewGrid" runat="server" /></asp:Panel>
        <p><asp:Button ID="btnDefaultColours" runat="server" CausesValidation="false" Text="Default colours" /></p>
        <asp:RadioButtonList ID="rblPaging" runat="server" />
        <p><asp:CheckBox ID="cbHideInvalidPages" runat="server" /></p>
        <p><asp:CheckBox ID="chkInitialLogo" runat="server" /> <asp:FileUpload ID="fuInitialLogo" runat="server" /> <asp:Button ID="btnUploadInitialLogo" runat="server" ValidationGroup="initiallogo" Text="Initial logo" />
            <asp:CustomValidator ID="cvInitialLogo" runat="server" ValidationGroup="initiallogo" OnServerValidate="cvInitialLogo_ServerValidate" CssClass="warningmsg" ErrorMessage="<%$ Resources:Strings, MsgInvalidImage %>" /></p>
    </form>
</body>
</html>
