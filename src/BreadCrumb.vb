''' <summary>
''' Keeps a page trail as a singly linked chain of crumbs, each holding a page context, a URL and a
''' description, and renders the chain as HTML. InsertBreadCrumb is called on the head crumb. A root
''' context resets the head, a context already in the chain trims everything after it, and a new
''' context is appended at the tail. PathAsHTML then walks from the head and links every crumb
''' except the last.
''' </summary>
<Serializable>
Public Class BreadCrumb
    Private m_PageContext As PageContexts = PageContexts.NotSet
    Private m_URL As String
    Private m_Description As String
    Private m_NextBreadCrumb As BreadCrumb = Nothing

    Private ReadOnly Property Description() As String
        Get
            ' An empty description falls back to a resource string keyed by the enum member's
            ' name, and then to that name in square brackets; the result is stored for later
            ' reads.
            If m_Description.Length = 0 Then
                m_Description = Resources.Strings.ResourceManager.GetString([Enum].GetName(GetType(PageContexts), m_PageContext))
                If m_Description Is Nothing Then
                    m_Description = "[" & [Enum].GetName(GetType(PageContexts), m_PageContext) & "]"
                End If

                Return m_Description
            Else
                Return m_Description
            End If
        End Get
    End Property

    ''' <summary>
    ''' Example: on root→A→B, inserting A passes down to crumb A, which takes the new URL and text
    ''' and drops B; inserting C on root→A gives root→A→C.
    ''' </summary>
    Public Sub InsertBreadCrumb(ByVal pageContext As PageContexts, ByVal url As String, ByVal description As String)
        If IsRootPageContext(pageContext) Then
            m_PageContext = pageContext
            m_URL = url
            m_Description = description
            m_NextBreadCrumb = Nothing
        ElseIf pageContext = m_PageContext Then
            m_URL = url
            m_Description = description
            m_NextBreadCrumb = Nothing
        ElseIf Me.m_NextBreadCrumb IsNot Nothing Then
            Me.m_NextBreadCrumb.InsertBreadCrumb(pageContext, url, description)
        Else
            m_NextBreadCrumb = New BreadCrumb(pageContext, url, description)
        End If
    End Sub

    Public Function PathAsHTML() As String
        If m_NextBreadCrumb Is Nothing Then
            Return Description
        End If

        PathAsHTML = "<a href='" & m_URL & "'>" & Description & "</a>"
        PathAsHTML &= " > " & Me.m_NextBreadCrumb.PathAsHTML()
    End Function

    Public Shared Function IsRootPageContext(ByVal pageContext As PageContexts) As Boolean
        Select Case pageContext
            Case PageContexts.TenantProvision, PageContexts.TenantsManagement
                Return True
            Case Else
                Return False
        End Select

    End Function

    Public Sub New(ByVal pageContext As PageContexts, ByVal url As String, ByVal description As String)
        m_PageContext = pageContext
        m_URL = url
        m_Description = description
    End Sub

End Class
