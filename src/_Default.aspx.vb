Imports System.Web.UI.WebControls
Imports Intelledox.Controller
Imports Intelledox.Model

Partial Public Class _Default
    Inherits BasePage

    ''' <summary>
    ''' Runs on every request. The message panel is hidden each time, so a warning appears only on
    ''' the postback where DisplayMessage sets it.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        CType(Master, SiteMaster).SetPageContext(PageContexts.TenantProvision, "")
        msg.Visible = False

        ' Focus, default button, tenant type list, autocomplete attributes and validator texts are
        ' set only on the first load.
        If Not Page.IsPostBack Then
            Page.SetFocus(txtTenantName)
            ' Makes the Enter key submit the form through btnSubmit.
            Form.DefaultButton = btnSubmit.UniqueID
            BindTenantTypes()

            'Disable browser autocomplete of saved password
            txtPassword.Attributes.Add("autocomplete", "off")
            txtConfirmPassword.Attributes.Add("autocomplete", "off")

            rfvTenantName.ErrorMessage = String.Format(Resources.Strings.RequiredField, Resources.Strings.TenantName)
            rfvUsername.ErrorMessage = String.Format(Resources.Strings.RequiredField, Resources.Strings.Username)
            rfvPassword.ErrorMessage = String.Format(Resources.Strings.RequiredField, Resources.Strings.Password)
            rfvFirstName.ErrorMessage = String.Format(Resources.Strings.RequiredField, Resources.Strings.FirstName)
            rfvLastName.ErrorMessage = String.Format(Resources.Strings.RequiredField, Resources.Strings.LastName)
            rfvEmail.ErrorMessage = String.Format(Resources.Strings.RequiredField, Resources.Strings.Email)
            valConfirmPassword.ErrorMessage = Resources.Strings.PasswordNoMatch
        End If
    End Sub

    Protected Sub btnSubmit_Click(sender As Object, e As EventArgs) Handles btnSubmit.Click

        ' A fresh GUID is made on each click. The same value is used for the duplicate checks,
        ' provisioning, both audit entries and the redirect.
        Dim tenantId As Guid = Guid.NewGuid
        Dim tenantName As String
        Dim newAdmin As New User

        ' The checks run in order and the first one that fails shows a warning and stops. The
        ' tenant is created only when every check passes.
        If Page.IsValid Then
            tenantName = txtTenantName.Text.Trim

            If TenantController.MatchingTenantFound(tenantId, txtTenantName.Text.Trim()) Then
                DisplayMessage(String.Format(Resources.Strings.MsgTenantInUse, tenantName), True)
            ElseIf LicenseController.IsLicenseHolderAlreadyUsed(tenantId, tenantName) Then
                DisplayMessage(Resources.Strings.LicenseHolderAlreadyUsedForCreateTenant, True)
            ElseIf Not UserController.ConfirmUniqueUsername(Guid.Empty, txtUsername.Text.Trim, Guid.Empty) Then
                DisplayMessage(String.Format(Resources.Strings.MsgUsernameInUse, txtUsername.Text), True)
            ElseIf txtPassword.Text.Trim.Length < 8 Then
                DisplayMessage(String.Format(Resources.Strings.PasswordValidation_MinimumLength, 8), True)
            ElseIf Not Intelledox.Common.Functions.IsValidEmailAddress(txtEmail.Text) Then
                DisplayMessage(Resources.Strings.ValidEmailAddress, True)
            Else

                newAdmin.UserGuid = System.Guid.NewGuid
                newAdmin.Username = txtUsername.Text.Trim
                newAdmin.PasswordSalt = UserController.CreateSalt()
                ' The format number 4 stored below must match the hashing routine used here, since
                ' it records how the password was hashed.
                newAdmin.Password = UserController.HashPasswordFormat4(txtPassword.Text.Trim, newAdmin.PasswordSalt)
                newAdmin.PasswordFormat = 4
                newAdmin.ChangePassword = True
                newAdmin.AddressDetails.FirstName = txtFirstName.Text.Trim
                newAdmin.AddressDetails.LastName = txtLastName.Text.Trim
                newAdmin.AddressDetails.Email = txtEmail.Text.Trim
                ' SelectedValue is the integer string written by BindTenantTypes, converted back
                ' to the enum value.
                TenantController.ProvisionTenant(tenantId, tenantName, CType(CInt(lstTenantType.SelectedValue), TenantType), newAdmin)

                AuditLogger.LogEvent("MTMP - Provision Tenant", "Business Unit Guid: " & tenantId.ToString() & " | Tenant Name: " & tenantName & " | Tenant Admin User Guid: " & newAdmin.UserGuid.ToString & " | Tenant Admin Username: " & newAdmin.Username)
                ' Trial licences are added only after provisioning, starting from the current UTC
                ' time.
                Dim startDate As DateTime = System.DateTime.UtcNow
                TenantController.AddTrialLicenses(tenantId, startDate)
                AuditLogger.LogEvent("MTMP - Add Trial Licenses", "Business Unit Guid: " & tenantId.ToString() & " | Tenant Name: " & tenantName)
                ' The redirect passes the new tenant id and marks the source as provisioning.
                Response.Redirect(String.Format("LicenseManager.aspx?ID={0}&Source=Provision", tenantId))
            End If

        End If

    End Sub

    ''' <summary>
    ''' Shows the message text with the "warningmsg" class for warnings or the "msg" class
    ''' otherwise.
    ''' </summary>
    Private Sub DisplayMessage(ByVal message As String, ByVal warning As Boolean)
        msg.Visible = True
        If warning Then
            msg.Attributes.Item("class") = "warningmsg"
        Else
            msg.Attributes.Item("class") = "msg"
        End If
        msg.InnerText = message
    End Sub

    Private Sub BindTenantTypes()
        lstTenantType.Items.Clear()

        ' Enum.GetValues returns the values sorted by magnitude, so the list follows the numeric
        ' order of TenantType and index 0 selects the lowest value.
        For Each typeId As Integer In System.Enum.GetValues(GetType(TenantType))
            lstTenantType.Items.Add(New ListItem(TenantController.TenantTypeString(CType(typeId, TenantType)), CStr(typeId)))

        Next

        lstTenantType.SelectedIndex = 0

    End Sub


End Class
