Imports System.Text.RegularExpressions
Imports Xunit

Public Class ImportTests
    Private Shared Function Samples(browser As Portal) As Dictionary(Of String, String)
        ' Takes the first select whose tag mentions lstSampleProjects, up to its first closing
        ' tag, then maps each option's display text to its value. Duplicate display texts would
        ' make ToDictionary throw.
        Dim list = Regex.Match(browser.Html, "<select[^>]*lstSampleProjects[^>]*>(.*?)</select>", RegexOptions.Singleline).Groups(1).Value
        Return Regex.Matches(list, "value=""([^""]*)"">([^<]*)<").ToDictionary(Function(m) m.Groups(2).Value, Function(m) m.Groups(1).Value)
    End Function

    Private Shared Function Import(browser As Portal, ParamArray names() As String) As Portal
        Dim values = Samples(browser)
        ' Display names are turned into option values read from the page now loaded, so the
        ' browser must be on the import page, and an unknown name throws. Passing them as multiple
        ' posts one entry per value, replacing whatever FormFields chose for the list.
        Return browser.Post("btnImport", multiple:=New Dictionary(Of String, String()) From {{"lstSampleProjects", names.Select(Function(n) values(n)).ToArray()}})
    End Function

    Private Shared Function Count(sql As String, tenant As Guid) As Long
        ' count(*) comes back as a 64-bit integer, hence CLng.
        Return CLng(Db.Scalar(sql, tenant))
    End Function

    <Fact>
    Public Sub ImportingSamplesCopiesThemIntoOneSampleFolder()
        Dim browser = Portal.SignedIn()
        Dim tenant = browser.Provision()
        ' After provisioning the browser is on the licence page, whose import button leads to the
        ' tenant's import page.
        browser.Post("btnImport")
        Assert.Contains("/ImportTemplates.aspx?ID=", browser.Url)
        ' Key order is the order the options appear in the list.
        Assert.Equal({"Customer Feedback", "Incident Report", "Leave Request"}, Samples(browser).Keys.ToArray())

        Import(browser, "Leave Request", "Incident Report")
        Assert.Contains("Saved=1", browser.Url)
        Assert.Contains("{0} successfully imported.", browser.Text)
        ' Only the first table on the page is checked for the imported name.
        Assert.Contains("Leave Request", Regex.Match(browser.Html, "<table.*?</table>", RegexOptions.Singleline).Value)
        ' Two imported templates share a single folder, which is granted to one group, All Users.
        Assert.Equal(1L, Count("SELECT count(*) FROM folder WHERE business_unit_guid = @p0 AND name = 'Sample Projects'", tenant.Guid))
        Assert.Equal("All Users", CStr(Db.Scalar("SELECT g.name FROM folder_group fg JOIN folder f USING (folder_guid) JOIN user_group g USING (group_guid) WHERE f.business_unit_guid = @p0", tenant.Guid)))
        Assert.Equal(2L, Count("SELECT count(*) FROM template t JOIN template_group g USING (template_guid) JOIN folder f USING (folder_guid) WHERE t.business_unit_guid = @p0 AND f.name = 'Sample Projects'", tenant.Guid))
        ' The two templates bring three outputs between them. Each template gets one audit entry
        ' for publishing and one for importing.
        Assert.Equal(3L, Count("SELECT count(*) FROM template_group_output o JOIN template_group g USING (template_group_guid) JOIN template t USING (template_guid) WHERE t.business_unit_guid = @p0", tenant.Guid))
        Assert.Equal(2L, Count("SELECT count(*) FROM audit_log WHERE message = 'MTMP - Publish project to folder (Import Project)' AND extra_details LIKE '%' || @p0 || '%'", tenant.Guid))
        Assert.Equal(2L, Count("SELECT count(*) FROM audit_log WHERE message = 'MTMP - Import Project' AND extra_details LIKE '%' || @p0 || '%'", tenant.Guid))

        Import(browser, "Customer Feedback")
        ' A second import reuses the existing Sample Projects folder: folders stay at 1 while
        ' templates grow to 3.
        Assert.Equal(1L, Count("SELECT count(*) FROM folder WHERE business_unit_guid = @p0", tenant.Guid))
        Assert.Equal(3L, Count("SELECT count(*) FROM template WHERE business_unit_guid = @p0", tenant.Guid))
    End Sub

    <Fact>
    Public Sub NoSelectionAndTheInternalProjectLimitAreRefused()
        Dim browser = Portal.SignedIn()
        Dim tenant = browser.Provision()
        browser.Get("ImportTemplates.aspx?ID=" & tenant.Guid.ToString())
        ' Posting with nothing selected shows the error and creates no folder.
        browser.Post("btnImport")
        Assert.Contains("Inital Template to Display must be one of the selected templates", browser.Text)
        Assert.Equal(0L, Count("SELECT count(*) FROM folder WHERE business_unit_guid = @p0", tenant.Guid))

        ' Three imports of three templates give 9. A new tenant's licence page shows 10 internal
        ' project licences, so the next import of 2 (9 + 2 = 11) is refused and the count stays 9.
        For i = 1 To 3
            Import(browser, "Leave Request", "Incident Report", "Customer Feedback")
        Next
        Import(browser, "Leave Request", "Incident Report")
        Assert.Contains("Internal Project Licenses exceeds limit", browser.Text)
        Assert.Equal(9L, Count("SELECT count(*) FROM template WHERE business_unit_guid = @p0", tenant.Guid))
    End Sub
End Class
