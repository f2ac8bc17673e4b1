Imports Xunit

Public Class SiteTests
    <Fact>
    Public Sub RootEndsOnSignInPageWithItsTexts()
        ' Following redirects from the site root must end on the sign-in page, with both field
        ' labels and a button whose value is Login.
        Dim browser = New Portal().Get("/")
        Assert.StartsWith("/WebLogin.aspx", browser.Url)
        Assert.Contains("Username", browser.Text)
        Assert.Contains("Password", browser.Text)
        Assert.Contains("value=""Login""", browser.Html)
    End Sub
End Class
