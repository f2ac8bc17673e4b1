' Code-behind for the page that edits one tenant, found by the ID in the query string. It edits
' the tenant's name, type, browser tab title and custom URLs, plus skin settings through a user
' control loaded at runtime. It also lets an admin disable a tenant admin user or reset that
' user's password. Init adds the skin control so Page_Load can configure it; Page_Load fills the
' controls only on the first request, then reads query flags set by earlier redirects to show a
' message and reopen a tab. Most handlers end with a redirect carrying those flags, and all of
' them share m_BusinessUnitGuid, which is parsed again on every request.
Imports System.Net
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Intelledox.Common
Imports Intelledox.Controller
Imports Intelledox.Manage
Imports Intelledox.Model
Imports Intelledox.ViewModel.Core

Public Class TenantEdit
    Inherits BasePage

    ''' <summary>
    ''' Created and added to the page in TenantEdit_Init, so it exists before Page_Load sets its
    ''' properties and before btnSave_Click calls Save.
    ''' </summary>
    Private businessUnitSkin As Intelledox.Manage.SkinSettings
    Private m_BusinessUnitGuid As Guid
    ''' <summary>
    ''' Protected so the page markup can read the localized skin link text.
    ''' </summary>
    Protected SkinLinkText As String
    ''' <summary>
    ''' Filled from SkinController or a new Skin on the first request; during a save it is replaced
    ''' by the skin the settings control holds after its Save.
    ''' </summary>
    Private Skin As Intelledox.Model.Skin

    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        DirectCast(Master, SiteMaster).SetPageContext(PageContexts.EditTenant, "")

        ' A missing or malformed ID makes the Guid constructor throw, so every request, postbacks
        ' included, needs a valid ID.
        m_BusinessUnitGuid = New Guid(Request.QueryString("ID"))
        ' Mobile options count as licensed when the tenant's license allows at least one app user.
        businessUnitSkin.HasMobileLicenses = LicenseController.GetLicense(m_BusinessUnitGuid).NumAppUsersAllowed > 0
        businessUnitSkin.BusinessUnitGuid = m_BusinessUnitGuid
        ' After its own save, the skin control returns here with the skin settings tab and page
        ' reopened.
        businessUnitSkin.RedirectUrl = "TenantEdit.aspx?ID=" & m_BusinessUnitGuid.ToString() & "&tab=tabSkinSettings&page=pageSkinSettings"
        businessUnitSkin.ResetUrl = GlobalOptionsController.GetProduceUrl(m_BusinessUnitGuid, True, True) & "Account/Login?ReturnURL=~/Home"
        SkinLinkText = Intelledox.ViewModel.Core.Resources.Strings.SkinSettings

        ' Message and password rows start hidden on each request; DisplayMessage and
        ' btnResetPwd_Click show them again later in the same request if needed.
        msg.Visible = False
        trPwd.Visible = False
        trConfirmPwd.Visible = False

        lblBrowserTabName.Text = ManagementPortal.Resources.Strings.BrowserTabName
        lblBrowserTabNameHelp.Text = ManagementPortal.Resources.Strings.BrowserTabNameToolTip
        lblCustomProduceUrl.Text = ManagementPortal.Resources.Strings.CustomProduceUrl
        lblCustomManageUrl.Text = ManagementPortal.Resources.Strings.CustomManageUrl

        If Not Page.IsPostBack Then
            If m_BusinessUnitGuid <> Nothing Then
                Skin = SkinController.GetTenantSkin(m_BusinessUnitGuid, False, True)
            End If

            ' A new Skin stands in when no tenant skin is returned, so reading SiteTitle below
            ' cannot fail on a null skin.
            If Skin Is Nothing Then
                Skin = New Intelledox.Model.Skin
            End If

            Page.SetFocus(txtTenantName)
            txtPassword.Attributes.Add("autocomplete", "off")
            txtConfirmPassword.Attributes.Add("autocomplete", "off")

            txtBrowserTabName.Text = Skin.SiteTitle
            ' An empty stored title is shown as the default text; btnSave_Click turns that default
            ' text back into an empty string.
            If String.IsNullOrEmpty(txtBrowserTabName.Text) Then
                txtBrowserTabName.Text = Intelledox.ViewModel.Core.Resources.Strings.DefaultBrowserTabName
            End If
            txtBrowserTabName.Attributes.Add("aria-describedby", lblBrowserTabNameHelp.ClientID)

            txtCustomProduceUrl.Text = GlobalOptionsController.GetProduceUrl(m_BusinessUnitGuid, False, False)
            txtCustomManageUrl.Text = GlobalOptionsController.GetManageUrl(m_BusinessUnitGuid, False, False)
            rfvTenantName.ErrorMessage = String.Format(ManagementPortal.Resources.Strings.RequiredField, ManagementPortal.Resources.Strings.TenantName)

            ' Tenant types are bound before BindTenant so that the tenant's type can be selected
            ' from existing items.
            BindTenantTypes()
            BindTenant()
            BindUserNames()

            ' These flags come from this page's own redirects; only the first one present is
            ' shown.
            If Request.QueryString("Saved") = "1" Then
                DisplayMessage(ManagementPortal.Resources.Strings.MsgSaved, False)
            ElseIf Request.QueryString("Removed") = "1" Then
                DisplayMessage(Intelledox.ViewModel.Core.Resources.Strings.MsgDeletedImage, False)
            ElseIf Request.QueryString("Error") = "1" Then
                DisplayMessage(ManagementPortal.Resources.Strings.MsgSettingsError, True)
            ElseIf Request.QueryString("SkinError") IsNot Nothing Then
                DisplayMessage(businessUnitSkin.ErrorIdToMessage(Request.QueryString("SkinError")), True)
            End If

            If Not String.IsNullOrEmpty(Request.QueryString("tab")) Then
                ' Both query values sit inside single-quoted JavaScript literals, so they are
                ' escaped before the client pageChange call is registered.
                ScriptManager.RegisterStartupScript(Me, Me.GetType(), "tab", "pageChange('" & HttpUtility.JavaScriptStringEncode(Request.QueryString("tab")) & "', '" & HttpUtility.JavaScriptStringEncode(Request.QueryString("page")) & "')", True)
            End If
        End If

        ' Runs on every request. Index 0 is the None placeholder from BindUserNames, so the user
        ' buttons and contact row are active only when a real admin is selected.
        If lstUsername.SelectedIndex > 0 Then
            btnResetPwd.Enabled = True
            btnDisableUser.Enabled = True
            trUserContactDetails.Visible = True
        Else
            btnResetPwd.Enabled = False
            btnDisableUser.Enabled = False
            trUserContactDetails.Visible = False
        End If

    End Sub

    Private Sub BindTenantTypes()
        lstTenantType.Items.Clear()
        ' Each enum value becomes an item with its display text and integer value; the first item
        ' is only a default until BindTenant selects the stored type.
        For Each tType As Integer In [Enum].GetValues(GetType(TenantType))
            lstTenantType.Items.Add(New ListItem(TenantController.TenantTypeString(tType), tType))
        Next
        lstTenantType.SelectedIndex = 0
    End Sub

    Private Sub BindTenant()
        Dim thisTenant As BusinessUnit = BusinessUnitController.GetBusinessUnit(m_BusinessUnitGuid)
        txtTenantName.Text = thisTenant.Name
        ' The button shows the opposite of the current state, for example Activate for a disabled
        ' tenant.
        btnDeactivate.Text = IIf(thisTenant.Disabled, ManagementPortal.Resources.Strings.Activate, ManagementPortal.Resources.Strings.Deactivate)
        lstTenantType.SelectedValue = thisTenant.TenantType
        ' Importing is turned off when this tenant is the default tenant.
        btnImport.Enabled = Not GlobalOptionsController.GetDefaultTenant(True) = m_BusinessUnitGuid
    End Sub

    Private Sub BindUserNames()
        lstUsername.Items.Clear()
        lstUsername.DataTextField = "UserName"
        lstUsername.DataValueField = "UserId"
        lstUsername.DataSource = TenantController.GetAdminUsers(m_BusinessUnitGuid)
        lstUsername.DataBind()
        ' The placeholder is inserted after DataBind so binding does not replace it; its value 0
        ' never matches a bound UserId.
        lstUsername.Items.Insert(0, New ListItem(ManagementPortal.Resources.Strings.None, 0))
    End Sub

    Protected Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        ' The stored name is read before any update so that a rename can be detected and written
        ' to the audit entry.
        Dim oldTenantName As String = BusinessUnitController.GetBusinessUnit(m_BusinessUnitGuid).Name
        Dim logName As String = ""

        businessUnitSkin.BusinessUnitGuid = m_BusinessUnitGuid
        ' Save runs first and may set ErrorId, which is checked below after page validation.
        businessUnitSkin.Save()
        Skin = businessUnitSkin.Skin
        If Not Page.IsValid Then
            ' The hidden tab fields are sent back so the redirected page reopens the tab the user
            ' was on.
            Response.Redirect("TenantEdit.aspx?ID=" & WebUtility.UrlEncode(m_BusinessUnitGuid.ToString()) & "&Error=1&tab=" & WebUtility.UrlEncode(hidTab.Value) & "&page=" & WebUtility.UrlEncode(hidTabPage.Value))
            Return
        End If

        If businessUnitSkin.ErrorId IsNot Nothing Then
            Response.Redirect("TenantEdit.aspx?ID=" & WebUtility.UrlEncode(m_BusinessUnitGuid.ToString()) & "&SkinError=" & WebUtility.UrlEncode(businessUnitSkin.ErrorId) & "&tab=" & WebUtility.UrlEncode(hidTab.Value) & "&page=" & WebUtility.UrlEncode(hidTabPage.Value))
            Return
        End If

        ' A rename to a name another tenant already uses stops here with a warning, before the
        ' URL, tenant and skin updates below.
        If Not String.Equals(oldTenantName, txtTenantName.Text.Trim) Then
            If TenantController.MatchingTenantFound(m_BusinessUnitGuid, txtTenantName.Text.Trim()) Then
                DisplayMessage(String.Format(ManagementPortal.Resources.Strings.MsgTenantInUse, txtTenantName.Text.Trim), True)
                Return
            Else
                ' Set only on a rename, so the audit entry records the old name just when it
                ' changed.
                logName = " | Old Tenant Name: " & oldTenantName
            End If

        End If

        ' If the user keeps the default text, an empty title is stored, so the default keeps
        ' showing and follows any change to that default.
        If txtBrowserTabName.Text.Equals(Intelledox.ViewModel.Core.Resources.Strings.DefaultBrowserTabName) Then
            txtBrowserTabName.Text = String.Empty
        End If

        Skin.SiteTitle = txtBrowserTabName.Text

        GlobalOptionsController.UpdateProduceUrl(m_BusinessUnitGuid, txtCustomProduceUrl.Text.Trim)
        GlobalOptionsController.UpdateManageUrl(m_BusinessUnitGuid, txtCustomManageUrl.Text.Trim)

        TenantController.UpdateTenant(m_BusinessUnitGuid, txtTenantName.Text.Trim, lstTenantType.SelectedValue)

        ' The skin is written only when the ID is not the default Guid value.
        If m_BusinessUnitGuid <> Nothing Then
            SkinController.UpdateTenantSkin(Skin)
        End If

        AuditLogger.LogEvent("MTMP - Edit Tenant", "Business Unit Guid: " & m_BusinessUnitGuid.ToString() & " | Tenant Name: " & txtTenantName.Text.Trim & logName)

        ' The redirect reloads the page with Saved=1, showing the saved message and the same tab.
        Response.Redirect("TenantEdit.aspx?ID=" & WebUtility.UrlEncode(m_BusinessUnitGuid.ToString()) & "&Saved=1&tab=" & WebUtility.UrlEncode(hidTab.Value) & "&page=" & WebUtility.UrlEncode(hidTabPage.Value))
    End Sub

    ''' <summary>
    ''' Shows the message box with a warning or normal style; InnerText keeps the message from being
    ''' read as markup.
    ''' </summary>
    Private Sub DisplayMessage(message As String, warning As Boolean)
        msg.Visible = True
        If warning Then
            msg.Attributes.Item("class") = "warningmsg"
        Else
            msg.Attributes.Item("class") = "msg"
        End If

        msg.InnerText = message
    End Sub

    Private Sub btnDisableUser_Click(sender As Object, e As EventArgs) Handles btnDisableUser.Click
        If Not Page.IsValid Then
            Exit Sub
        End If

        Dim usr As New Intelledox.DataObjects.User("", "")

        ' SelectedValue is the UserId bound in BindUserNames, so the user is loaded by primary
        ' key.
        usr.Load(lstUsername.SelectedValue, Intelledox.DataObjects.DataMemberBase.IDTypeEnum.IDType_PrimaryKey)
        usr.IsDisabled = True
        usr.Update()
        AuditLogger.LogEvent("MTMP - Disable Tenant Admin", "Business Unit Guid: " & m_BusinessUnitGuid.ToString() & " | Tenant Name: " & txtTenantName.Text.Trim() & " | Tenant Admin User Guid: " & usr.UserGuid.ToString() & " | Tenant Admin Username: " & usr.Username)
        ' No tab parameters are passed, so the reloaded page opens on its default tab.
        Response.Redirect(String.Format("TenantEdit.aspx?ID={0}&Saved=1", m_BusinessUnitGuid))
    End Sub

    Private Sub btnResetPwd_Click(sender As Object, e As EventArgs) Handles btnResetPwd.Click
        If Not Page.IsValid Then
            Exit Sub
        End If

        ' This only shows the password rows; the new password is entered and applied in
        ' btnReset_Click.
        trPwd.Visible = True
        trConfirmPwd.Visible = True
    End Sub

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        If Not Page.IsValid Then
            Exit Sub
        End If

        ' Both fields are compared after trimming, so surrounding spaces are neither required nor
        ' stored.
        If String.IsNullOrEmpty(txtPassword.Text.Trim) Then
            DisplayMessage(String.Format(ManagementPortal.Resources.Strings.RequiredField, ManagementPortal.Resources.Strings.Password), True)
            Exit Sub
        End If

        If Not String.Equals(txtPassword.Text.Trim, txtConfirmPassword.Text.Trim) Then
            DisplayMessage(ManagementPortal.Resources.Strings.PasswordNoMatch, True)
            Exit Sub
        End If

        Dim usr As New Intelledox.DataObjects.User("", "")

        usr.Load(lstUsername.SelectedValue, Intelledox.DataObjects.DataMemberBase.IDTypeEnum.IDType_PrimaryKey)
        usr.Password = txtPassword.Text.Trim()
        Dim ValidationError As PasswordValidationError = Nothing
        ' Checks the trimmed password against the security settings; on failure ValidationError is
        ' filled and turned into a message for this tenant.
        If Not usr.ValidatePasswordAgainstSecuritySettings(txtPassword.Text.Trim(), usr.Password, ValidationError) Then
            DisplayMessage(TenantController.PasswordValidationErrorString(ValidationError, m_BusinessUnitGuid), True)
            Exit Sub
        End If
        ' The change-password flag is set only after validation passes, and it is saved together
        ' with the new password in one Update.
        usr.ChangePassword = True
        usr.Update()
        AuditLogger.LogEvent("MTMP - Reset Tenant Admin Password", "Business Unit Guid: " & m_BusinessUnitGuid.ToString() & " | Tenant Name: " & txtTenantName.Text.Trim() & " | Tenant Admin User Guid: " & usr.UserGuid.ToString() & " | Tenant Admin Username: " & usr.Username)
        Response.Redirect(String.Format("TenantEdit.aspx?ID={0}&Saved=1", m_BusinessUnitGuid))
    End Sub

    Private Sub btnAdmin_Click(sender As Object, e As EventArgs) Handles btnAdmin.Click
        Response.Redirect(String.Format("NewUser.aspx?ID={0}", m_BusinessUnitGuid))
    End Sub

    Private Sub btnLicensing_Click(sender As Object, e As EventArgs) Handles btnLicensing.Click
        Response.Redirect(String.Format("LicenseManager.aspx?ID={0}", m_BusinessUnitGuid))
    End Sub

    Private Sub btnDeactivate_Click(sender As Object, e As EventArgs) Handles btnDeactivate.Click
        ' IsActive is the current state, and ChangeTenantStatus receives it to toggle the tenant;
        ' the audit label names the action taken, for example Deactivate for an active tenant.
        Dim IsActive As Boolean = Not BusinessUnitController.GetBusinessUnit(m_BusinessUnitGuid).Disabled
        TenantController.ChangeTenantStatus(m_BusinessUnitGuid, IsActive)
        AuditLogger.LogEvent("MTMP - " & IIf(IsActive, "Deactivate", "Activate") & "Tenant", "Business Unit Guid: " & m_BusinessUnitGuid.ToString() & " | Tenant Name: " & txtTenantName.Text.Trim)

        Response.Redirect("Tenants.aspx")
    End Sub

    Protected Sub btnBack_Click(sender As Object, e As EventArgs) Handles btnBack.Click
        Response.Redirect("Tenants.aspx")
    End Sub

    Private Sub btnImport_Click(sender As Object, e As EventArgs) Handles btnImport.Click
        Response.Redirect(String.Format("ImportTemplates.aspx?ID={0}", m_BusinessUnitGuid))
    End Sub

    Private Sub lstUsername_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstUsername.SelectedIndexChanged
        ' Choosing the None placeholder leaves the contact fields as they are; Page_Load hides
        ' their row anyway.
        If lstUsername.SelectedIndex > 0 Then
            GetUserContactDetails()
        End If
    End Sub

    ''' <summary>
    ''' Copies the selected admin's address book details into the read-only contact fields, country
    ''' coming from the postal address.
    ''' </summary>
    Private Sub GetUserContactDetails()
        Dim objUserDetails As AddressBookItem
        objUserDetails = AddressController.GetUserAddress(lstUsername.SelectedValue)

        txtFirstName.Text = objUserDetails.FirstName
        txtLastName.Text = objUserDetails.LastName
        txtPhone.Text = objUserDetails.PhoneNumber
        txtEmail.Text = objUserDetails.EmailAddress
        txtCountry.Text = objUserDetails.PostalAddress.Country
    End Sub

    ''' <summary>
    ''' The skin control is loaded during Init so it is in the control tree before postback data and
    ''' events are processed and before Page_Load configures it.
    ''' </summary>
    Private Sub TenantEdit_Init(sender As Object, e As EventArgs) Handles Me.Init
        businessUnitSkin = LoadControl("~/Controls/SkinSettings.ascx")
        businessUnitSkinPlaceholder.Controls.Add(businessUnitSkin)
    End Sub
End Class
