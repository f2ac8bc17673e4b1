' Serves the tenants management page: it sets the master page's context and redirects to
' Default.aspx or SearchTenantUsers.aspx from two buttons. A third button switches its label
' between the show and hide deactivated texts, and the label is kept in session under
' "UnusedStatus" so it carries over to later requests.
Imports Intelledox.Common
Partial Public Class Tenants
    Inherits BasePage

    Protected WithEvents ScriptManager1 As Global.System.Web.UI.ScriptManager
    Protected WithEvents btnNew As Global.System.Web.UI.WebControls.Button
    Protected WithEvents btnShowHideTenants As Global.System.Web.UI.WebControls.Button
    Protected WithEvents btnEmailData As Global.System.Web.UI.WebControls.Button
    Protected WithEvents pnlTenants As Global.System.Web.UI.UpdatePanel
    Protected WithEvents grdTenants As Global.System.Web.UI.WebControls.GridView
    Protected WithEvents TenantDataSource As Global.System.Web.UI.WebControls.ObjectDataSource

    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        CType(Master, SiteMaster).SetPageContext(PageContexts.TenantsManagement, "")
        ' When no label has been stored yet, the button keeps the text from its markup.
        If Session("UnusedStatus") <> "" Then btnShowHideTenants.Text = CStr(Session("UnusedStatus"))
    End Sub

    Protected Sub btnNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNew.Click
        Response.Redirect("Default.aspx")
    End Sub

    Private Sub btnShowHideTenants_Click(sender As Object, e As EventArgs) Handles btnShowHideTenants.Click
        ' Page_Load restores the stored label before this handler runs, so the toggle starts from
        ' the last chosen state. Any text other than ShowDeactivated, including the markup
        ' default, becomes ShowDeactivated.
        If btnShowHideTenants.Text = Resources.Strings.ShowDeactivated Then
            btnShowHideTenants.Text = Resources.Strings.HideDeactivated
        Else
            btnShowHideTenants.Text = Resources.Strings.ShowDeactivated
        End If
        ' Saved so the next Page_Load can show the same label again.
        Session("UnusedStatus") = btnShowHideTenants.Text
    End Sub

    Protected Sub btnEmailData_Click(sender As Object, e As EventArgs) Handles btnEmailData.Click
        Response.Redirect("SearchTenantUsers.aspx")
    End Sub
End Class
