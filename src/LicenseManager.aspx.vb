' Shows and edits the licensing of one business unit, whose GUID comes from the ID query string.
' On a first GET, Page_Load calls BindLicense, which fills labels with the tenancy key, holder,
' license type, expiry, user and project counts and a sorted module list. Saving updates the
' license holder if it changed and is unused elsewhere, optionally imports an uploaded license
' file, resets the unit's application and cache entries, logs an audit entry and redirects with
' Saved=1. Each handler relies on m_BusinessUnitGuid, which Page_Load sets before any click event
' runs.
Imports Intelledox.Controller
Imports Intelledox.Model
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.IO
Imports System.Net
Imports Microsoft.Security.Application

Public Class LicenseManager
    Inherits BasePage

    ''' <summary>
    ''' Parsed afresh from the query string on every request, postbacks included, because a page
    ''' instance lasts only one request.
    ''' </summary>
    Private m_BusinessUnitGuid As System.Guid

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        DirectCast(Master, SiteMaster).SetPageContext(PageContexts.Licensing, "")

        ' A missing ID makes the Guid constructor throw ArgumentNullException, and a malformed one
        ' throws FormatException, so the page fails before anything is shown.
        m_BusinessUnitGuid = New System.Guid(Request.QueryString("ID"))
        msg.Visible = False
        valLicenseHolder.ErrorMessage = String.Format(Resources.Strings.RequiredField, Resources.Strings.LicenseHolder)
        ' Tracker is read on every request because it drives both the trial message and the
        ' visibility of the extend-trial controls below.
        Dim tracker As Integer = Intelledox.Controller.BusinessUnitController.GetBusinessUnit(m_BusinessUnitGuid).Tracker

        If Not Page.IsPostBack Then
            If Request.QueryString("Saved") = "1" Then
                DisplayMessage(ManagementPortal.Resources.Strings.MsgSaved, False)
            End If
            If Request.QueryString("src") = "et" Then
                ' For example, tracker 0 gives 2, tracker 1 gives 1, and tracker 2 or more gives
                ' "no". IIf evaluates both branches and returns Object, which is converted to
                ' String here.
                Dim numberInUse As String = IIf(2 - tracker > 0, 2 - tracker, "no")
                DisplayMessage(String.Format(ManagementPortal.Resources.Strings.MsgExtendTrialSuccess, numberInUse), False)
            End If
            ' Binding only on the first GET keeps a postback from overwriting the holder text the
            ' user typed before btnSave_Click reads it.
            BindLicense()
        End If

        ' Runs on postbacks too, so once two extensions are recorded the trial controls stay
        ' hidden.
        If tracker >= 2 Then
            btnExtendTrial.Visible = False
            extendTrialDiv.Visible = False
        End If

        ' Import is offered only for provisioning visits; btnSave_Click carries Source into its
        ' redirect so the button survives a save.
        If Request.QueryString("Source") = "Provision" Then
            btnImport.Visible = True
            importDiv.Visible = True
        End If
    End Sub

    Private Sub BindLicense()
        Dim tenancyKey As String = Intelledox.Controller.LicenseController.GetTenancyKey(m_BusinessUnitGuid)
        ' The controller returns this literal as a marker; it is swapped for the localized text.
        If tenancyKey = "License Holder Empty" Then tenancyKey = Resources.Strings.LicenseHolderEmpty
        lblTenancyKey.Text = tenancyKey

        ' Encoded because the label renders raw text; this encoded value is also what
        ' btnSave_Click writes to the audit log.
        lblTenantNameText.Text = Encoder.HtmlEncode(Intelledox.Controller.BusinessUnitController.GetBusinessUnit(m_BusinessUnitGuid).Name)

        txtLicenseHolder.Text = GlobalOptionsController.GetLicenseHolder(m_BusinessUnitGuid, True)

        UpdateTenancyKeyExpiry()

        Dim license As Intelledox.Model.License = LicenseController.GetLicense(m_BusinessUnitGuid)

        ' Error states show a warning and leave the method at once, so counts, modules and the
        ' expiry suffix stay unfilled.
        Select Case license.Type
            Case LicenseType.Standard
                lblLicenseType.Text = ManagementPortal.Resources.Strings.Standard
            Case LicenseType.Transactional
                lblLicenseType.Text = ManagementPortal.Resources.Strings.Transactional
            Case LicenseType.Demo
                lblLicenseType.Text = ManagementPortal.Resources.Strings.Demo
            Case LicenseType.Test
                lblLicenseType.Text = ManagementPortal.Resources.Strings.Test
            Case LicenseType.Expired
                DisplayMessage(String.Format(ManagementPortal.Resources.Strings.LicenseExpiredOn, DateHelper.FormatLocalDate(license.ExpiryDateUtc)), True)
                Exit Sub
            Case LicenseType.TenancyKeyIncorrect
                DisplayMessage(ManagementPortal.Resources.Strings.TenancyKeyInvalid, True)
                Exit Sub
            Case LicenseType.LicenseInvalid
                DisplayMessage(ManagementPortal.Resources.Strings.LicenseInvalid, True)
                Exit Sub
            Case LicenseType.NewSiteOnly
                DisplayMessage(ManagementPortal.Resources.Strings.LicenseNewSiteOnly, True)
                Exit Sub
            Case Else
                lblLicenseType.Text = ManagementPortal.Resources.Strings.NoValidLicense
        End Select

        ' MaxValue minus two days marks a license with no expiry; any other date adds a suffix
        ' such as "Standard (Expires on …)".
        If license.ExpiryDateUtc <> DateTime.MaxValue.AddDays(-2) Then
            lblLicenseType.Text &= " (" & String.Format(ManagementPortal.Resources.Strings.ExpiresOn, DateHelper.FormatLocalDate(license.ExpiryDateUtc)) & ")"
        End If

        If license.HasUnlimitedUsers Then
            lblUserCount.Text = ManagementPortal.Resources.Strings.Unlimited
        Else
            lblUserCount.Text = String.Format(ManagementPortal.Resources.Strings.NumberInUse, license.NumUsersAllowed, UserController.GetUserCount(m_BusinessUnitGuid))
        End If

        If license.HasUnlimitedAppUsers Then
            lblMobileAppUserCount.Text = ManagementPortal.Resources.Strings.Unlimited
        Else
            lblMobileAppUserCount.Text = String.Format(ManagementPortal.Resources.Strings.NumberInUse, license.NumAppUsersAllowed, UserController.GetMobileAppUserCount(m_BusinessUnitGuid))
        End If

        Dim internalProjectCount As Integer
        Dim anonymousProjectCount As Integer
        ' The database is queried only when at least one project limit is finite; otherwise both
        ' counts stay 0 and are never shown.
        If Not license.HasUnlimitedAnonymousProjects OrElse Not license.HasUnlimitedInternalProjects Then
            LicenseController.GetInUseProjectLicenseCount(m_BusinessUnitGuid, internalProjectCount, anonymousProjectCount)
        End If

        If license.HasUnlimitedAnonymousProjects Then
            lblAnonymousProjectCount.Text = ManagementPortal.Resources.Strings.Unlimited
        Else
            lblAnonymousProjectCount.Text = String.Format(ManagementPortal.Resources.Strings.NumberInUse, license.NumAnonymousProjectsAllowed, anonymousProjectCount)
        End If

        If license.HasUnlimitedInternalProjects Then
            lblInternalProjectCount.Text = ManagementPortal.Resources.Strings.Unlimited
        Else
            lblInternalProjectCount.Text = String.Format(ManagementPortal.Resources.Strings.NumberInUse, license.NumInternalProjectsAllowed, internalProjectCount)
        End If

        ' Cleared first so the list holds exactly the current license's modules.
        lstUserModuleLicenses.Items.Clear()
        For Each moduleId As String In license.Modules
            lstUserModuleLicenses.Items.Add(New ListItem(ModuleIdToDisplayText(moduleId), moduleId))
        Next
        SortKeys()
    End Sub

    Protected Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim changed As String = String.Empty

        If Page.IsValid Then
            Dim oldLicenseHolderValue As String = GlobalOptionsController.GetLicenseHolder(m_BusinessUnitGuid, True)
            ' Trimmed input is compared with the stored value, so whitespace-only edits do not
            ' count as a change. A duplicate holder ends the save before any uploaded file is
            ' processed.
            If Not String.Equals(txtLicenseHolder.Text.Trim(), oldLicenseHolderValue) Then
                If LicenseController.IsLicenseHolderAlreadyUsed(m_BusinessUnitGuid, txtLicenseHolder.Text.Trim()) Then
                    DisplayMessage(Resources.Strings.LicenseHolderAlreadyUsed, True)
                    Exit Sub
                Else
                    GlobalOptionsController.UpdateLicenseHolder(txtLicenseHolder.Text.Trim(), m_BusinessUnitGuid)
                    changed = " | License Holder Name: " + txtLicenseHolder.Text.Trim() + " | Old License Holder Name: " + oldLicenseHolderValue
                End If
            End If

            Try
                ' The upload is decoded to text in memory by StreamReader, which uses UTF-8 unless
                ' a byte-order mark says otherwise, and the whole text goes to the controller.
                If fileUpload.HasFile Then

                    Using fileStream As MemoryStream = New MemoryStream(fileUpload.FileBytes)
                        Using sReader As StreamReader = New StreamReader(fileStream)
                            Dim license As Intelledox.Model.License = LicenseController.ImportLicenseFile(sReader.ReadToEnd(), m_BusinessUnitGuid)

                            ' Only invalid, wrong-tenancy and expired results reject the file;
                            ' every other type counts as a successful upload.
                            If license.Type = LicenseType.TenancyKeyIncorrect OrElse license.Type = LicenseType.LicenseInvalid Then
                                DisplayMessage(ManagementPortal.Resources.Strings.MsgLicenseFileInvalid, True)
                                Exit Sub
                            ElseIf license.Type = LicenseType.Expired Then
                                DisplayMessage(String.Format(ManagementPortal.Resources.Strings.LicenseExpiredOn, DateHelper.FormatLocalDate(license.ExpiryDateUtc), "d"), True)
                                Exit Sub
                            Else
                                changed = changed & " NEW LICENSE UPLOADED"
                            End If
                        End Using
                    End Using

                End If
            Catch ex As Exception
                ' Any exception during import, including decoding or parse errors, is reported as
                ' an invalid license file and stops the save.
                DisplayMessage(ManagementPortal.Resources.Strings.MsgLicenseFileInvalid, True)
                Exit Sub
            End Try

            ' Both entries are keyed by the unit's GUID and are reset whenever validation passes,
            ' even if nothing changed.
            Application("LicenseCheck" & m_BusinessUnitGuid.ToString()) = ""
            HttpContext.Current.Cache.Remove("License" & m_BusinessUnitGuid.ToString())

            ' An audit entry is written only when the holder changed or a new license was
            ' accepted.
            If Not String.IsNullOrEmpty(changed) Then
                AuditLogger.LogEvent("MTMP - Edit Licensing", "Business Unit Guid: " & m_BusinessUnitGuid.ToString() & " | Tenant Name: " & lblTenantNameText.Text & changed)
            End If

            ' Redirecting after the POST reloads the page as a GET, so BindLicense shows the new
            ' values and Saved=1 shows the confirmation.
            Response.Redirect($"LicenseManager.aspx?ID={WebUtility.UrlEncode(m_BusinessUnitGuid.ToString())}&Saved=1&Source=" & WebUtility.UrlEncode(Request.QueryString("Source")))
        End If
    End Sub

    ''' <summary>
    ''' Single message area shared by all paths; the warning flag selects the CSS class, and
    ''' InnerText HTML-encodes the message.
    ''' </summary>
    Private Sub DisplayMessage(ByVal message As String, ByVal warning As Boolean)
        msg.Visible = True
        If warning Then
            msg.Attributes.Item("class") = "warningmsg"
        Else
            msg.Attributes.Item("class") = "msg"
        End If
        msg.InnerText = message
    End Sub

    Protected Sub btnBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBack.Click
        ' Returns to the tenant edit page for the same unit.
        Response.Redirect(String.Format("TenantEdit.aspx?ID={0}", m_BusinessUnitGuid))
    End Sub

    ''' <summary>
    ''' Copies the items out, sorts them by display text and puts them back, because
    ''' ListItemCollection cannot sort itself.
    ''' </summary>
    Private Sub SortKeys()
        Dim sortedList As New List(Of ListItem)
        Dim comparison As New Comparison(Of ListItem)(AddressOf CompareListItems)
        For Each item As ListItem In lstUserModuleLicenses.Items
            sortedList.Add(item)
        Next

        sortedList.Sort(comparison)
        lstUserModuleLicenses.Items.Clear()
        lstUserModuleLicenses.Items.AddRange(sortedList.ToArray())
    End Sub

    Private Function CompareListItems(li1 As ListItem, li2 As ListItem) As Integer
        ' Orders by display text only with a culture-sensitive comparison; the module ID value
        ' plays no part.
        Return String.Compare(li1.Text, li2.Text)
    End Function

    Private Sub btnImport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnImport.Click
        ' Opens template import for this unit.
        Response.Redirect($"ImportTemplates.aspx?ID={m_BusinessUnitGuid}")
    End Sub

    Private Sub btnExtendTrial_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExtendTrial.Click
        ' Opens trial extension for this unit; the tracker shown on this page reflects how many
        ' extensions have been used.
        Response.Redirect($"ExtendTrial.aspx?ID={m_BusinessUnitGuid}")
    End Sub

    ''' <summary>
    ''' Maps known module IDs to localized names; an unknown ID is shown as its raw value, so new
    ''' modules still appear.
    ''' </summary>
    Private Function ModuleIdToDisplayText(id As String) As String
        Select Case id
            Case ModuleID.TIBCO
                Return Resources.Strings.TIBCO
            Case ModuleID.TRIM
                Return Resources.Strings.TRIM
            Case ModuleID.Workflow
                Return Resources.Strings.Workflow
            Case ModuleID.SharePoint
                Return Resources.Strings.SharePoint
            Case ModuleID.ContentLibrary
                Return Resources.Strings.ContentLibrary
            Case ModuleID.ContactManagerView
                Return Resources.Strings.Contacts
            Case ModuleID.Publish
                Return Resources.Strings.ImportProjectToTenant
            Case ModuleID.ProvisionTenant
                Return Resources.Strings.ProvisionTenant
            Case ModuleID.MPNS
                Return Resources.Strings.PushNotification
            Case ModuleID.Reporting
                Return Resources.Strings.Analytics
            Case ModuleID.TempUserSave
                Return Resources.Strings.TemporaryUserSave
            Case ModuleID.StandardSummaryTemplate
                Return Resources.Strings.FormSummaryQuestion
            Case ModuleID.SummaryProjectNode
                Return Resources.Strings.Summary
            Case ModuleID.PdfStitch
                Return Resources.Strings.PdfStitch
            Case ModuleID.RunActionButton
                Return Resources.Strings.RunActionButton
            Case Else
                Return id
        End Select
    End Function

    Private Sub btnGenTenancyKey_Click(sender As Object, e As EventArgs) Handles btnGenTenancyKey.Click

        ' The new key is shown at once. The page does not rebind, so the other labels keep their
        ' earlier values.
        lblTenancyKey.Text = LicenseController.NewTenancyKey(m_BusinessUnitGuid)

        ' Refreshing the expiry also recomputes whether the regenerate button stays visible.
        UpdateTenancyKeyExpiry()
    End Sub

    Private Sub UpdateTenancyKeyExpiry()
        ' A tenancy key lasts 14 days from its stored creation date.
        Dim tenancyKeyExpiry As DateTime = BusinessUnitController.GetBusinessUnit(m_BusinessUnitGuid).TenancyKeyDateUtc.AddDays(14)

        lblTenancyKeyExpiry.Text = "(" & String.Format(ManagementPortal.Resources.Strings.ExpiresOn, DateHelper.FormatLocalDate(tenancyKeyExpiry)) & ")"

        ' The button appears once the key is more than a day old. A key created today expires in
        ' 14 days, which is not under 13, so the button is hidden. One created two days ago
        ' expires in 12 days, so it is shown.
        If (tenancyKeyExpiry < DateTime.UtcNow.AddDays(13)) Then
            btnGenTenancyKey.Visible = True
        Else
            btnGenTenancyKey.Visible = False
        End If
    End Sub
End Class
