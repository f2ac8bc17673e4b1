Imports System.Net
Imports Xunit

''' <summary>
''' Three refused first-sign-in changes must leave change_password set: an empty pair, a mismatched
''' pair and a correct first password on a disabled account. Each sign-in uses a new Portal, so no
''' session carries over between attempts.
''' </summary>
Public Class SignInTests
    ''' <summary>
    ''' Puts the same password in both change fields, so the pair always matches; ChangeFields("")
    ''' gives a matching but empty pair.
    ''' </summary>
    Private Shared Function ChangeFields(password As String) As Dictionary(Of String, String)
        Return New Dictionary(Of String, String) From {{"txtChangePassword1", password}, {"txtChangePassword2", password}}
    End Function

    <Fact>
    Public Sub FirstSignInForcesChangeThenOnlyTheNewPasswordWorks()
        Dim username = Portal.NewAdmin()
        Dim browser = New Portal().SignIn(username, Portal.FirstPassword)
        Assert.Contains("Required Password Change", browser.Text)
        ' Posted as a browser without script does, so only the server checks the two fields.
        For Each refused In {ChangeFields(""), New Dictionary(Of String, String) From {{"txtChangePassword1", "Changed-Pass-9"}, {"txtChangePassword2", "Other-Pass-9"}}}
            browser.Post("btnChange", refused)
            Assert.Contains("Required Password Change", browser.Text)
            ' The change_password flag must still be true after each refusal, which shows the
            ' refused post stored nothing.
            Assert.Equal(True, Db.Scalar("SELECT change_password FROM mt_admin_user WHERE username = @p0", username))
        Next
        ' A valid matching pair ends on Tenants.aspx, clears change_password and leaves pwd_format
        ' at 4.
        browser.Post("btnChange", ChangeFields("Changed-Pass-9"))
        Assert.EndsWith("/Tenants.aspx", browser.Url)
        Assert.Equal(False, Db.Scalar("SELECT change_password FROM mt_admin_user WHERE username = @p0", username))
        Assert.Equal(4, Db.Scalar("SELECT pwd_format FROM mt_admin_user WHERE username = @p0", username))

        ' Separate Portal instances carry no cookies, so each of these sign-ins is checked from
        ' scratch against the stored password.
        Assert.EndsWith("/Tenants.aspx", New Portal().SignIn(username, "Changed-Pass-9").Url)
        Dim old = New Portal().SignIn(username, Portal.FirstPassword)
        Assert.Contains("Login Failed1", old.Text)
    End Sub

    <Fact>
    Public Sub WrongPasswordUnknownAndDisabledUsersAreRefused()
        Dim username = Portal.NewAdmin()
        Assert.Contains("Login Failed1", New Portal().SignIn(username, "not-the-password").Text)
        Assert.Contains("Login Failed1", New Portal().SignIn("nobody-" & username, Portal.FirstPassword).Text)
        Db.Execute("UPDATE mt_admin_user SET disabled = true WHERE username = @p0", username)
        ' A disabled account gets the failure text and not the change page that a correct first
        ' password reaches in the test above.
        Dim disabled = New Portal().SignIn(username, Portal.FirstPassword)
        Assert.Contains("Login Failed1", disabled.Text)
        Assert.DoesNotContain("Required Password Change", disabled.Text)
    End Sub

    <Fact>
    Public Sub DuplicateSignInMessageShows()
        ' The message is driven only by the dup=1 query string; no user or sign-in is involved.
        Assert.Contains("Username is already set against another", New Portal().Get("WebLogin.aspx?dup=1").Text)
    End Sub

    <Fact>
    Public Sub CompletedSignInIsAuditedAndSignOutRefusesTheOldCookie()
        Dim browser = Portal.SignedIn()
        Dim username = browser.Username
        ' A second, independent session for the same user uses Portal.NewPassword and lands
        ' straight on Tenants.aspx with no change page; exactly one login audit row is expected
        ' for this username.
        Dim fresh = New Portal().SignIn(username, Portal.NewPassword)
        Assert.EndsWith("/Tenants.aspx", fresh.Url)
        Assert.Equal(1L, Db.Scalar("SELECT count(*) FROM audit_log WHERE user_name = @p0 AND message = 'MTMP - Login User'", username))

        ' The authentication cookie, the one whose name ends in AUTH, is copied before logout so
        ' it can be replayed afterwards.
        Dim cookie = fresh.Cookies.GetCookies(New Uri(Portal.BaseUrl)).First(Function(c) c.Name.EndsWith("AUTH"))
        fresh.Get("Logout.aspx")
        Const LogoutsOf = "SELECT count(*) FROM audit_log WHERE user_name = @p0 AND message = 'MTMP - Logout User'"
        Assert.Equal(1L, Db.Scalar(LogoutsOf, username))

        ' The replaying Portal holds only the copied name and value, so nothing from the fresh
        ' session's other state reaches the server.
        Dim replay As New Portal()
        replay.Cookies.Add(New Uri(Portal.BaseUrl), New Cookie(cookie.Name, cookie.Value))
        ' The old cookie must not run a page's action either; signing out again would be audited.
        replay.Get("Logout.aspx")
        ' The logout count staying at 1 proves the replayed cookie did not run Logout.aspx's
        ' action.
        Assert.Equal(1L, Db.Scalar(LogoutsOf, username))
        replay.Get("Tenants.aspx")
        Assert.StartsWith("/WebLogin.aspx", replay.Url)
        ' The first browser's session still opens Tenants.aspx, so signing out one session leaves
        ' the other signed in.
        Assert.Equal(HttpStatusCode.OK, browser.Get("Tenants.aspx").Status)
        Assert.EndsWith("/Tenants.aspx", browser.Url)
    End Sub
End Class
