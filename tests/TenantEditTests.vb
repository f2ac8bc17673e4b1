Imports System.Text.RegularExpressions
Imports Xunit

Public Class TenantEditTests
    ''' <summary>
    ''' Returns the option texts of the lstUsername list in page order, so callers can compare the
    ''' order too, with "None" first. Singleline lets .*? span line breaks, and the lazy match stops
    ''' at the first closing select tag.
    ''' </summary>
    Private Shared Function Admins(browser As Portal) As List(Of String)
        Dim list = Regex.Match(browser.Html, "<select[^>]*lstUsername[^>]*>(.*?)</select>", RegexOptions.Singleline).Groups(1).Value
        Return Regex.Matches(list, ">([^<]*)</option>").Select(Function(m) m.Groups(1).Value).ToList()
    End Function

    ''' <summary>
    ''' Finds the user_id for this tenant and username, then posts a postback targeted at
    ''' lstUsername, as a change of the drop-down would. It returns the browser, so a button post
    ''' can be chained straight after it.
    ''' </summary>
    Private Shared Function Choose(browser As Portal, tenant As Guid, username As String) As Portal
        Dim userId = CInt(Db.Scalar("SELECT user_id FROM app_user WHERE business_unit_guid = @p0 AND username = @p1", tenant, username))
        Return browser.Post(Nothing, New Dictionary(Of String, String) From {{"lstUsername", userId.ToString()}}, eventTarget:="lstUsername")
    End Function

    <Fact>
    Public Sub SavingTheGeneralTabStoresItAndReopensOnTheSameTab()
        Dim browser = Portal.SignedIn()
        Dim tenant = browser.Provision()
        ' The second tenant exists only so its name can be tried as a clashing rename at the end.
        Dim other = browser.Provision()
        browser.Get("TenantEdit.aspx?ID=" & tenant.Guid.ToString())
        Assert.Contains("value=""Forms""", browser.Html)
        Dim renamed = tenant.Name & " renamed"
        ' hidTab and hidTabPage name the tab open at save time; the redirect echoes them into the
        ' query string, and the page script reopens that tab through pageChange.
        browser.Post("btnSave", New Dictionary(Of String, String) From {
            {"txtTenantName", renamed}, {"lstTenantType", "3"}, {"txtCustomProduceUrl", "https://produce.example.com/"},
            {"txtCustomManageUrl", "https://manage.example.com/"}, {"hidTab", "tabSkinSettings"}, {"hidTabPage", "pageSkinSettings"}})
        Assert.Contains("Saved=1&tab=tabSkinSettings&page=pageSkinSettings", browser.Url)
        Assert.Contains("Saved", browser.Text)
        Assert.Contains("pageChange('tabSkinSettings', 'pageSkinSettings')", browser.Html)
        Assert.Equal(renamed, CStr(Db.Scalar("SELECT name FROM business_unit WHERE business_unit_guid = @p0", tenant.Guid)))
        Assert.Equal(3, CInt(Db.Scalar("SELECT tenant_type FROM business_unit WHERE business_unit_guid = @p0", tenant.Guid)))
        ' No browser tab name is posted in this save, and the site title is expected to stay
        ' empty.
        Assert.Equal("", CStr(Db.Scalar("SELECT site_title FROM skin WHERE business_unit_guid = @p0", tenant.Guid)))
        ' The two custom URLs are stored as separate global_option rows picked out by option_code.
        Assert.Equal("https://produce.example.com/", CStr(Db.Scalar("SELECT option_value FROM global_option WHERE business_unit_guid = @p0 AND option_code = 'ProduceUrl'", tenant.Guid)))
        Assert.Equal("https://manage.example.com/", CStr(Db.Scalar("SELECT option_value FROM global_option WHERE business_unit_guid = @p0 AND option_code = 'ManageUrl'", tenant.Guid)))
        ' The pattern has a leading % and no trailing one, so the audit details must end with "Old
        ' Tenant Name: " followed by the name before the rename.
        Assert.Equal(1L, CLng(Db.Scalar("SELECT count(*) FROM audit_log WHERE message = 'MTMP - Edit Tenant' AND extra_details LIKE '%Old Tenant Name: ' || @p0", tenant.Name)))

        ' A second save on the same page posts only the tab name; it must be stored and shown back
        ' as the field's value.
        browser.Post("btnSave", New Dictionary(Of String, String) From {{"txtBrowserTabName", "Acme Forms"}})
        Assert.Equal("Acme Forms", CStr(Db.Scalar("SELECT site_title FROM skin WHERE business_unit_guid = @p0", tenant.Guid)))
        Assert.Contains("value=""Acme Forms""", browser.Html)

        ' Renaming to the other tenant's name is refused with a message, and the stored name stays
        ' at the earlier rename.
        browser.Post("btnSave", New Dictionary(Of String, String) From {{"txtTenantName", other.Name}})
        Assert.Contains(other.Name & " is already in use for another tenant.", browser.Text)
        Assert.Equal(renamed, CStr(Db.Scalar("SELECT name FROM business_unit WHERE business_unit_guid = @p0", tenant.Guid)))
    End Sub

    <Fact>
    Public Sub DeactivateThenActivateFlipsTheTenant()
        Dim browser = Portal.SignedIn()
        Dim tenant = browser.Provision()
        ' Deactivating returns to the list; the same btnDeactivate button then reads Activate and
        ' flips disabled back to false.
        browser.Get("TenantEdit.aspx?ID=" & tenant.Guid.ToString()).Post("btnDeactivate")
        Assert.EndsWith("/Tenants.aspx", browser.Url)
        Assert.Equal(True, CBool(Db.Scalar("SELECT disabled FROM business_unit WHERE business_unit_guid = @p0", tenant.Guid)))
        browser.Get("TenantEdit.aspx?ID=" & tenant.Guid.ToString())
        Assert.Contains("value=""Activate""", browser.Html)
        browser.Post("btnDeactivate")
        Assert.Equal(False, CBool(Db.Scalar("SELECT disabled FROM business_unit WHERE business_unit_guid = @p0", tenant.Guid)))
    End Sub

    <Fact>
    Public Sub AdministratorContactDetailsAndPasswordReset()
        Dim browser = Portal.SignedIn()
        Dim tenant = browser.Provision()
        ' The newly provisioned tenant's one app_user is its administrator; the single-row lookup
        ' relies on that.
        Dim username = CStr(Db.Scalar("SELECT username FROM app_user WHERE business_unit_guid = @p0", tenant.Guid))
        ' The hash is kept so that each refused reset below can be shown to have left it
        ' unchanged.
        Dim oldHash = CStr(Db.Scalar("SELECT pwd_hash FROM app_user WHERE username = @p0", username))
        browser.Get("TenantEdit.aspx?ID=" & tenant.Guid.ToString())
        ' Choosing the administrator shows the contact details set at provisioning: first name Ann
        ' and an example.com address built from the username.
        Choose(browser, tenant.Guid, username)
        Assert.Contains("First Name : Ann", browser.Text)
        Assert.Contains(username & "@example.com", browser.Text)

        ' btnResetPwd opens the reset form, and each loop pass reopens it so the next refusal
        ' starts from the same form.
        browser.Post("btnResetPwd")
        ' Each tuple holds password, confirmation and an expected message fragment: empty,
        ' mismatched, 4 characters against a minimum of 8, common, lowercase only, and a previous
        ' password. The braces in "{0} and {1} must match" are matched literally.
        Dim refusals = {("", "", "Password is required"), ("Fresh-Pass-42", "Other-Pass-42", "{0} and {1} must match"), ("Fr-4", "Fr-4", "must be at least 8 characters"),
                        ("Password1", "Password1", "Can't be a common password"), ("alllowercase", "alllowercase", "Complexity"), ("Secret-123", "Secret-123", "Can't be a previous password (maximum 3)")}
        For Each item In refusals
            browser.Post("btnReset", New Dictionary(Of String, String) From {{"txtPassword", item.Item1}, {"txtConfirmPassword", item.Item2}})
            Assert.Contains(item.Item3, browser.Text)
            Assert.Equal(oldHash, CStr(Db.Scalar("SELECT pwd_hash FROM app_user WHERE username = @p0", username)))
            browser.Post("btnResetPwd")
        Next

        ' A valid pair redirects with Saved=1, changes the hash, sets change_password and writes
        ' one audit row whose details end with the username.
        browser.Post("btnReset", New Dictionary(Of String, String) From {{"txtPassword", "Fresh-Pass-42"}, {"txtConfirmPassword", "Fresh-Pass-42"}})
        Assert.Contains("Saved=1", browser.Url)
        Assert.NotEqual(oldHash, CStr(Db.Scalar("SELECT pwd_hash FROM app_user WHERE username = @p0", username)))
        Assert.Equal(True, CBool(Db.Scalar("SELECT change_password FROM app_user WHERE username = @p0", username)))
        Assert.Equal(1L, CLng(Db.Scalar("SELECT count(*) FROM audit_log WHERE message = 'MTMP - Reset Tenant Admin Password' AND extra_details LIKE '%' || @p0", username)))
    End Sub

    <Fact>
    Public Sub NewAdministratorIsListedAndDisableRemovesThem()
        Dim browser = Portal.SignedIn()
        Dim tenant = browser.Provision()
        Dim first = CStr(Db.Scalar("SELECT username FROM app_user WHERE business_unit_guid = @p0", tenant.Guid))
        ' Adding an administrator goes to NewUser.aspx for this tenant, and that page names the
        ' tenant.
        browser.Get("TenantEdit.aspx?ID=" & tenant.Guid.ToString()).Post("btnAdmin")
        Assert.Contains("/NewUser.aspx?ID=", browser.Url)
        Assert.Contains(tenant.Name, browser.Text)

        ' The same field set is edited and resubmitted three times: a clashing username, then a
        ' new username with a weak password, then a valid one.
        Dim fields = New Dictionary(Of String, String) From {{"txtUsername", first}, {"txtPassword", "Second-Pass-7"}, {"txtConfirmPassword", "Second-Pass-7"},
                                                              {"txtFirstName", "Bo"}, {"txtLastName", "Ng"}, {"txtEmail", "bo@example.com"}}
        browser.Post("btnSubmit", fields)
        Assert.Contains("Username is already set against another user", browser.Text)
        fields("txtUsername") = first & "b"
        fields("txtPassword") = "weakpassword"
        fields("txtConfirmPassword") = "weakpassword"
        browser.Post("btnSubmit", fields)
        Assert.Contains("Complexity", browser.Text)
        ' The tenant still has one user, so neither refused submission inserted a row.
        Assert.Equal(1L, CLng(Db.Scalar("SELECT count(*) FROM app_user WHERE business_unit_guid = @p0", tenant.Guid)))

        fields("txtPassword") = "Second-Pass-7"
        fields("txtConfirmPassword") = "Second-Pass-7"
        browser.Post("btnSubmit", fields)
        Assert.Contains("/TenantEdit.aspx?ID=", browser.Url)
        ' After a valid submit the list holds "None", then the first administrator, then the new
        ' one, in that order.
        Assert.Equal({"None", first, first & "b"}, Admins(browser))
        ' is_admin and change_password are ANDed, so this passes only when both flags are set on
        ' the new user.
        Assert.Equal(True, CBool(Db.Scalar("SELECT is_admin AND change_password FROM app_user WHERE username = @p0", first & "b")))

        ' Disabling takes the user out of the list, but the row stays with disabled set to true.
        Choose(browser, tenant.Guid, first & "b").Post("btnDisableUser")
        Assert.Equal({"None", first}, Admins(browser))
        Assert.Equal(True, CBool(Db.Scalar("SELECT disabled FROM app_user WHERE username = @p0", first & "b")))
    End Sub
End Class
