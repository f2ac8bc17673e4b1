' Logs the user out: removes the stored session matching the forms cookie if one is present,
' audits the event, clears the forms ticket and the ASP.NET session, and then redirects to
' Default.aspx.
Imports System.Web
Imports System.Web.Security
Imports Intelledox.Controller

Public Class Logout
    Inherits BasePage

    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim authCookie As HttpCookie = HttpContext.Current.Request.Cookies(FormsAuthentication.FormsCookieName)
        If authCookie IsNot Nothing Then
            ' Remove the session that matches this cookie
            UserSessionController.Logout(authCookie.Value)
        End If

        AuditLogger.LogEvent("MTMP - Logout User", "")
        FormsAuthentication.SignOut()
        Session.Abandon()
        Response.Redirect("Default.aspx")
    End Sub

End Class
