<%@ Page MasterPageFile="~/SiteMaster.master" Inherits="ManagementPortal.NewUser" %>
<asp:Content ContentPlaceHolderID="Content" runat="server">
    <div id="msg" runat="server"></div>
    <table>
        <tr><td><asp:Label ID="lblTenantName" runat="server" Text="<%$ Resources:Strings, TenantName %>" /></td><td><asp:Label ID="lblTenantNameText" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lblUsername" runat="server" AssociatedControlID="txtUsername" Text="<%$ Resources:Strings, Username %>" /></td>
            <td><asp:TextBox ID="txtUsername" runat="server" /><asp:RequiredFieldValidator ID="rfvUsername" runat="server" ControlToValidate="txtUsername" Display="Dynamic" CssClass="warningmsg" /></td></tr>
        <tr><td><asp:Label ID="lblPassword" runat="server" AssociatedControlID="txtPassword" Text="<%$ Resources:Strings, Password %>" /></td>
            <td><asp:TextBox ID="txtPassword" runat="server" TextMode="Password" /><asp:RequiredFieldValidator ID="rfvPassword" runat="server" ControlToValidate="txtPassword" Display="Dynamic" CssClass="warningmsg" /></td></tr>
        <tr><td><asp:Label ID="lblConfirmPassword" runat="server" AssociatedControlID="txtConfirmPassword" Text="<%$ Resources:Strings, ConfirmPassword %>" /></td>
            <td><asp:TextBox ID="txtConfirmPassword" runat="server" TextMode="Password" /><asp:CompareValidator ID="valConfirmPassword" runat="server" ControlToValidate="txtConfirmPassword" ControlToCompare="txtPassword" Display="Dynamic" CssClass="warningmsg" /></td></tr>
        <tr><td><asp:Label ID="lblFirstName" runat="server" AssociatedControlID="txtFirstName" Text="<%$ Resources:Strings, FirstName %>" /></td>
            <td><asp:TextBox ID="txtFirstName" runat="server" /><asp:RequiredFieldValidator ID="rfvFirstName" runat="server" ControlToValidate="txtFirstName" Display="Dynamic" CssClass="warningmsg" /></td></tr>
        <tr><td><asp:Label ID="lblLastName" runat="server" AssociatedControlID="txtLastName" Text="<%$ Resources:Strings, LastName %>" /></td>
            <td><asp:TextBox ID="txtLastName" runat="server" /><asp:RequiredFieldValidator ID="rfvLastName" runat="server" ControlToValidate="txtLastName" Display="Dynamic" CssClass="warningmsg" /></td></tr>
        <tr><td><asp:Label ID="lblEmail" runat="server" AssociatedControlID="txtEmail" Text="<%$ Resources:Strings, Email %>" /></td>
            <td><asp:TextBox ID="txtEmail" runat="server" /><asp:RequiredFieldValidator ID="rfvEmail" runat="server" ControlToValidate="txtEmail" Display="Dynamic" CssClass="warningmsg" /></td></tr>
    </table>
    <asp:Button ID="btnSubmit" runat="server" Text="<%$ Resources:Strings, Add %>" />
    <asp:Button ID="btnBack" runat="server" CausesValidation="false" Text="<%$ Resources:Strings, Back %>" />
</asp:Content>
