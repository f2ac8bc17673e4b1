' Stand-in for the platform's hosting pieces that the portal imports: common functions, the IoC
' kernel and locator, the web container host of the form runtime, configuration, encryption,
' the HTML encoder and the platform's resource texts. Not the platform itself.
Imports System.Configuration
Imports System.Security.Cryptography
Imports System.Security.Principal
Imports System.Text
Imports CommonServiceLocator

Namespace Intelledox.Common

    Public NotInheritable Class Functions
        Private Sub New()
        End Sub

        ''' <summary>The connection string without its Provider entry.</summary>
        Public Shared Function GetProviderlessConnectionString(connectionString As String) As String
            Dim builder As New Data.Common.DbConnectionStringBuilder()
            builder.ConnectionString = connectionString
            builder.Remove("Provider")
            Return builder.ConnectionString
        End Function

        ''' <summary>The file name's extension with its dot; empty when it has none.</summary>
        Public Shared Function SafeGetExtension(fileName As String) As String
            If String.IsNullOrEmpty(fileName) Then Return ""
            Dim dot = fileName.LastIndexOf("."c)
            If dot < 0 OrElse fileName.IndexOfAny({"/"c, "\"c}, dot) >= 0 Then Return ""
            Return fileName.Substring(dot)
        End Function

        Public Shared Function IsValidEmailAddress(address As String) As Boolean
            Return Not String.IsNullOrEmpty(address) AndAlso
                Text.RegularExpressions.Regex.IsMatch(address.Trim(), "^[^@\s;,]+@[^@\s;,]+\.[^@\s;,.]+$")
        End Function
    End Class

End Namespace

Namespace Intelledox.Core

    ''' <summary>The platform's own locator type; the portal's locator answers both.</summary>
    Public Interface IServiceLocator
        Inherits CommonServiceLocator.IServiceLocator
    End Interface

    Public Class WebServerConfiguration
        Public Property BaseUrl As String
    End Class

    Public Class FrameworkConfiguration
        Public Property WebServer As New WebServerConfiguration

        ''' <summary>Read from the appSettings of the site's configuration.</summary>
        Public Shared ReadOnly Property Current As FrameworkConfiguration
            Get
                Dim result As New FrameworkConfiguration
                result.WebServer.BaseUrl = ConfigurationManager.AppSettings("BaseUrl")
                Return result
            End Get
        End Property
    End Class

End Namespace

Namespace Intelledox.Core.WebContainer

    Public Class ContainerDetails
        Public Property CurrentApplication As String
        Public Property CurrentArea As String
        Public Property WebBase As String
        Public Property AnonymousURL As String
    End Class

    ''' <summary>What the form runtime asks of the site that hosts it.</summary>
    Public MustInherit Class WebContainerHost
        Protected ReadOnly Property ServiceLocator As Intelledox.Core.IServiceLocator

        Protected Sub New(serviceLocator As Intelledox.Core.IServiceLocator)
            Me.ServiceLocator = serviceLocator
        End Sub

        Public MustOverride Function GetContainerDetails() As ContainerDetails
        Public MustOverride ReadOnly Property CurrentIdentity As IIdentity
        Public MustOverride ReadOnly Property LanguageId As Integer
        Public MustOverride Function GetClientCertificate() As Infiniti.ClientCertificate
        Public MustOverride Function GetConnectionByName(name As String) As ConnectionStringSettings
    End Class

End Namespace

Namespace Intelledox.QAWizard.Design

    ''' <summary>The IoC kernel: one instance bound to each service type.</summary>
    Public Class ServiceModule
        Private ReadOnly m_Bindings As New Dictionary(Of Type, Object)

        Public Sub BindSingleton(serviceType As Type, instance As Object)
            SyncLock m_Bindings
                m_Bindings(serviceType) = instance
            End SyncLock
        End Sub

        Public Function Resolve(serviceType As Type) As Object
            SyncLock m_Bindings
                Dim instance As Object = Nothing
                If m_Bindings.TryGetValue(serviceType, instance) Then Return instance
            End SyncLock
            Throw New ActivationException("No binding for " & serviceType.FullName)
        End Function

        Public Function ResolveAll(serviceType As Type) As IEnumerable(Of Object)
            SyncLock m_Bindings
                Return m_Bindings.Where(Function(b) serviceType.IsAssignableFrom(b.Key)).Select(Function(b) b.Value).ToList()
            End SyncLock
        End Function
    End Class

    ''' <summary>A service locator over the kernel.</summary>
    Public Class BasicIocLocator
        Inherits ServiceLocatorImplBase
        Implements Intelledox.Core.IServiceLocator

        Private ReadOnly m_Kernel As ServiceModule

        Public Sub New(kernel As ServiceModule)
            m_Kernel = kernel
        End Sub

        Protected Overrides Function DoGetInstance(serviceType As Type, key As String) As Object
            Return m_Kernel.Resolve(serviceType)
        End Function

        Protected Overrides Function DoGetAllInstances(serviceType As Type) As IEnumerable(Of Object)
            Return m_Kernel.ResolveAll(serviceType)
        End Function
    End Class

End Namespace

Namespace Infiniti

    ''' <summary>A client certificate presented to the site; the portal presents none.</summary>
    Public Class ClientCertificate
        Public Property Thumbprint As String
    End Class

End Namespace

Namespace Infiniti.Encryption

    Public NotInheritable Class Security
        Private Sub New()
        End Sub

        ''' <summary>AES with the key derived from the EncryptionKey setting; IV first, base64.</summary>
        Public Shared Function AppEncrypt(plainText As String) As String
            Using aes As Aes = Aes.Create()
                aes.Key = Key()
                aes.GenerateIV()
                Using encryptor = aes.CreateEncryptor()
                    Dim data = Encoding.UTF8.GetBytes(plainText)
                    Dim cipher = encryptor.TransformFinalBlock(data, 0, data.Length)
                    Return Convert.ToBase64String(aes.IV.Concat(cipher).ToArray())
                End Using
            End Using
        End Function

        Private Shared Function Key() As Byte()
            Using sha = SHA256.Create()
                Return sha.ComputeHash(Encoding.UTF8.GetBytes(ConfigurationManager.AppSettings("EncryptionKey")))
            End Using
        End Function
    End Class

End Namespace

Namespace Microsoft.Security.Application

    Public NotInheritable Class Encoder
        Private Sub New()
        End Sub

        Public Shared Function HtmlEncode(input As String) As String
            ' Mono's System.Web has no AntiXssEncoder; its HttpUtility encodes the same characters.
            Return System.Web.HttpUtility.HtmlEncode(input)
        End Function
    End Class

End Namespace

Namespace Intelledox.ViewModel.Core.Resources

    ''' <summary>The platform's resource texts that the portal shows.</summary>
    Public NotInheritable Class Strings
        Private Sub New()
        End Sub

        Public Shared ReadOnly Property SkinSettings As String = "Skin Settings"
        Public Shared ReadOnly Property DefaultBrowserTabName As String = "Forms"
        Public Shared ReadOnly Property MsgDeletedImage As String = "The image has been deleted."
    End Class

End Namespace
