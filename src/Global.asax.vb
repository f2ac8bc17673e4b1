Imports Intelledox.Common.Web
Imports Intelledox.Controller
Imports System.Web.Security
Imports Intelledox.QAWizard.Design
Imports CommonServiceLocator
Imports NLog
Imports Intelledox.Common
Imports Microsoft.Extensions.Configuration
Imports System.Configuration

Public Class Global_asax
    Inherits HttpApplication

    ''' <summary>
    ''' Builds the configuration root, registers it in the service module and publishes the locator
    ''' before binding the web container host, because ServerContainerHost is given that same
    ''' locator when it is constructed. The audit logger is set up last, once the locator is
    ''' available.
    ''' </summary>
    Sub Application_Start(ByVal sender As Object, ByVal e As EventArgs)
        ' IoC provider.

        Dim kernel As New ServiceModule
        Dim config = New Microsoft.Extensions.Configuration.ConfigurationBuilder()

        Dim cs = ConfigurationManager.ConnectionStrings("ConnectionString")

        ' When no "ConnectionString" entry exists, the configuration root is still built and
        ' bound, but it holds no DefaultConnection value.
        If Not cs Is Nothing Then
            ' The colon-separated key is the path Microsoft.Extensions.Configuration uses for the
            ' ConnectionStrings section, so a lookup of DefaultConnection there returns this
            ' provider-less string.
            config.AddInMemoryCollection(New Dictionary(Of String, String) From {
                  {"ConnectionStrings:DefaultConnection", Functions.GetProviderlessConnectionString(cs.ConnectionString)}
              })
        End If

        Dim configurationRoot = config.Build()

        kernel.BindSingleton(GetType(IConfigurationRoot), configurationRoot)
        Dim locator As BasicIocLocator = New BasicIocLocator(kernel)
        ' The provider lambda closes over one locator instance, so every ServiceLocator.Current
        ' call resolves from the same kernel.
        ServiceLocator.SetLocatorProvider(Function() locator)
        kernel.BindSingleton(GetType(Intelledox.Core.WebContainer.WebContainerHost), New ServerContainerHost("ManagementPortal", locator))

        AuditLogger.SetupLogger()

    End Sub

    Sub Application_BeginRequest(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Sub Application_AuthenticateRequest(ByVal sender As Object, ByVal e As EventArgs)

        ' Only requests that already carry an authenticated forms identity are checked against the
        ' session store.
        If Request.IsAuthenticated Then

            Dim authCookie As HttpCookie = HttpContext.Current.Request.Cookies(FormsAuthentication.FormsCookieName)

            If Not authCookie Is Nothing Then

                ' check whether user has been logged out as a result of a concurrent login by the same user
                If UserSessionController.SessionLoggedOut(authCookie.Value) Then
                    ' A session ended by a concurrent login of the same user gets a 401 status.
                    ' The principal is replaced by an identity with an empty name and no roles,
                    ' which GenericIdentity reports as not authenticated, so later handlers treat
                    ' the request as anonymous.
                    Response.StatusCode = 401
                    Context.User = New System.Security.Principal.GenericPrincipal(New System.Security.Principal.GenericIdentity(""), Nothing)
                End If

            End If
        End If

    End Sub

    Sub Application_Error(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    Sub Application_End(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

End Class
