Imports System.Text.RegularExpressions
Imports Xunit

Public Class TenantListTests
    Private Shared Function TenantNames(browser As Portal) As List(Of String)
        ' Returns the link texts of anchors to TenantEdit.aspx with a 36-character id, in page
        ' order; the pattern allows only lowercase hex, so the ids must render in lowercase.
        Return Regex.Matches(browser.Html, "TenantEdit\.aspx\?ID=[0-9a-f-]{36}"">([^<]*)</a>").Select(Function(m) m.Groups(1).Value).ToList()
    End Function

    ''' <summary>The text area's addresses as a browser shows them.</summary>
    Private Shared Function AdminList(browser As Portal) As String
        ' FieldName maps the control ID to the posted field name, whose value is then read from
        ' the parsed form fields.
        Return browser.FormFields()(browser.FieldName("txtAdminList"))
    End Function

    <Fact>
    Public Sub ListShowsTenantsSortsAndTogglesDeactivated()
        Dim browser = Portal.SignedIn()
        Dim active = browser.Provision()
        Dim inactive = browser.Provision()
        ' The tenant is deactivated directly in the database, so the list page alone decides how
        ' it is shown.
        Db.Execute("UPDATE business_unit SET disabled = true WHERE business_unit_guid = @p0", inactive.Guid)

        browser.Get("Tenants.aspx")
        ' The active tenant's row must read its name, Demo, the UTC date 30 days ahead in M/d/yyyy
        ' form, then 1 0 0.
        Assert.Matches(Regex.Escape(active.Name) & " Demo " & Regex.Escape(Date.UtcNow.AddDays(30).ToString("M/d/yyyy")) & " 1 0 0", browser.Text)
        ' A button reading "Hide deactivated" means deactivated tenants are listed by default, as
        ' the next line checks.
        Assert.Contains("value=""Hide deactivated""", browser.Html)
        Assert.Contains(inactive.Name, TenantNames(browser))

        ' The first Sort$Name postback must give case-insensitive ascending order in the current
        ' culture; the second is checked against its exact reverse.
        browser.Post(Nothing, eventTarget:="grdTenants", eventArgument:="Sort$Name")
        Dim ascending = TenantNames(browser)
        Assert.Equal(ascending.OrderBy(Function(n) n, StringComparer.CurrentCultureIgnoreCase), ascending)
        browser.Post(Nothing, eventTarget:="grdTenants", eventArgument:="Sort$Name")
        ' Tests running beside this one may add tenants between the two requests.
        Assert.Equal(Enumerable.Reverse(ascending), TenantNames(browser).Where(Function(n) ascending.Contains(n)))

        ' The toggle hides only the deactivated tenant and shows it again on the second press.
        browser.Post("btnShowHideTenants")
        Assert.Contains("value=""Show deactivated""", browser.Html)
        Assert.DoesNotContain(inactive.Name, TenantNames(browser))
        Assert.Contains(active.Name, TenantNames(browser))
        browser.Post("btnShowHideTenants")
        Assert.Contains(inactive.Name, TenantNames(browser))
    End Sub

    <Fact>
    Public Sub AdministratorEmailsForOneTenantAndForAll()
        Dim browser = Portal.SignedIn()
        Dim first = browser.Provision()
        Dim second = browser.Provision()
        ' The doubled quote is SQL string escaping, so the first tenant's stored email starts with
        ' o'neil. and checks that an apostrophe survives into the list.
        Db.Execute("UPDATE app_user SET email = 'o''neil.' || email WHERE business_unit_guid = @p0", first.Guid)
        Dim firstEmail = CStr(Db.Scalar("SELECT email FROM app_user WHERE business_unit_guid = @p0", first.Guid))
        Dim secondEmail = CStr(Db.Scalar("SELECT email FROM app_user WHERE business_unit_guid = @p0", second.Guid))

        browser.Get("SearchTenantUsers.aspx")
        Dim all = AdminList(browser)
        ' Adding "; " to both sides lets the last address in the list match as well, while still
        ' requiring the "; " separator after it.
        Assert.Contains(firstEmail & "; ", all & "; ")
        Assert.Contains(secondEmail, all)
        Assert.Matches("<option selected=""selected"" value=""00000000-0000-0000-0000-000000000000"">All</option>", browser.Html)

        ' Picking one tenant must leave exactly its administrator's address, with no separator.
        browser.Post("btnGetEmails", New Dictionary(Of String, String) From {{"lstTenants", first.Guid.ToString()}})
        Assert.Equal(firstEmail, AdminList(browser))
    End Sub

    <Fact>
    Public Sub FormRuntimePagesRenderForASignedInAdministrator()
        Dim browser = Portal.SignedIn()
        ' Each page must answer 200 at its own URL without a redirect to sign-in, and its HTML
        ' must contain ScriptManager.
        For Each page In {"import.aspx", "tenantprovision.aspx", "Tenants.aspx"}
            browser.Get(page)
            Assert.Equal(Net.HttpStatusCode.OK, browser.Status)
            Assert.EndsWith("/" & page, browser.Url)
            Assert.Contains("ScriptManager", browser.Html)
        Next
    End Sub
End Class
