<%@ Page Inherits="ManagementPortal.WebLogin" %>
<!DOCTYPE html>
<html>
<head id="Head1" runat="server">
    <title><asp:Literal runat="server" Text="<%$ Resources:Strings, Login %>" /></title>
    <link rel="stylesheet" href="Styles/Site.css" />
</head>
<body>
    <form id="form2" runat="server">
        <div id="divLoginMessage" runat="server" class="warningmsg"></div>
        <div id="tblLoginAdmin" runat="server">
            <p>
                <asp:Label ID="lblUsername" runat="server" AssociatedControlID="txtUsername" Text="<%$ Resources:Strings, Username %>" />
                <asp:TextBox ID="txtUsername" runat="server" />
                <asp:RequiredFieldValidator ID="valUsername" runat="server" ControlToValidate="txtUsername" Display="Dynamic" CssClass="warningmsg" />
            </p>
            <p>
                <asp:Label ID="lblPassword" runat="server" AssociatedControlID="txtPassword" Text="<%$ Resources:Strings, Password %>" />
                <asp:TextBox ID="txtPassword" runat="server" TextMode="Password" />
            </p>
            <asp:Button ID="btnSignIn" runat="server" Text="<%$ Resources:Strings, Login %>" />
        </div>
        <div id="tblChangePassword" runat="server" visible="false">
            <h2><asp:Literal runat="server" Text="<%$ Resources:Strings, RequiredPasswordChange %>" /></h2>
            <p>
                <asp:Label ID="lblChangePassword1" runat="server" AssociatedControlID="txtChangePassword1" Text="<%$ Resources:Strings, NewPassword %>" />
                <asp:TextBox ID="txtChangePassword1" runat="server" TextMode="Password" />
                <asp:RequiredFieldValidator ID="valPassword1" runat="server" ControlToValidate="txtChangePassword1" ValidationGroup="change" Display="Dynamic" CssClass="warningmsg" />
            </p>
            <p>
                <asp:Label ID="lblChangePassword2" runat="server" AssociatedControlID="txtChangePassword2" Text="<%$ Resources:Strings, ConfirmNewPassword %>" />
                <asp:TextBox ID="txtChangePassword2" runat="server" TextMode="Password" />
                <asp:RequiredFieldValidator ID="valPassword2" runat="server" ControlToValidate="txtChangePassword2" ValidationGroup="change" Display="Dynamic" CssClass="warningmsg" />
                <asp:CompareValidator ID="valCompare" runat="server" ControlToValidate="txtChangePassword2" ControlToCompare="txtChangePassword1" ValidationGroup="change" Display="Dynamic" CssClass="warningmsg" ErrorMessage="<%$ Resources:Strings, PasswordNoMatch %>" />
            </p>
            <asp:Button ID="btnChange" runat="server" ValidationGroup="change" Text="<%$ Resources:Strings, Change %>" />
        </div>
    </form>
</body>
</html>
