' Extends a business unit's trial licences and then returns the user to the licence manager.
' Page_Load reads the unit GUID from the ID query string on every request so both button handlers
' can use it. On first load it blocks submission once the unit's tracker reaches 2, and each
' submit raises that tracker by one.
Imports System.Web.UI.WebControls

Public Class ExtendTrial
    Inherits BasePage

    ' Read the Business Unit GUID from the query string
    Private m_BusinessUnitGuid As Guid

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        CType(Master, SiteMaster).SetPageContext(PageContexts.ExtendTrial, "")

        ' Parsed on every request, postbacks included; a missing or malformed ID throws here.
        m_BusinessUnitGuid = New Guid(Request.QueryString("ID"))
        msg.Visible = False
        valPerformedBy.ErrorMessage = String.Format(Resources.Strings.RequiredField, Resources.Strings.PerformedBy)
        valReason.ErrorMessage = String.Format(Resources.Strings.RequiredField, Resources.Strings.Reason)

        If Not Page.IsPostBack Then
            ' Checked only on first load; two successful submissions, each incrementing the
            ' tracker, are enough to block further extensions.
            If Intelledox.Controller.BusinessUnitController.GetBusinessUnit(m_BusinessUnitGuid).Tracker >= 2 Then
                btnSubmit.Enabled = False
                DisplayMessage(Resources.Strings.MsgCannotExtendTrial, True)
            End If
        End If
    End Sub

    Protected Sub btnSubmit_Click(sender As Object, e As EventArgs) Handles btnSubmit.Click

        Dim license = Intelledox.Controller.LicenseController.GetLicense(m_BusinessUnitGuid)

        Dim startDate = DateTime.UtcNow
        ' The new trial starts at the later of now and the current expiry: a licence expiring in
        ' ten days is extended from that date, while an already expired one is extended from now.
        If startDate < license.ExpiryDateUtc Then
            startDate = license.ExpiryDateUtc
        End If

        TenantController.AddTrialLicenses(m_BusinessUnitGuid, startDate)
        Intelledox.Controller.BusinessUnitController.IncrementTracker(m_BusinessUnitGuid)

        AuditLogger.LogEvent("MTMP - Extend Trial Licences", "Business Unit Guid: " & m_BusinessUnitGuid.ToString & " | Performed By: " & txtPerformedBy.Text & " | Reason: " & txtReason.Text)

        Response.Redirect(String.Format("LicenseManager.aspx?ID={0}&src=et", m_BusinessUnitGuid))
    End Sub

    Protected Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Response.Redirect(String.Format("LicenseManager.aspx?ID={0}", m_BusinessUnitGuid))
    End Sub

    Private Sub DisplayMessage(ByVal message As String, ByVal warning As Boolean)
        msg.Visible = True
        If warning Then
            msg.Attributes.Item("class") = "warningmsg"
        Else
            msg.Attributes.Item("class") = "msg"
        End If
        msg.InnerText = message
    End Sub

End Class
