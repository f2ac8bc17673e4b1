<%@ Page MasterPageFile="~/SiteMaster.master" Inherits="ManagementPortal.ExtendTrial" %>
<asp:Content ContentPlaceHolderID="Content" runat="server">
    <div id="msg" runat="server"></div>
    <p>
        <asp:Label ID="lblPerformedBy" runat="server" AssociatedControlID="txtPerformedBy" Text="<%$ Resources:Strings, PerformedBy %>" />
        <asp:TextBox ID="txtPerformedBy" runat="server" />
        <asp:RequiredFieldValidator ID="valPerformedBy" runat="server" ControlToValidate="txtPerformedBy" Display="Dynamic" CssClass="warningmsg" />
    </p>
    <p>
        <asp:Label ID="lblReason" runat="server" AssociatedControlID="txtReason" Text="<%$ Resources:Strings, Reason %>" />
        <asp:TextBox ID="txtReason" runat="server" TextMode="MultiLine" />
        <asp:RequiredFieldValidator ID="valReason" runat="server" ControlToValidate="txtReason" Display="Dynamic" CssClass="warningmsg" />
    </p>
    <div id="divSubmit" runat="server">
        <asp:Button ID="btnSubmit" runat="server" Text="<%$ Resources:Strings, Submit %>" />
        <asp:Button ID="btnCancel" runat="server" CausesValidation="false" Text="<%$ Resources:Strings, Cancel %>" />
    </div>
</asp:Content>
