Partial Public Class ExtendTrial

    '''<summary>btnSubmit control.</summary>
    '''<remarks>Auto-generated field.</remarks>
    Protected WithEvents btnSubmit As Global.System.Web.UI.WebControls.Button

    '''<summary>divSubmit control.</summary>
    '''<remarks>Auto-generated field.</remarks>
    Protected WithEvents divSubmit As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>btnCancel control.</summary>
    '''<remarks>Auto-generated field.</remarks>
    Protected WithEvents btnCancel As Global.System.Web.UI.WebControls.Button

    '''<summary>msg control.</summary>
    '''<remarks>Auto-generated field.</remarks>
    Protected WithEvents msg As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>lblPerformedBy control.</summary>
    '''<remarks>Auto-generated field.</remarks>
    Protected WithEvents lblPerformedBy As Global.System.Web.UI.WebControls.Label

    '''<summary>txtPerformedBy control.</summary>
    '''<remarks>Auto-generated field.</remarks>
    Protected WithEvents txtPerformedBy As Global.System.Web.UI.WebControls.TextBox

    '''<summary>valPerformedBy control.</summary>
    '''<remarks>Auto-generated field.</remarks>
    Protected WithEvents valPerformedBy As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>lblReason control.</summary>
    '''<remarks>Auto-generated field.</remarks>
    Protected WithEvents lblReason As Global.System.Web.UI.WebControls.Label

    '''<summary>txtReason control.</summary>
    '''<remarks>Auto-generated field.</remarks>
    Protected WithEvents txtReason As Global.System.Web.UI.WebControls.TextBox

    '''<summary>valReason control.</summary>
    '''<remarks>Auto-generated field.</remarks>
    Protected WithEvents valReason As Global.System.Web.UI.WebControls.RequiredFieldValidator
End Class
