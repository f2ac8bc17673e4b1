Imports System.Text
Imports System.Text.RegularExpressions
Imports Xunit

Public Class GlobalOptionTests
    ''' <summary>
    ''' Image bytes decoded once and shared by every test. InitialLogoIsCheckedByContent expects the
    ''' content check to accept them, and the extension tests pair them with names that are refused
    ''' anyway.
    ''' </summary>
    Private Shared ReadOnly Png As Byte() = Convert.FromBase64String("iVBORw0KGgoAAAANSUhEUgAAAAEAAAABCAYAAAAfFcSJAAAADUlEQVR42mNk+M9QDwADhgGAWjR9awAAAABJRU5ErkJggg==")

    ''' <summary>
    ''' Loads the page fresh before each post, so the form and its hidden fields come from a clean
    ''' GET. With a null name no file part is added, but files is still non-null, so Post still
    ''' sends multipart.
    ''' </summary>
    Private Shared Function Upload(browser As Portal, button As String, control As String, name As String, content As Byte()) As Portal
        browser.Get("GlobalOption.aspx")
        Dim files As New Dictionary(Of String, (Name As String, Content As Byte()))
        If name IsNot Nothing Then files(control) = (name, content)
        Return browser.Post(button, files:=files)
    End Function

    ''' <summary>The validator shows its message (a valid one renders hidden or not at all).</summary>
    Private Shared Function Refused(browser As Portal, validator As String) As Boolean
        ' Finds the validator's span by its id and exact message. The result is empty when the
        ' validator does not render at all, which counts as not refused.
        Dim span = Regex.Match(browser.Html, "<span[^>]*id=""" & validator & """[^>]*>Invalid image uploaded</span>").Value
        ' A rendered span still counts as passed when its markup carries a hidden attribute or a
        ' display:none style.
        Return span <> "" AndAlso Not span.Contains("hidden") AndAlso Not span.Contains("display:none")
    End Function

    <Fact>
    Public Sub LogoNamesAreCheckedByExtension()
        Dim browser = Portal.SignedIn()
        ' Upper-case extension with text content passes, so the logo check goes by the file name,
        ' case-insensitively, and not by content.
        Assert.False(Refused(Upload(browser, "btnUploadLogo", "fuLogo", "LOGO.PNG", Encoding.UTF8.GetBytes("not an image")), "cvLogo"))
        Assert.True(Refused(Upload(browser, "btnUploadLogo", "fuLogo", "logo.EXE", Png), "cvLogo"))
        Assert.True(Refused(Upload(browser, "btnUploadSignOn", "fuSignOn", "readme", Png), "cvSignOn"))
        ' Posting with no file at all is not refused for the website image.
        Assert.False(Refused(Upload(browser, "btnUploadWebsite", "fuWebsite", Nothing, Nothing), "cvWebsite"))
    End Sub

    <Fact>
    Public Sub InitialLogoIsCheckedByContent()
        Dim browser = Portal.SignedIn()
        ' Here the content decides: the same valid name passes with image bytes and is refused
        ' with text bytes.
        Assert.False(Refused(Upload(browser, "btnUploadInitialLogo", "fuInitialLogo", "initial.png", Png), "cvInitialLogo"))
        Assert.True(Refused(Upload(browser, "btnUploadInitialLogo", "fuInitialLogo", "initial.png", Encoding.UTF8.GetBytes("plain text")), "cvInitialLogo"))
        ' Unlike the logo, the initial logo is refused when no file is sent.
        Assert.True(Refused(Upload(browser, "btnUploadInitialLogo", "fuInitialLogo", Nothing, Nothing), "cvInitialLogo"))
    End Sub
End Class
