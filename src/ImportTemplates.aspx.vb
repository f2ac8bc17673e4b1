' Copies sample projects from the default tenant into the business unit named by the ID query
' string. On first load a list box is filled with default published projects, each value packing
' the content GUID and project group GUID as "content:group", and existing projects are shown in a
' grid. Import finds or creates a "Sample Projects" folder mapped to a system group, checks
' project licences for the number selected, then exports, imports, republishes and audits each
' project. It finishes by redirecting back with Saved=1 so a confirmation appears.
Imports System.Web
Imports System.Web.UI.WebControls

Public Class ImportTemplates
    Inherits BasePage

    Private m_BusinessUnitGuid As Guid

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        CType(Master, SiteMaster).SetPageContext(PageContexts.ImportTemplates, "")
        msg.Visible = False
        ' Parsed on every request so the button handlers can use it; a missing or malformed ID
        ' throws.
        m_BusinessUnitGuid = New Guid(Request.QueryString("ID"))

        If Not Page.IsPostBack Then
            BindProjects()
            lstSampleProjects.Style.Add("min-width", "400px")
            SetListBoxHeight()

            ' The encoded name stays in the label and is reused as the tenant name in every audit
            ' entry below.
            lblTenantNameText.Text = Microsoft.Security.Application.Encoder.HtmlEncode(Intelledox.Controller.BusinessUnitController.GetBusinessUnit(m_BusinessUnitGuid).Name)
            Form.DefaultButton = btnImport.UniqueID
            If Request.QueryString("Saved") = "1" Then
                DisplayMessage(Resources.Strings.MsgImported, False)
            End If
        End If
    End Sub

    Protected Sub btnImport_Click(sender As Object, e As EventArgs) Handles btnImport.Click
        Dim selectedProjects As New Intelledox.Model.ProjectGroupCollection
        Dim count = 0
        For Each item As ListItem In lstSampleProjects.Items
            If item.Selected Then
                ' The value comes from BindProjects, so parts(0) is the content GUID and parts(1)
                ' the project group GUID.
                Dim parts = item.Value.Split(":"c)
                Dim project As New Intelledox.Model.ProjectGroup
                project.Name = item.Text
                project.ContentGuid = New Guid(parts(0))
                project.ProjectGroupGuid = New Guid(parts(1))
                selectedProjects.Add(project)
                count += 1
            End If
        Next

        ' The count is also passed to the licence check as the number of projects being added.
        If count = 0 Then
            DisplayMessage(Resources.Strings.MsgMinimumTemplateSelection, True)
            Return
        End If

        Dim requiresFolder = True
        Dim folder As New Intelledox.Model.Folder
        Dim folders = Intelledox.Controller.FolderController.GetFolders(m_BusinessUnitGuid)

        For Each item In folders
            ' The name match ignores case, so an existing "sample projects" folder is reused; only
            ' its GUID and name are copied, which is all that later steps read.
            If String.Equals(item.Name, "Sample Projects", StringComparison.OrdinalIgnoreCase) Then
                folder.FolderGuid = item.FolderGuid
                folder.Name = item.Name
                requiresFolder = False
                Exit For
            End If
        Next

        If requiresFolder Then
            Dim projectGroupGuid As New Guid
            Dim groupName As String = ""
            ' This picks the first system group other than Mobile App Users; if none matches, the
            ' GUID stays Guid.Empty and the name stays empty, and the mapping below is still
            ' written with them.
            For Each item In Intelledox.Controller.GroupController.GetGroups(m_BusinessUnitGuid)
                If item.IsSystemGroup AndAlso item.Name.ToUpper() <> "MOBILE APP USERS" Then
                    projectGroupGuid = item.GroupGuid
                    groupName = item.Name
                    Exit For
                End If
            Next

            ' The folder and its group mapping are saved before the licence check, so a failed
            ' check leaves the folder behind, and the next import finds it through the lookup
            ' above.
            folder.FolderGuid = Guid.NewGuid()
            folder.BusinessUnitGuid = m_BusinessUnitGuid
            folder.Name = "Sample Projects"
            Intelledox.Controller.FolderController.Update(folder)

            AuditLogger.LogEvent("MTMP - Create Folder (Import Templates)", "Business Unit Guid: " & m_BusinessUnitGuid.ToString & " | Tenant Name: " & lblTenantNameText.Text & " | Folder Guid: " & folder.FolderGuid.ToString & " | Folder Name: " & folder.Name)

            Dim groupMap As New Intelledox.Model.FolderGroup() With {
                .GroupGuid = projectGroupGuid,
                .FolderGuid = folder.FolderGuid
            }
            Intelledox.Controller.FolderGroupController.Update(groupMap)

            AuditLogger.LogEvent("MTMP - Create Folder Group Mapping (Import Templates)", "Business Unit Guid: " & m_BusinessUnitGuid.ToString & " | Tenant Name: " & lblTenantNameText.Text & " | Folder Guid: " & folder.FolderGuid.ToString & " | Folder Name: " & folder.Name & " | Group Guid: " & projectGroupGuid.ToString & " | Group Name: " & groupName)
        End If

        Dim errorCode As Intelledox.Model.LicenseCheckError = 0
        ' Error codes other than the three handled leave the message empty, so an empty warning is
        ' shown.
        If Not Intelledox.Controller.LicenseController.CheckForProjectLicense(m_BusinessUnitGuid, folder.FolderGuid, Guid.Empty, True, count, errorCode) Then
            Dim message As String = String.Empty
            Select Case errorCode
                Case Intelledox.Model.LicenseCheckError.AccountExpired
                    message = Resources.Strings.MsgPublishFailedLicenseExpired
                Case Intelledox.Model.LicenseCheckError.AnonymousLimitExceeded
                    message = Resources.Strings.MsgAnonymousProjectLicensesExceedsLimit
                Case Intelledox.Model.LicenseCheckError.InternalLimitExceeded
                    message = Resources.Strings.MsgInternalProjectLicensesExceedsLimit
            End Select

            DisplayMessage(message, True)
            Return
        End If

        ' This falls back to a random GUID when the tenant has no admin users; otherwise the first
        ' admin user is passed to the import.
        Dim adminUserGuid As Guid = Guid.NewGuid()
        For Each adminUser In TenantController.GetAdminUsers(m_BusinessUnitGuid)
            adminUserGuid = adminUser.UserGuid
            Exit For
        Next

        ' Projects are exported from the default tenant with its TenantKey and imported with the
        ' current unit's TenantKey.
        Dim defaultTenantGuid = Intelledox.Controller.GlobalOptionsController.GetDefaultTenant(True)
        Dim defaultUnit = Intelledox.Controller.BusinessUnitController.GetBusinessUnit(defaultTenantGuid)
        Dim currentUnit = Intelledox.Controller.BusinessUnitController.GetBusinessUnit(m_BusinessUnitGuid)

        ' These are captured once outside the loop; the import callback closes over them for every
        ' audit entry it writes.
        Dim ipAddress = HttpContext.Current.Request.ServerVariables("REMOTE_ADDR")
        Dim currentUserGuid = New Guid(HttpContext.Current.User.Identity.Name)
        Dim currentUsername = LoginController.FindUserByUserGuid(currentUserGuid).Username

        ' Import all projects
        For Each project In selectedProjects
            Dim fsDefault As New System.IO.MemoryStream()
            Dim fsNew As New System.IO.MemoryStream()
            Dim newProjectGuid = Guid.NewGuid()

            Intelledox.Controller.ProjectController.ExportProjectToStream(defaultUnit.BusinessUnitGuid, project.ContentGuid, "0", defaultUnit.TenantKey, fsDefault)

            ' Export leaves the position at the end, so it is rewound before copying. Names are
            ' read from the copy, leaving fsDefault whole for ToArray.
            fsDefault.Position = 0
            fsDefault.CopyTo(fsNew)
            Dim projectDetails = Intelledox.Controller.ProjectController.GetProjectNames(fsNew)

            ' Every project in the exported package gets a fresh destination GUID. The one whose
            ' source matches the selected content GUID becomes newProjectGuid for the steps below;
            ' if none matches, the random GUID from the start of the loop is kept.
            For Each projectDetail In projectDetails
                Dim projectDestinationGuid = Guid.NewGuid()
                projectDetail.DestinationProjectGuid = projectDestinationGuid
                If projectDetail.SourceProjectGuid.Equals(project.ContentGuid) Then
                    newProjectGuid = projectDestinationGuid
                End If
            Next

            Intelledox.Controller.ProjectController.ImportProjectDefinitions(m_BusinessUnitGuid, projectDetails, fsDefault.ToArray(), True, adminUserGuid, Sub(p) AuditLogger.LogAdhocEvent(ipAddress, currentUserGuid, currentUsername, "MTMP - " & p.Message, "Business Unit Guid: " & m_BusinessUnitGuid.ToString & " | Tenant Name: " & lblTenantNameText.Text & " | " & p.ExtraDetails), currentUnit.TenantKey, "", Nothing, False, Resources.Strings.ImportedVersion)
            fsDefault.Close()

            ' The imported definition is read back and saved again, together with its translation,
            ' under the current tenant's key.
            Dim projectDefinition = Intelledox.Controller.ProjectController.GetProjectDefinition(newProjectGuid, currentUnit.TenantKey)
            Intelledox.Controller.ProjectController.UpdateProjectDefinition(newProjectGuid, projectDefinition, currentUnit.TenantKey)
            Intelledox.Controller.ProjectController.UpdateProjectTranslation(newProjectGuid, projectDefinition)

            ' The default tenant's project group is loaded and pointed at the new project and
            ' folder. Both its group and content GUIDs become newProjectGuid, so Update writes a
            ' new group instead of changing the source.
            Dim projectGroup = Intelledox.Controller.ProjectGroupController.GetProjectGroup(project.ProjectGroupGuid, True, Nothing)
            projectGroup.ProjectGroupGuid = newProjectGuid
            projectGroup.FolderGuid = folder.FolderGuid
            projectGroup.ContentGuid = newProjectGuid
            Intelledox.Controller.ProjectGroupController.Update(projectGroup)

            ' Replicate group outputs
            TenantController.CopyGroupOutputs(project.ProjectGroupGuid, newProjectGuid)

            AuditLogger.LogEvent("MTMP - Publish project to folder (Import Project)", "Business Unit Guid: " & m_BusinessUnitGuid.ToString & " | Tenant Name: " & lblTenantNameText.Text & " | Project Guid: " & projectGroup.ContentGuid.ToString & " | Project Name: " & projectGroup.Name & " | Published Folder Guid: " & folder.FolderGuid.ToString & " | Published Folder Name: " & folder.Name & " | Project Group Guid: " & projectGroup.ProjectGroupGuid.ToString)
        Next

        ' Redirecting instead of rendering drops the posted form, and Saved=1 makes Page_Load show
        ' the imported message.
        Response.Redirect(String.Format("ImportTemplates.aspx?ID={0}&Saved=1", m_BusinessUnitGuid))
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

    Private Sub btnBack_Click(sender As Object, e As EventArgs) Handles btnBack.Click
        Response.Redirect(String.Format("TenantEdit.aspx?ID={0}", m_BusinessUnitGuid))
    End Sub

    Private Sub SetListBoxHeight()
        ' The list is at least 14 rows tall and otherwise grows to fit every item: 5 items give 14
        ' rows, 20 items give 20.
        If lstSampleProjects.Items.Count < 14 Then
            lstSampleProjects.Rows = 14
        Else
            lstSampleProjects.Rows = lstSampleProjects.Items.Count
        End If
    End Sub

    Private Sub BindProjects()
        For Each item In TenantController.GetDefaultPublishedProjectList(m_BusinessUnitGuid)
            Dim newItem As New ListItem(item.Name, item.ContentGuid.ToString() & ":" & item.ProjectGroupGuid.ToString())
            lstSampleProjects.Items.Add(newItem)
        Next

        grdExistingProjects.DataSource = TenantController.GetExistingProjectListByBu(m_BusinessUnitGuid)
        grdExistingProjects.DataBind()
        ' Visibility is only ever set to True here; with no rows the grid keeps the visibility it
        ' has in its markup.
        If grdExistingProjects.Rows.Count > 0 Then
            grdExistingProjects.Visible = True
        End If
    End Sub

End Class
