Partial Public Class Administration_GlobalOption

    '''<summary>
    '''lblTitle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblTitle As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''fuLogo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fuLogo As Global.System.Web.UI.WebControls.FileUpload

    '''<summary>
    '''btnUploadLogo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnUploadLogo As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''cvLogo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cvLogo As Global.System.Web.UI.WebControls.CustomValidator

    '''<summary>
    '''fuSignOn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fuSignOn As Global.System.Web.UI.WebControls.FileUpload

    '''<summary>
    '''btnUploadSignOn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnUploadSignOn As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''cvSignOn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cvSignOn As Global.System.Web.UI.WebControls.CustomValidator

    '''<summary>
    '''fuWebsite control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fuWebsite As Global.System.Web.UI.WebControls.FileUpload

    '''<summary>
    '''btnUploadWebsite control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnUploadWebsite As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''cvWebsite control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cvWebsite As Global.System.Web.UI.WebControls.CustomValidator

    '''<summary>
    '''tbMessageAboveName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbMessageAboveName As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tbMessageBelowName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbMessageBelowName As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tbBrowserTabName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbBrowserTabName As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''cbEnableAdaptiveCustomFonts control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cbEnableAdaptiveCustomFonts As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''tbAdaptiveScale control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbAdaptiveScale As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rblNavigation control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rblNavigation As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''cbExpressReview control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cbExpressReview As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''pnlExpressFlow control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnlExpressFlow As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''cbExpressReviewGrid control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cbExpressReviewGrid As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''btnDefaultColours control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnDefaultColours As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''rblPaging control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rblPaging As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''cbHideInvalidPages control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cbHideInvalidPages As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''chkInitialLogo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chkInitialLogo As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''fuInitialLogo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fuInitialLogo As Global.System.Web.UI.WebControls.FileUpload

    '''<summary>
    '''btnUploadInitialLogo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnUploadInitialLogo As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''cvInitialLogo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cvInitialLogo As Global.System.Web.UI.WebControls.CustomValidator

End Class
