' Creates an administrator account for one business unit, whose Guid arrives in the ID query
' string. Page_Load parses that Guid on every request, because the field does not survive between
' requests. On the first request it also fills the tenant name and the validator messages. The
' submit handler checks the username, then the password, then the email, and stops at the first
' failure with a warning shown through DisplayMessage. On success it creates the user, writes an
' audit entry and returns to TenantEdit.aspx, as the back button does.
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls
Imports Intelledox.Common
Imports Intelledox.Controller
Imports Intelledox.DataObjects
Imports Intelledox.Model
Imports Microsoft.Security.Application

Public Class NewUser
    Inherits BasePage

    Protected WithEvents btnSubmit As Button
    Protected WithEvents btnBack As Button
    Protected WithEvents msg As HtmlGenericControl
    Protected WithEvents lblTenantName As Label
    Protected WithEvents lblTenantNameText As Label
    Protected WithEvents lblUsername As Label
    Protected WithEvents txtUsername As TextBox
    Protected WithEvents rfvUsername As RequiredFieldValidator
    Protected WithEvents lblPassword As Label
    Protected WithEvents txtPassword As TextBox
    Protected WithEvents rfvPassword As RequiredFieldValidator
    Protected WithEvents lblConfirmPassword As Label
    Protected WithEvents txtConfirmPassword As TextBox
    Protected WithEvents valConfirmPassword As CompareValidator
    Protected WithEvents lblFirstName As Label
    Protected WithEvents txtFirstName As TextBox
    Protected WithEvents rfvFirstName As RequiredFieldValidator
    Protected WithEvents lblLastName As Label
    Protected WithEvents txtLastName As TextBox
    Protected WithEvents rfvLastName As RequiredFieldValidator
    Protected WithEvents lblEmail As Label
    Protected WithEvents txtEmail As TextBox
    Protected WithEvents rfvEmail As RequiredFieldValidator

    ''' <summary>
    ''' Set in Page_Load, which runs before either click handler, so both handlers see the current
    ''' request's Guid.
    ''' </summary>
    Private m_BusinessUnitGuid As Guid

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        DirectCast(Me.Master, SiteMaster).SetPageContext(PageContexts.NewTenantAdmin, "")
        ' Hidden on every request so that a warning from an earlier postback does not linger after
        ' the next one.
        msg.Visible = False

        ' A missing ID throws ArgumentNullException and a malformed one throws FormatException, so
        ' the page cannot run without a valid Guid.
        m_BusinessUnitGuid = New Guid(Request.QueryString("ID"))

        If Not Page.IsPostBack Then
            ' The name is HTML-encoded because Label.Text is rendered without encoding.
            lblTenantNameText.Text = Encoder.HtmlEncode(BusinessUnitController.GetBusinessUnit(m_BusinessUnitGuid).Name)

            Page.SetFocus(txtUsername)
            Form.DefaultButton = btnSubmit.UniqueID
            txtPassword.Attributes.Add("autocomplete", "off")
            txtConfirmPassword.Attributes.Add("autocomplete", "off")

            ' Each required-field message fills the RequiredField format with its field's name.
            ' These are set only on the first request, and later postbacks rely on view state to
            ' keep them.
            rfvUsername.ErrorMessage = String.Format(Resources.Strings.RequiredField, Resources.Strings.Username)
            rfvPassword.ErrorMessage = String.Format(Resources.Strings.RequiredField, Resources.Strings.Password)
            rfvFirstName.ErrorMessage = String.Format(Resources.Strings.RequiredField, Resources.Strings.FirstName)
            rfvLastName.ErrorMessage = String.Format(Resources.Strings.RequiredField, Resources.Strings.LastName)
            rfvEmail.ErrorMessage = String.Format(Resources.Strings.RequiredField, Resources.Strings.Email)
            valConfirmPassword.ErrorMessage = Resources.Strings.PasswordNoMatch

        End If
    End Sub

    Protected Sub btnSubmit_Click(sender As Object, e As EventArgs) Handles btnSubmit.Click
        Dim adminUser = New Intelledox.DataObjects.User("", "")
        Dim errCode As PasswordValidationError

        If Page.IsValid Then
            ' Uniqueness is checked against the trimmed username, which is the same value stored
            ' at creation.
            If Not UserController.ConfirmUniqueUsername(m_BusinessUnitGuid, txtUsername.Text.Trim(), Guid.Empty) Then
                DisplayMessage(String.Format(Resources.Strings.MsgUsernameInUse, txtUsername.Text), True)
            Else

                adminUser.BusinessUnitGuid = m_BusinessUnitGuid
                adminUser.UserGuid = Guid.NewGuid
                adminUser.Username = txtUsername.Text.Trim
                adminUser.Password = txtPassword.Text.Trim


                ' On failure, errCode is filled by reference and turned into message text for this
                ' business unit.
                If Not adminUser.ValidatePasswordAgainstSecuritySettings(txtPassword.Text.Trim, adminUser.Password, errCode) Then
                    DisplayMessage(TenantController.PasswordValidationErrorString(errCode, m_BusinessUnitGuid), True)
                    Return
                End If
                ' A failed email check returns before anything is created.
                If Not Functions.IsValidEmailAddress(txtEmail.Text) Then
                    DisplayMessage(Resources.Strings.ValidEmailAddress, True)
                    Return
                End If

                adminUser.ChangePassword = True
                TenantController.CreateAdminUser(m_BusinessUnitGuid, adminUser, txtFirstName.Text.Trim, txtLastName.Text.Trim, txtEmail.Text.Trim)

                ' The tenant name comes from the label, so the audit entry records the
                ' HTML-encoded form.
                AuditLogger.LogEvent("MTMP - Create Tenant Admin", "Business Unit Guid: " & m_BusinessUnitGuid.ToString() & " | Tenant Name: " & lblTenantNameText.Text & " | Tenant Admin User Guid: " & adminUser.UserGuid.ToString() & " | Tenant Admin Username: " & adminUser.Username)

                ' By default, Response.Redirect ends the response here, so nothing after it runs.
                Response.Redirect($"TenantEdit.aspx?ID={m_BusinessUnitGuid}")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Message text goes through InnerText, which HTML-encodes it. The warning flag only switches
    ''' the CSS class.
    ''' </summary>
    Private Sub DisplayMessage(message As String, warning As Boolean)
        msg.Visible = True
        If warning Then
            msg.Attributes("class") = "warningmsg"
        Else
            msg.Attributes("class") = "msg"
        End If
        msg.InnerText = message
    End Sub

    Private Sub btnBack_Click(sender As Object, e As EventArgs) Handles btnBack.Click
        Response.Redirect($"TenantEdit.aspx?ID={m_BusinessUnitGuid}")
    End Sub
End Class
