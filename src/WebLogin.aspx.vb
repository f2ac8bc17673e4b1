' Handles sign-in and a forced password change on one page with two panels. SignIn looks up the
' user by username, then ValidateUser rejects unknown or disabled users and checks the password.
' On success a session-only forms authentication cookie holding the user's GUID is issued. A user
' flagged to change their password is then shown the change panel. Otherwise the login is audited
' and the user goes to Tenants.aspx. btnChange_Click accepts a new password only after that
' cookie's identity matches the user found by the username box, and it stores a salted format 4
' hash.
Imports System.Web
Imports System.Web.Security
Imports Intelledox.Controller
Imports Intelledox.Model
Imports Intelledox.Common
Imports System.Web.UI

Public Class WebLogin
    Inherits BasePage

    Protected WithEvents Head1 As Global.System.Web.UI.HtmlControls.HtmlHead
    Protected WithEvents form2 As Global.System.Web.UI.HtmlControls.HtmlForm
    Protected WithEvents divLoginMessage As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents tblLoginAdmin As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lblUsername As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txtUsername As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents valUsername As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lblPassword As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txtPassword As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents btnSignIn As Global.System.Web.UI.WebControls.Button
    Protected WithEvents tblChangePassword As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lblChangePassword1 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txtChangePassword1 As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents valPassword1 As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lblChangePassword2 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txtChangePassword2 As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents valPassword2 As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents valCompare As Global.System.Web.UI.WebControls.CompareValidator
    Protected WithEvents btnChange As Global.System.Web.UI.WebControls.Button

    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Hidden on every request. Only the duplicate check below or a failed sign-in later in the
        ' same request shows it.
        divLoginMessage.Visible = False

        Page.SetFocus(txtUsername)
        ' Pressing Enter submits the sign-in button, even while the change panel is shown.
        Form.DefaultButton = btnSignIn.UniqueID

        ' The markup line break puts the username message on its own line under the field.
        valUsername.ErrorMessage = "<br />" & String.Format(Resources.Strings.RequiredField, Resources.Strings.Username)
        valPassword1.ErrorMessage = String.Format(Resources.Strings.RequiredField, Resources.Strings.NewPassword)
        valPassword2.ErrorMessage = String.Format(Resources.Strings.RequiredField, Resources.Strings.ConfirmNewPassword)

        txtUsername.Attributes.Add("autocomplete", "off")
        txtPassword.Attributes.Add("autocomplete", "off")

        txtChangePassword1.Attributes.Add("autocomplete", "off")
        txtChangePassword2.Attributes.Add("autocomplete", "off")

        ' Cleared on every load, postbacks included.
        Session("access") = ""

        ' This is a plain substring test on the whole raw URL, so "?dup=10" also matches.
        If Request.RawUrl.Contains("dup=1") Then
            divLoginMessage.InnerText = Resources.Strings.FailedLoginDuplicate
            divLoginMessage.Visible = True
        End If

    End Sub

    Private Sub btnSignIn_Click(sender As Object, e As EventArgs) Handles btnSignIn.Click
        SignIn()
    End Sub

    Private Sub SignIn()

        ' Can be Nothing for an unknown username; ValidateUser handles that case.
        Dim userInfo As User = LoginController.FindUserByUsername(txtUsername.Text)

        If ValidateUser(txtUsername.Text, txtPassword.Text, userInfo) Then
            ' The cookie is issued before the change-password branch. btnChange_Click needs the
            ' request to be authenticated as this GUID. The False argument keeps the cookie from
            ' outliving the browser session.
            FormsAuthentication.SetAuthCookie(userInfo.UserGuid.ToString, False)
            If userInfo.ChangePassword Then
                'Password has been cleared - must be changed.
                tblLoginAdmin.Visible = False
                tblChangePassword.Visible = True
            Else
                ' The audit entry records the client address taken from REMOTE_ADDR.
                AuditLogger.LogAdhocEvent(HttpContext.Current.Request.ServerVariables("REMOTE_ADDR"), userInfo.UserGuid, userInfo.Username, "MTMP - Login User", "")

                Response.Redirect("Tenants.aspx")
            End If
        Else
            'Display login error
            divLoginMessage.InnerText = Resources.Strings.FailedLogin
            divLoginMessage.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Unknown and disabled users fail before any password check, and SignIn shows them the same
    ''' FailedLogin message as a wrong password.
    ''' </summary>
    Private Function ValidateUser(username As String, password As String, userInfo As User) As Boolean

        If userInfo Is Nothing OrElse userInfo.IsDisabled Then
            Return False
        End If

        Return Intelledox.Controller.UserController.ConfirmPasswordMatch(userInfo, password)

    End Function

    Private Sub btnChange_Click(sender As Object, e As EventArgs) Handles btnChange.Click
        ' The required and compare validators must pass, so both new-password boxes are filled and
        ' equal.
        If Not Page.IsValid Then Return
        ' The user is looked up by the username box rather than by the cookie. The checks below
        ' tie this lookup to the signed-in identity.
        Dim changedPerson As User = LoginController.FindUserByUsername(txtUsername.Text)
        ' The request fails if the user is missing, disabled, not flagged to change their
        ' password, or not the authenticated GUID. All these cases show the generic FailedLogin
        ' message.
        If changedPerson Is Nothing OrElse changedPerson.IsDisabled OrElse Not changedPerson.ChangePassword _
            OrElse Not Request.IsAuthenticated OrElse Context.User Is Nothing _
            OrElse Not String.Equals(Context.User.Identity.Name, changedPerson.UserGuid.ToString, StringComparison.OrdinalIgnoreCase) Then
            divLoginMessage.InnerText = Resources.Strings.FailedLogin
            divLoginMessage.Visible = True
            Return
        End If
        ' A salt is created only when none is stored; an existing salt is reused for the new hash.
        If String.IsNullOrEmpty(changedPerson.PasswordSalt) Then
            changedPerson.PasswordSalt = UserController.CreateSalt
        End If
        changedPerson.Password = UserController.HashPasswordFormat4(txtChangePassword1.Text, changedPerson.PasswordSalt)
        ' The format is recorded together with the hash it describes.
        changedPerson.PasswordFormat = 4
        ' Clearing the flag sends this user's next sign-in straight to Tenants.aspx.
        changedPerson.ChangePassword = False
        LoginController.UpdateUser(changedPerson)
        ' Unlike a normal sign-in, this path writes no audit event before redirecting.
        Response.Redirect("Tenants.aspx")
    End Sub
End Class
