' Shows the formatted admin email addresses for one tenant or for all tenants. The first load
' binds the sorted tenant list and fetches emails for the current selection, and each button click
' fetches them again for the chosen tenant.
Imports Intelledox.Controller
Imports Intelledox.Model
Imports System.Web.UI.WebControls

Public Class SearchTenantUsers
    Inherits BasePage

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        CType(Master, SiteMaster).SetPageContext(PageContexts.EmailTenants)
        Page.SetFocus(lstTenants)

        If Not Page.IsPostBack Then
            'Bind the messages and setup for a new one
            BindTenants()

            'Get Emails
            GetEmails()
        End If
    End Sub

    Private Sub BindTenants()
        Dim allBU = BusinessUnitController.GetBusinessUnits()
        Dim tenantSorter = New ObjectComparer(Of BusinessUnit)("Name", "ASC")
        allBU.Sort(tenantSorter)

        lstTenants.Items.Clear()
        lstTenants.DataTextField = "Name"
        lstTenants.DataValueField = "BusinessUnitGuid"
        lstTenants.DataSource = allBU
        lstTenants.DataBind()

        ' The item is inserted after DataBind so that binding does not drop it, and Guid.Empty
        ' gives the All entry a value that GetEmails can parse like any tenant.
        lstTenants.Items.Insert(0, New ListItem(Resources.Strings.All, Guid.Empty.ToString()))
    End Sub

    Protected Sub btnGetEmails_Click(sender As Object, e As EventArgs) Handles btnGetEmails.Click
        GetEmails()
    End Sub

    Private Sub GetEmails()
        ' SelectedValue must be a Guid string, or the Guid constructor throws.
        txtAdminList.Value = TenantController.GetFormattedTenantAdminEmails(New Guid(lstTenants.SelectedValue))
    End Sub
    Protected Sub btnBack_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBack.Click
        Response.Redirect("Tenants.aspx")
    End Sub
End Class
