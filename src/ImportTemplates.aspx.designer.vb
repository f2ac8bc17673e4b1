Partial Public Class ImportTemplates

    '''<summary>ScriptManager1 control.</summary>
    '''<remarks>Auto-generated field.</remarks>
    Protected WithEvents ScriptManager1 As Global.System.Web.UI.ScriptManager

    '''<summary>btnImport control.</summary>
    '''<remarks>Auto-generated field.</remarks>
    Protected WithEvents btnImport As Global.System.Web.UI.WebControls.Button

    '''<summary>btnBack control.</summary>
    '''<remarks>Auto-generated field.</remarks>
    Protected WithEvents btnBack As Global.System.Web.UI.WebControls.Button

    '''<summary>msg control.</summary>
    '''<remarks>Auto-generated field.</remarks>
    Protected WithEvents msg As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>lblTenantName control.</summary>
    '''<remarks>Auto-generated field.</remarks>
    Protected WithEvents lblTenantName As Global.System.Web.UI.WebControls.Label

    '''<summary>lblTenantNameText control.</summary>
    '''<remarks>Auto-generated field.</remarks>
    Protected WithEvents lblTenantNameText As Global.System.Web.UI.WebControls.Label

    '''<summary>lstSampleProjects control.</summary>
    '''<remarks>Auto-generated field.</remarks>
    Protected WithEvents lstSampleProjects As Global.System.Web.UI.WebControls.ListBox

    '''<summary>grdExistingProjects control.</summary>
    '''<remarks>Auto-generated field.</remarks>
    Protected WithEvents grdExistingProjects As Global.System.Web.UI.WebControls.GridView
End Class
