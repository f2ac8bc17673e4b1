' Adapts the web container host to the management portal by answering container queries from the
' current request and from fixed settings. The constructor stores the application name, which is
' then reported in the container details. The current area comes from the page context held in
' session state, so building details needs a live HTTP request with a session. Identity comes from
' the current claims principal. Language, client certificate and connection lookups return fixed
' answers.
Imports Intelledox.Core.WebContainer
Imports Intelledox.Web
Imports System.Security.Principal
Imports System.Security.Claims
Imports System.Web
Imports Intelledox.Core
Imports Intelledox.Controller

Public Class ServerContainerHost
    Inherits WebContainerHost

    Private _appName As String

    Public Sub New(applicationName As String, serviceLocator As IServiceLocator)
        MyBase.New(serviceLocator)
        _appName = applicationName
    End Sub

    Public Overrides Function GetContainerDetails() As ContainerDetails
        Dim result As New ContainerDetails
        result.CurrentApplication = _appName
        ' For example, a session value of EditTenant gives the area "edittenant".
        result.CurrentArea = CurrentPageContext.ToString.ToLower()
        result.WebBase = FrameworkConfiguration.Current.WebServer.BaseUrl
        ' Resolving against the base URL replaces its last path segment unless the base ends with
        ' a slash.
        result.AnonymousURL = New Uri(New Uri(result.WebBase), "request.aspx").ToString()

        Return result
    End Function

    Public Overrides ReadOnly Property CurrentIdentity As IIdentity
        Get
            Dim result As IIdentity = Nothing
            Dim principal As ClaimsPrincipal = ClaimsPrincipal.Current
            ' An unauthenticated principal yields Nothing rather than an anonymous identity.
            If (principal IsNot Nothing AndAlso principal.Identity.IsAuthenticated) Then
                result = principal.Identity
            End If
            Return result
        End Get
    End Property

    Public Overrides ReadOnly Property LanguageId As Integer
        Get
            Return 1033
        End Get
    End Property

    Public ReadOnly Property CurrentPageContext As ManagementPortal.PageContexts
        Get
            ' This needs HttpContext.Current and its Session to exist, so it only works during a
            ' request with session state.
            Return DirectCast(HttpContext.Current.Session("PageContext"), ManagementPortal.PageContexts)
        End Get
    End Property

    Public Overrides Function GetClientCertificate() As Infiniti.ClientCertificate
        Return Nothing
    End Function

    Public Overrides Function GetConnectionByName(name As String) As System.Configuration.ConnectionStringSettings
        ' The name argument is not used; every lookup returns the ServerDatabase connection
        ' string.
        Return System.Configuration.ConfigurationManager.ConnectionStrings("ServerDatabase")
    End Function
End Class
