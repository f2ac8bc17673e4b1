Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls
Imports System.Reflection
Imports NLog

Public Class SiteMaster
    Inherits System.Web.UI.MasterPage

    ''' <summary>
    ''' A page that never calls SetPageContext keeps NotSet and relies on the session selection.
    ''' </summary>
    Private m_PageContext As PageContexts = PageContexts.NotSet
    Private m_PageContextDescription As String = ""

    Protected Sub Content_Init(sender As Object, e As EventArgs) Handles Content.Init
        ' Cached in application state after the first read; concurrent first requests just store
        ' the same file version.
        Dim version As String = CStr(Application("Version"))
        If String.IsNullOrEmpty(version) Then
            version = System.Diagnostics.FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly().Location).FileVersion
            Application("Version") = version
        End If

        litVersionNumber.Text = Resources.Strings.Version & ": " & version
    End Sub

    Public Sub SetPageContext(ByVal pageContext As PageContexts, Optional description As String = "")
        'Store page info - the actual updating of
        'breadcrumbs/menu selection is done when the page has loaded
        'This way we can ensure the controls have been added and
        'SelectMenuItem is not called before each master page has 
        'finished loading
        m_PageContext = pageContext
        m_PageContextDescription = description
        Session("PageContext") = pageContext
    End Sub

    ''' <summary>
    ''' The content page's Load runs before this one, so SetPageContext has already stored the
    ''' context.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        LogoutMenu.Attributes.Add("onclick", "document.location='Logout.aspx'")

        'Add the rest of the menu
        'We don't want to add the menu in SetPageContext as the top level pages will call SetPageContext
        'first to verify that the user has access before loading the requested page
        'So doing this, where a page call SetPageContext but then redirects instead of loading, we do not
        'end up with a half-formed menu
        SelectMenuItem(m_PageContext)

        'Finally update breadcrumbs
        UpdateBreadCrumbs(m_PageContext, m_PageContextDescription)
    End Sub

    ''' <summary>
    ''' Only TenantProvision and TenantsManagement highlight an item and update the session; other
    ''' contexts leave the stored selection untouched. A failed TryParse writes the enum default
    ''' into newPageContext, hence the explicit reset to NotSet.
    ''' </summary>
    Private Sub SelectMenuItem(ByVal pageContext As PageContexts)
        'This function detects the new page context and highlights the 
        'menu entry for that context. A session variable holds the 
        'full page context to enable detection of the menu entry if a page 
        'in a child context is loaded, such as at the beginning of the wizard

        Dim newPageContext As PageContexts = PageContexts.NotSet
        Dim selectedItem As HtmlGenericControl = Nothing

        'First check if we have loaded a root page context, if so, we use it directly
        If BreadCrumb.IsRootPageContext(pageContext) Then
            newPageContext = pageContext
        End If

        'If the page is a child page or a page without a page context set, we check for the session page context        
        If newPageContext = PageContexts.NotSet AndAlso Not [Enum].TryParse(CStr(Session("SelectedPageContext")), newPageContext) Then
            'If we have no root pageContext and we can't get the sessionPageContext
            'then we should definitely not select the menu item!
            'In most cases, this is because we are navigating to a page using breadcrumbs
            newPageContext = PageContexts.NotSet
        End If

        'Now select the menu item
        Select Case newPageContext
            Case PageContexts.TenantProvision
                selectedItem = ProvisionMenu
            Case PageContexts.TenantsManagement
                selectedItem = ManagementMenu
        End Select

        If selectedItem IsNot Nothing Then
            selectedItem.Attributes("class") = "selectedmenuitem"
            ' Stored as the enum; CStr turns it back into text that Enum.TryParse accepts.
            Session("SelectedPageContext") = newPageContext
        End If

    End Sub

    Private Sub UpdateBreadCrumbs(ByVal pageContext As PageContexts, ByVal pageContextDescription As String)
        Dim breadCrumb As BreadCrumb

        ' The first page in a session starts the trail; later pages are inserted into the stored
        ' one.
        If Session("BreadCrumbs") Is Nothing Then
            breadCrumb = New BreadCrumb(pageContext, Request.RawUrl, pageContextDescription)
            Session("BreadCrumbs") = breadCrumb
        Else
            breadCrumb = DirectCast(Session("BreadCrumbs"), BreadCrumb)
            breadCrumb.InsertBreadCrumb(pageContext, Request.RawUrl, pageContextDescription)
        End If

        ' InnerHtml is written without encoding, so PathAsHTML output goes out as markup.
        BreadCrumbs.InnerHtml = breadCrumb.PathAsHTML()
    End Sub


End Class
