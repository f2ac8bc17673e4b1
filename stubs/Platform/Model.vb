' Stand-in for the platform's model classes that the portal imports (Intelledox.Model): plain
' data holders with the members the portal reads and writes.
Namespace Intelledox.Model

    Public Enum TenantType
        None = 0
        Demo = 1
        Partner = 2
        Monthly = 3
        Yearly = 4
    End Enum

    Public Enum LicenseType
        NoValidLicense = 0
        Standard
        Transactional
        Demo
        Test
        Expired
        TenancyKeyIncorrect
        LicenseInvalid
        NewSiteOnly
    End Enum

    Public Enum LicenseCheckError
        None = 0
        AccountExpired
        AnonymousLimitExceeded
        InternalLimitExceeded
    End Enum

    Public Enum PasswordValidationError
        None = 0
        PreviousPasswords
        PasswordLength
        MinimumStrength
        DisallowedPassword
    End Enum

    ''' <summary>The password validation codes, as the callers compare them.</summary>
    Public NotInheritable Class PasswordValidation
        Public Const PreviousPasswords As PasswordValidationError = PasswordValidationError.PreviousPasswords
        Public Const PasswordLength As PasswordValidationError = PasswordValidationError.PasswordLength
        Public Const MinimumStrength As PasswordValidationError = PasswordValidationError.MinimumStrength
        Public Const DisallowedPassword As PasswordValidationError = PasswordValidationError.DisallowedPassword
    End Class

    Public Enum ModuleID
        TIBCO = 1001
        TRIM = 1002
        Workflow = 2628
        SharePoint = 1004
        ContentLibrary = 1005
        ContactManagerView = 1006
        Publish = 1007
        ProvisionTenant = 1008
        MPNS = 1009
        Reporting = 5236
        TempUserSave = 1011
        StandardSummaryTemplate = 1012
        SummaryProjectNode = 1013
        PdfStitch = 1014
        RunActionButton = 1015
    End Enum

    Public Class UserAddressDetails
        Public Property FirstName As String = ""
        Public Property LastName As String = ""
        Public Property Email As String = ""
    End Class

    Public Class User
        Public Property UserId As Integer
        Public Property UserGuid As Guid
        Public Property BusinessUnitGuid As Guid
        Public Property Username As String = ""
        Public Property Password As String = ""
        Public Property PasswordSalt As String = ""
        Public Property PasswordFormat As Integer
        Public Property ChangePassword As Boolean
        Public Property IsDisabled As Boolean
        Public Property AddressDetails As New UserAddressDetails
    End Class

    Public Class UserCollection
        Inherits List(Of User)
    End Class

    Public Class BusinessUnit
        Public Property BusinessUnitGuid As Guid
        Public Property Name As String = ""
        Public Property TenantType As TenantType
        Public Property Disabled As Boolean
        Public Property TenantKey As String = ""
        Public Property TenancyKeyDateUtc As DateTime
        Public Property Tracker As Integer
    End Class

    Public Class License
        Public Property Type As LicenseType
        Public Property ExpiryDateUtc As DateTime
        Public Property NumUsersAllowed As Integer
        Public Property NumAppUsersAllowed As Integer
        Public Property NumAnonymousProjectsAllowed As Integer
        Public Property NumInternalProjectsAllowed As Integer
        Public Property HasUnlimitedUsers As Boolean
        Public Property HasUnlimitedAppUsers As Boolean
        Public Property HasUnlimitedAnonymousProjects As Boolean
        Public Property HasUnlimitedInternalProjects As Boolean
        Public Property Modules As New List(Of String)
    End Class

    Public Class Skin
        Public Property BusinessUnitGuid As Guid
        Public Property SiteTitle As String = ""
    End Class

    Public Class PostalAddress
        Public Property Country As String = ""
    End Class

    Public Class AddressBookItem
        Public Property FirstName As String = ""
        Public Property LastName As String = ""
        Public Property PhoneNumber As String = ""
        Public Property EmailAddress As String = ""
        Public Property PostalAddress As New PostalAddress
    End Class

    Public Class Project
        Public Property ProjectGuid As Guid
        Public Property Name As String = ""
    End Class

    Public Class ProjectCollection
        Inherits List(Of Project)
    End Class

    Public Class ProjectGroup
        Public Property ProjectGroupGuid As Guid
        Public Property ContentGuid As Guid
        Public Property FolderGuid As Guid
        Public Property Name As String = ""
        Public Property AllowAnonymous As Boolean
    End Class

    Public Class ProjectGroupCollection
        Inherits List(Of ProjectGroup)
    End Class

    Public Class Folder
        Public Property FolderGuid As Guid
        Public Property BusinessUnitGuid As Guid
        Public Property Name As String = ""
    End Class

    Public Class FolderGroup
        Public Property FolderGuid As Guid
        Public Property GroupGuid As Guid
    End Class

    Public Class Group
        Public Property GroupGuid As Guid
        Public Property Name As String = ""
        Public Property IsSystemGroup As Boolean
    End Class

    ''' <summary>One step of a project import, as reported to the caller's callback.</summary>
    Public Class ImportProgress
        Public Property Message As String = ""
        Public Property ExtraDetails As String = ""
    End Class

End Namespace

Namespace Intelledox.Model.ImportSettings
    Public Class ProjectDetail
        Public Property SourceProjectGuid As Guid
        Public Property DestinationProjectGuid As Guid
    End Class
End Namespace
