Imports Xunit

Public Class ProvisionTests
    <Fact>
    Public Sub ProvisioningStoresTenantAdministratorAndThirtyDayDemoLicence()
        Dim browser = Portal.SignedIn()
        browser.Get("Default.aspx")
        ' The tenant type options, in page order.
        Assert.Contains("None Demo Partner Monthly Yearly", browser.Text)
        Dim fields = Portal.ProvisionFields("Acme " & Guid.NewGuid().ToString("N").Substring(0, 6))
        browser.Post("btnSubmit", fields)
        Assert.Matches("/LicenseManager\.aspx\?ID=[0-9a-f-]{36}&Source=Provision$", browser.Url)
        ' The 36-character GUID is cut out of the URL right after "ID=".
        Dim tenant = New Guid(browser.Url.Substring(browser.Url.IndexOf("ID=") + 3, 36))

        Assert.Equal(fields("txtTenantName"), CStr(Db.Scalar("SELECT name FROM business_unit WHERE business_unit_guid = @p0", tenant)))
        ' Matches the type value "1" that ProvisionFields chooses.
        Assert.Equal(1, CInt(Db.Scalar("SELECT tenant_type FROM business_unit WHERE business_unit_guid = @p0", tenant)))
        ' One boolean query checks both flags: the user is an administrator and must change their
        ' password.
        Assert.Equal(True, Db.Scalar("SELECT is_admin AND change_password FROM app_user WHERE username = @p0 AND business_unit_guid = @p1", fields("txtUsername"), tenant))
        Dim licence = CStr(Db.Scalar("SELECT license_json FROM license WHERE business_unit_guid = @p0", tenant))
        Assert.Contains("""type"": ""Demo""", licence)
        ' The demo expiry is 30 days from now in ISO form inside the JSON, while the page shows it
        ' as M/d/yyyy.
        Assert.Contains(Date.UtcNow.AddDays(30).ToString("yyyy-MM-dd"), licence)
        ' The JSON lists the module codes in ascending order, unlike the order on the page.
        Assert.Matches("""modules"": \[\s*""2628"",\s*""5236""\s*\]", licence)
        Assert.Contains("Demo (Expires On " & Date.UtcNow.AddDays(30).ToString("M/d/yyyy"), browser.Text)
        Assert.Equal(1L, Db.Scalar("SELECT count(*) FROM audit_log WHERE message = 'MTMP - Provision Tenant' AND extra_details LIKE '%' || @p0 || '%'", tenant.ToString()))
        Assert.Equal(1L, Db.Scalar("SELECT count(*) FROM audit_log WHERE message = 'MTMP - Add Trial Licenses' AND extra_details LIKE '%' || @p0 || '%'", tenant.ToString()))
    End Sub

    <Fact>
    Public Sub EachRefusalShowsItsMessageAndStoresNothing()
        Dim browser = Portal.SignedIn()
        Dim existing = browser.Provision()
        Dim takenUser = CStr(Db.Scalar("SELECT username FROM app_user WHERE business_unit_guid = @p0", existing.Guid))
        ' Each case breaks one field of an otherwise valid set. The upper-cased existing name
        ' shows that tenant names are compared regardless of case.
        Dim cases As New List(Of (Change As Action(Of Dictionary(Of String, String)), Message As String)) From {
            (Sub(f) f("txtTenantName") = existing.Name.ToUpperInvariant(), "is already in use for another tenant."),
            (Sub(f) f("txtUsername") = takenUser, "Username is already set against another user"),
            (Sub(f)
                 ' Both password fields get the same short value, so only the length rule can
                 ' fail.
                 f("txtPassword") = "Short-1"
                 f("txtConfirmPassword") = "Short-1"
             End Sub, "must be at least 8 characters"),
            (Sub(f) f("txtEmail") = "not-an-address", "Enter a valid email address"),
            (Sub(f) f("txtLastName") = "", "Last Name is required")}
        For Each item In cases
            Dim fields = Portal.ProvisionFields("Refused " & Guid.NewGuid().ToString("N").Substring(0, 6))
            item.Change(fields)
            ' Counting with lower() on both sides matches the case-insensitive name check. In the
            ' duplicate-name case the count is 1 before and after the post.
            Const Named = "SELECT count(*) FROM business_unit WHERE lower(name) = lower(@p0)"
            Dim units = Db.Scalar(Named, fields("txtTenantName"))
            ' Reloading the page before each post gives every case a fresh form.
            browser.Get("Default.aspx").Post("btnSubmit", fields)
            ' A refusal stays on the form instead of redirecting to the licence page.
            Assert.EndsWith("/Default.aspx", browser.Url)
            Assert.Contains(item.Message, browser.Text)
            ' An unchanged count shows the refused post stored no business unit.
            Assert.Equal(units, Db.Scalar(Named, fields("txtTenantName")))
        Next
    End Sub
End Class
