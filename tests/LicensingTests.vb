Imports System.Text
Imports System.Text.RegularExpressions
Imports Xunit

Public Class LicensingTests
    Private Shared Function Day(offset As Integer) As String
        ' Formats a UTC date offset by whole days as M/d/yyyy, the form the licence page shows.
        Return Date.UtcNow.AddDays(offset).ToString("M/d/yyyy")
    End Function

    Private Shared Function Upload(browser As Portal, text As String) As Portal
        ' Sends only the file part named licence.json, so the browser must already be on the
        ' licence page.
        Return browser.Post("btnSave", files:=New Dictionary(Of String, (Name As String, Content As Byte())) From {{"fileUpload", ("licence.json", Encoding.UTF8.GetBytes(text))}})
    End Function

    <Fact>
    Public Sub LicencePageShowsTheTrialAfterProvisioning()
        Dim browser = Portal.SignedIn()
        Dim tenant = browser.Provision()
        ' The tenancy key is read from the database so the page text can be matched exactly.
        Dim key = CStr(Db.Scalar("SELECT tenancy_key FROM business_unit WHERE business_unit_guid = @p0", tenant.Guid))
        Assert.Contains("value=""" & tenant.Name & """", browser.Html)
        ' A new tenancy key expires after 14 days and the demo licence after 30.
        Assert.Contains(key & " (Expires On " & Day(14) & ")", browser.Text)
        Assert.Contains("Demo (Expires On " & Day(30) & ")", browser.Text)
        Assert.Contains("User Licences 1 of 10 in use Mobile App User Licenses 0 of 5 in use Anonymous Project Licenses 0 of 10 in use Internal Project Licenses 0 of 10 in use", browser.Text)
        ' Modules appear in this order in the list.
        Assert.Matches("<option value=""5236"">Analytics</option>\s*<option value=""2628"">Produce</option>", browser.Html)
        ' The import button shows on the page reached by provisioning, but not when the same page
        ' is loaded by ID alone. The key button stays hidden while the key is new.
        Assert.Contains("btnImport", browser.Html)
        Assert.DoesNotContain("btnGenTenancyKey", browser.Html)
        Assert.DoesNotContain("btnImport", browser.Get("LicenseManager.aspx?ID=" & tenant.Guid.ToString()).Html)
    End Sub

    <Fact>
    Public Sub LicenceHolderMustBeUniqueAndIsAudited()
        Dim browser = Portal.SignedIn()
        Dim other = browser.Provision()
        Dim tenant = browser.Provision()
        ' Reusing another tenant's name is refused, and the stored LicenseHolder option keeps the
        ' name set by Provision.
        browser.Post("btnSave", New Dictionary(Of String, String) From {{"txtLicenseHolder", other.Name}})
        Assert.Contains("{0} already exists against another tenancy", browser.Text)
        Assert.Equal(tenant.Name, CStr(Db.Scalar("SELECT option_value FROM global_option WHERE business_unit_guid = @p0 AND option_code = 'LicenseHolder'", tenant.Guid)))

        ' A unique name is saved and the page returns with Saved=1 while keeping Source=Provision.
        browser.Post("btnSave", New Dictionary(Of String, String) From {{"txtLicenseHolder", tenant.Name & " Pty"}})
        Assert.Contains("Saved=1&Source=Provision", browser.Url)
        Assert.Equal(tenant.Name & " Pty", CStr(Db.Scalar("SELECT option_value FROM global_option WHERE business_unit_guid = @p0 AND option_code = 'LicenseHolder'", tenant.Guid)))
        ' The audit entry must end with the old name, so it is matched on the tenant's original
        ' name.
        Assert.Equal(1L, CLng(Db.Scalar("SELECT count(*) FROM audit_log WHERE message = 'MTMP - Edit Licensing' AND extra_details LIKE '%Old License Holder Name: ' || @p0", tenant.Name)))
    End Sub

    <Fact>
    Public Sub InvalidChangedAndOtherTenantsLicencesAreRefused()
        Dim browser = Portal.SignedIn()
        Dim other = browser.Provision()
        Dim tenant = browser.Provision()
        Dim own = CStr(Db.Scalar("SELECT license_json FROM license WHERE business_unit_guid = @p0", tenant.Guid))
        Dim others = CStr(Db.Scalar("SELECT license_json FROM license WHERE business_unit_guid = @p0", other.Guid))
        ' Three refused files: text that is not a licence, the tenant's own licence with its user
        ' limit raised from 10 to 1000, and another tenant's licence. Each leaves the tenant with
        ' its single trial licence row.
        For Each file In {"this is no licence", own.Replace("""knownUserLimit"": 10", """knownUserLimit"": 1000"), others}
            Upload(browser, file)
            Assert.Contains("{0} already exists. Licence Key has been generated.", browser.Text)
            Assert.Equal(1L, CLng(Db.Scalar("SELECT count(*) FROM license WHERE business_unit_guid = @p0", tenant.Guid)))
        Next
        ' The unchanged own licence is accepted and adds a second row instead of replacing the
        ' first.
        Upload(browser, own)
        Assert.Contains("Saved=1", browser.Url)
        Assert.Equal(2L, CLng(Db.Scalar("SELECT count(*) FROM license WHERE business_unit_guid = @p0", tenant.Guid)))
    End Sub

    <Fact>
    Public Sub NewTenancyKeyReplacesAnAgeingKey()
        Dim browser = Portal.SignedIn()
        Dim tenant = browser.Provision()
        ' Backdating the key by 3 days makes it show 14 − 3 = 11 days to expiry and brings back
        ' the key button.
        Db.Execute("UPDATE business_unit SET tenancy_key_date_utc = tenancy_key_date_utc - interval '3 days' WHERE business_unit_guid = @p0", tenant.Guid)
        Dim oldKey = CStr(Db.Scalar("SELECT tenancy_key FROM business_unit WHERE business_unit_guid = @p0", tenant.Guid))
        browser.Get("LicenseManager.aspx?ID=" & tenant.Guid.ToString())
        Assert.Contains("(Expires On " & Day(11) & ")", browser.Text)
        ' A new key resets the expiry to 14 days from now and hides the button again.
        browser.Post("btnGenTenancyKey")
        Dim newKey = CStr(Db.Scalar("SELECT tenancy_key FROM business_unit WHERE business_unit_guid = @p0", tenant.Guid))
        Assert.NotEqual(oldKey, newKey)
        Assert.Contains(newKey & " (Expires On " & Day(14) & ")", browser.Text)
        Assert.DoesNotContain("btnGenTenancyKey", browser.Html)
        ' Loading the page by ID after regenerating shows the invalid-key message.
        Assert.Contains("The tenancy key provided is invalid", browser.Get("LicenseManager.aspx?ID=" & tenant.Guid.ToString()).Text)
    End Sub

    <Fact>
    Public Sub TrialExtendsTwiceThenIsRefused()
        Dim browser = Portal.SignedIn()
        Dim tenant = browser.Provision()
        ' Each pair holds the expected demo expiry offset and the remaining-extensions text: 30 →
        ' 60 days leaving "1", then 60 → 90 leaving "no".
        For Each item In {(60, "1"), (90, "no")}
            browser.Get("ExtendTrial.aspx?ID=" & tenant.Guid.ToString())
            browser.Post("btnSubmit", New Dictionary(Of String, String) From {{"txtPerformedBy", "Sam"}, {"txtReason", "Evaluation"}})
            Assert.Contains("Trial period extended successfully. " & item.Item2 & " extensions remaining.", browser.Text)
            Assert.Contains("Demo (Expires On " & Day(item.Item1) & ")", browser.Text)
        Next
        Assert.DoesNotContain("btnExtendTrial", browser.Html)
        ' Both extensions are audited, each ending with the performer and reason that were
        ' entered.
        Assert.Equal(2L, CLng(Db.Scalar("SELECT count(*) FROM audit_log WHERE message = 'MTMP - Extend Trial Licences' AND extra_details LIKE '%' || @p0 || '%Sam | Reason: Evaluation'", tenant.Guid.ToString())))

        ' A third visit is refused: the message shows and the submit input renders disabled.
        browser.Get("ExtendTrial.aspx?ID=" & tenant.Guid.ToString())
        Assert.Contains("You cannot extend the trial period", browser.Text)
        Assert.Matches("<input[^>]*btnSubmit[^>]*disabled", browser.Html)
    End Sub
End Class
