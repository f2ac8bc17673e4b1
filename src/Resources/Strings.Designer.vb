Imports System

Namespace Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Web.Application.StronglyTypedResourceProxyBuilder", "15.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class Strings
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources.Strings", Global.System.Reflection.[Assembly].Load("App_GlobalResources"))
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Activate.
        '''</summary>
        Friend Shared ReadOnly Property Activate() As String
            Get
                Return ResourceManager.GetString("Activate", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Add.
        '''</summary>
        Friend Shared ReadOnly Property Add() As String
            Get
                Return ResourceManager.GetString("Add", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Additional Anonymous Projects.
        '''</summary>
        Friend Shared ReadOnly Property AdditionalAnonymousProjects() As String
            Get
                Return ResourceManager.GetString("AdditionalAnonymousProjects", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Additional Internal Projects.
        '''</summary>
        Friend Shared ReadOnly Property AdditionalInternalProjects() As String
            Get
                Return ResourceManager.GetString("AdditionalInternalProjects", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Additional User License.
        '''</summary>
        Friend Shared ReadOnly Property AdditionalUserLicense() As String
            Get
                Return ResourceManager.GetString("AdditionalUserLicense", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Additional User Licenses.
        '''</summary>
        Friend Shared ReadOnly Property AdditionalUsers() As String
            Get
                Return ResourceManager.GetString("AdditionalUsers", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Admin List.
        '''</summary>
        Friend Shared ReadOnly Property AdminList() As String
            Get
                Return ResourceManager.GetString("AdminList", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Admin User Details.
        '''</summary>
        Friend Shared ReadOnly Property AdminUserDetails() As String
            Get
                Return ResourceManager.GetString("AdminUserDetails", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to All.
        '''</summary>
        Friend Shared ReadOnly Property All() As String
            Get
                Return ResourceManager.GetString("All", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Analytics.
        '''</summary>
        Friend Shared ReadOnly Property Analytics() As String
            Get
                Return ResourceManager.GetString("Analytics", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Anonymous Project Count.
        '''</summary>
        Friend Shared ReadOnly Property AnonymousProjectCount() As String
            Get
                Return ResourceManager.GetString("AnonymousProjectCount", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Anonymous Project Licenses.
        '''</summary>
        Friend Shared ReadOnly Property AnonymousProjectLicenses() As String
            Get
                Return ResourceManager.GetString("AnonymousProjectLicenses", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Anonymous Users.
        '''</summary>
        Friend Shared ReadOnly Property AnonymousUsers() As String
            Get
                Return ResourceManager.GetString("AnonymousUsers", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Back.
        '''</summary>
        Friend Shared ReadOnly Property Back() As String
            Get
                Return ResourceManager.GetString("Back", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Basic.
        '''</summary>
        Friend Shared ReadOnly Property Basic() As String
            Get
                Return ResourceManager.GetString("Basic", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Browser Tab Name.
        '''</summary>
        Friend Shared ReadOnly Property BrowserTabName() As String
            Get
                Return ResourceManager.GetString("BrowserTabName", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Browser Tab Name.
        '''</summary>
        Friend Shared ReadOnly Property BrowserTabNameToolTip() As String
            Get
                Return ResourceManager.GetString("BrowserTabNameToolTip", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Cancel.
        '''</summary>
        Friend Shared ReadOnly Property Cancel() As String
            Get
                Return ResourceManager.GetString("Cancel", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Change.
        '''</summary>
        Friend Shared ReadOnly Property Change() As String
            Get
                Return ResourceManager.GetString("Change", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Confirm New Password.
        '''</summary>
        Friend Shared ReadOnly Property ConfirmNewPassword() As String
            Get
                Return ResourceManager.GetString("ConfirmNewPassword", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Confirm Password.
        '''</summary>
        Friend Shared ReadOnly Property ConfirmPassword() As String
            Get
                Return ResourceManager.GetString("ConfirmPassword", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Contacts.
        '''</summary>
        Friend Shared ReadOnly Property Contacts() As String
            Get
                Return ResourceManager.GetString("Contacts", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Content Library.
        '''</summary>
        Friend Shared ReadOnly Property ContentLibrary() As String
            Get
                Return ResourceManager.GetString("ContentLibrary", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Copy to clipboard.
        '''</summary>
        Friend Shared ReadOnly Property CopyToClipboard() As String
            Get
                Return ResourceManager.GetString("CopyToClipboard", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Country.
        '''</summary>
        Friend Shared ReadOnly Property Country() As String
            Get
                Return ResourceManager.GetString("Country", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Custom Manage Url.
        '''</summary>
        Friend Shared ReadOnly Property CustomManageUrl() As String
            Get
                Return ResourceManager.GetString("CustomManageUrl", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Custom Produce Url.
        '''</summary>
        Friend Shared ReadOnly Property CustomProduceUrl() As String
            Get
                Return ResourceManager.GetString("CustomProduceUrl", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Deactivate.
        '''</summary>
        Friend Shared ReadOnly Property Deactivate() As String
            Get
                Return ResourceManager.GetString("Deactivate", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Demo.
        '''</summary>
        Friend Shared ReadOnly Property Demo() As String
            Get
                Return ResourceManager.GetString("Demo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Demo.
        '''</summary>
        Friend Shared ReadOnly Property DemoTenantType() As String
            Get
                Return ResourceManager.GetString("DemoTenantType", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Disable User.
        '''</summary>
        Friend Shared ReadOnly Property DisableUser() As String
            Get
                Return ResourceManager.GetString("DisableUser", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Edit Tenant.
        '''</summary>
        Friend Shared ReadOnly Property EditTenant() As String
            Get
                Return ResourceManager.GetString("EditTenant", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Email.
        '''</summary>
        Friend Shared ReadOnly Property Email() As String
            Get
                Return ResourceManager.GetString("Email", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Email Tenants.
        '''</summary>
        Friend Shared ReadOnly Property EmailTenants() As String
            Get
                Return ResourceManager.GetString("EmailTenants", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Enterprise.
        '''</summary>
        Friend Shared ReadOnly Property Enterprise() As String
            Get
                Return ResourceManager.GetString("Enterprise", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to {0} existing {1}.
        '''</summary>
        Friend Shared ReadOnly Property ExistingProjectsInfo() As String
            Get
                Return ResourceManager.GetString("ExistingProjectsInfo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Expired.
        '''</summary>
        Friend Shared ReadOnly Property Expired() As String
            Get
                Return ResourceManager.GetString("Expired", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Expires On.
        '''</summary>
        Friend Shared ReadOnly Property ExpiresOn() As String
            Get
                Return ResourceManager.GetString("ExpiresOn", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Expiry Date.
        '''</summary>
        Friend Shared ReadOnly Property ExpiryDate() As String
            Get
                Return ResourceManager.GetString("ExpiryDate", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Express.
        '''</summary>
        Friend Shared ReadOnly Property Express() As String
            Get
                Return ResourceManager.GetString("Express", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Extend Trial.
        '''</summary>
        Friend Shared ReadOnly Property ExtendTrial() As String
            Get
                Return ResourceManager.GetString("ExtendTrial", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Login Failed1.
        '''</summary>
        Friend Shared ReadOnly Property FailedLogin() As String
            Get
                Return ResourceManager.GetString("FailedLogin", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Username is already set against another user.
        '''</summary>
        Friend Shared ReadOnly Property FailedLoginDuplicate() As String
            Get
                Return ResourceManager.GetString("FailedLoginDuplicate", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to First Name.
        '''</summary>
        Friend Shared ReadOnly Property FirstName() As String
            Get
                Return ResourceManager.GetString("FirstName", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Summary Question.
        '''</summary>
        Friend Shared ReadOnly Property FormSummaryQuestion() As String
            Get
                Return ResourceManager.GetString("FormSummaryQuestion", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to General.
        '''</summary>
        Friend Shared ReadOnly Property General() As String
            Get
                Return ResourceManager.GetString("General", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Generate New Key.
        '''</summary>
        Friend Shared ReadOnly Property GenerateNewKey() As String
            Get
                Return ResourceManager.GetString("GenerateNewKey", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Get Emails.
        '''</summary>
        Friend Shared ReadOnly Property GetEmails() As String
            Get
                Return ResourceManager.GetString("GetEmails", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Header Text.
        '''</summary>
        Friend Shared ReadOnly Property HeaderText() As String
            Get
                Return ResourceManager.GetString("HeaderText", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Hide deactivated.
        '''</summary>
        Friend Shared ReadOnly Property HideDeactivated() As String
            Get
                Return ResourceManager.GetString("HideDeactivated", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Import.
        '''</summary>
        Friend Shared ReadOnly Property Import() As String
            Get
                Return ResourceManager.GetString("Import", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Imported Version.
        '''</summary>
        Friend Shared ReadOnly Property ImportedVersion() As String
            Get
                Return ResourceManager.GetString("ImportedVersion", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Import Project to Tenant.
        '''</summary>
        Friend Shared ReadOnly Property ImportProjectToTenant() As String
            Get
                Return ResourceManager.GetString("ImportProjectToTenant", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to ImportTemplates.
        '''</summary>
        Friend Shared ReadOnly Property ImportTemplates() As String
            Get
                Return ResourceManager.GetString("ImportTemplates", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Internal Project Count.
        '''</summary>
        Friend Shared ReadOnly Property InternalProjectCount() As String
            Get
                Return ResourceManager.GetString("InternalProjectCount", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Internal Project Licenses.
        '''</summary>
        Friend Shared ReadOnly Property InternalProjectLicenses() As String
            Get
                Return ResourceManager.GetString("InternalProjectLicenses", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to {0} is not a valid InsitePublish Product License Key.
        '''</summary>
        Friend Shared ReadOnly Property InvalidProductKey() As String
            Get
                Return ResourceManager.GetString("InvalidProductKey", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to KEY.
        '''</summary>
        Friend Shared ReadOnly Property Key() As String
            Get
                Return ResourceManager.GetString("Key", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Key copied to Clipboard.
        '''</summary>
        Friend Shared ReadOnly Property KeyCopied() As String
            Get
                Return ResourceManager.GetString("KeyCopied", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Last Name.
        '''</summary>
        Friend Shared ReadOnly Property LastName() As String
            Get
                Return ResourceManager.GetString("LastName", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to License expired on.
        '''</summary>
        Friend Shared ReadOnly Property LicenseExpiredOn() As String
            Get
                Return ResourceManager.GetString("LicenseExpiredOn", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to License Expiry.
        '''</summary>
        Friend Shared ReadOnly Property LicenseExpiry() As String
            Get
                Return ResourceManager.GetString("LicenseExpiry", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to License Holder.
        '''</summary>
        Friend Shared ReadOnly Property LicenseHolder() As String
            Get
                Return ResourceManager.GetString("LicenseHolder", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to {0} already exists against another tenancy.
        '''</summary>
        Friend Shared ReadOnly Property LicenseHolderAlreadyUsed() As String
            Get
                Return ResourceManager.GetString("LicenseHolderAlreadyUsed", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to {0} already exists.
        '''</summary>
        Friend Shared ReadOnly Property LicenseHolderAlreadyUsedForCreateTenant() As String
            Get
                Return ResourceManager.GetString("LicenseHolderAlreadyUsedForCreateTenant", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to License Holder cannot be empty.
        '''</summary>
        Friend Shared ReadOnly Property LicenseHolderEmpty() As String
            Get
                Return ResourceManager.GetString("LicenseHolderEmpty", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Your product license is invalid, and needs to be updated. Contact your reseller to obtain a new license file which can be updated on the Global Options &gt; Licensing page..
        '''</summary>
        Friend Shared ReadOnly Property LicenseInvalid() As String
            Get
                Return ResourceManager.GetString("LicenseInvalid", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The provided license key has already been used.
        '''</summary>
        Friend Shared ReadOnly Property LicenseKeyAlreadyUsed() As String
            Get
                Return ResourceManager.GetString("LicenseKeyAlreadyUsed", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to This license type cannot be used when updating.
        '''</summary>
        Friend Shared ReadOnly Property LicenseNewSiteOnly() As String
            Get
                Return ResourceManager.GetString("LicenseNewSiteOnly", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to License Type.
        '''</summary>
        Friend Shared ReadOnly Property LicenseType() As String
            Get
                Return ResourceManager.GetString("LicenseType", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Licensing.
        '''</summary>
        Friend Shared ReadOnly Property Licensing() As String
            Get
                Return ResourceManager.GetString("Licensing", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Login.
        '''</summary>
        Friend Shared ReadOnly Property Login() As String
            Get
                Return ResourceManager.GetString("Login", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Logout.
        '''</summary>
        Friend Shared ReadOnly Property Logout() As String
            Get
                Return ResourceManager.GetString("Logout", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Management.
        '''</summary>
        Friend Shared ReadOnly Property Management() As String
            Get
                Return ResourceManager.GetString("Management", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Mobile App User License.
        '''</summary>
        Friend Shared ReadOnly Property MobileAppUserLicense() As String
            Get
                Return ResourceManager.GetString("MobileAppUserLicense", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Mobile App User Licenses.
        '''</summary>
        Friend Shared ReadOnly Property MobileAppUserLicenses() As String
            Get
                Return ResourceManager.GetString("MobileAppUserLicenses", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Modules.
        '''</summary>
        Friend Shared ReadOnly Property Modules() As String
            Get
                Return ResourceManager.GetString("Modules", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Monthly.
        '''</summary>
        Friend Shared ReadOnly Property MonthlyTenantType() As String
            Get
                Return ResourceManager.GetString("MonthlyTenantType", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Anonymous Project Licenses exceeds limit.
        '''</summary>
        Friend Shared ReadOnly Property MsgAnonymousProjectLicensesExceedsLimit() As String
            Get
                Return ResourceManager.GetString("MsgAnonymousProjectLicensesExceedsLimit", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to You cannot extend the trial period.
        '''</summary>
        Friend Shared ReadOnly Property MsgCannotExtendTrial() As String
            Get
                Return ResourceManager.GetString("MsgCannotExtendTrial", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to An error occurred whilst extending the trial.
        '''</summary>
        Friend Shared ReadOnly Property MsgErrorInExtendTrial() As String
            Get
                Return ResourceManager.GetString("MsgErrorInExtendTrial", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Trial period extended successfully.
        '''</summary>
        Friend Shared ReadOnly Property MsgExtendTrialSuccess() As String
            Get
                Return ResourceManager.GetString("MsgExtendTrialSuccess", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to {0} successfully imported..
        '''</summary>
        Friend Shared ReadOnly Property MsgImported() As String
            Get
                Return ResourceManager.GetString("MsgImported", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Internal Project Licenses exceeds limit.
        '''</summary>
        Friend Shared ReadOnly Property MsgInternalProjectLicensesExceedsLimit() As String
            Get
                Return ResourceManager.GetString("MsgInternalProjectLicensesExceedsLimit", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Invalid image uploaded.
        '''</summary>
        Friend Shared ReadOnly Property MsgInvalidImage() As String
            Get
                Return ResourceManager.GetString("MsgInvalidImage", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to {0} already exists. Licence Key has been generated..
        '''</summary>
        Friend Shared ReadOnly Property MsgLicenseFileInvalid() As String
            Get
                Return ResourceManager.GetString("MsgLicenseFileInvalid", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Inital Template to Display must be one of the selected templates ({0}).
        '''</summary>
        Friend Shared ReadOnly Property MsgMinimumTemplateSelection() As String
            Get
                Return ResourceManager.GetString("MsgMinimumTemplateSelection", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Publish failed as your license has expired. It can be updated on the Global Options &gt; Licensing page.
        '''</summary>
        Friend Shared ReadOnly Property MsgPublishFailedLicenseExpired() As String
            Get
                Return ResourceManager.GetString("MsgPublishFailedLicenseExpired", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Saved.
        '''</summary>
        Friend Shared ReadOnly Property MsgSaved() As String
            Get
                Return ResourceManager.GetString("MsgSaved", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to There was an error updating settings.
        '''</summary>
        Friend Shared ReadOnly Property MsgSettingsError() As String
            Get
                Return ResourceManager.GetString("MsgSettingsError", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to {0} is already in use for another tenant..
        '''</summary>
        Friend Shared ReadOnly Property MsgTenantInUse() As String
            Get
                Return ResourceManager.GetString("MsgTenantInUse", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Username is already set against another user.
        '''</summary>
        Friend Shared ReadOnly Property MsgUsernameInUse() As String
            Get
                Return ResourceManager.GetString("MsgUsernameInUse", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to New Password.
        '''</summary>
        Friend Shared ReadOnly Property NewPassword() As String
            Get
                Return ResourceManager.GetString("NewPassword", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to New Tenant.
        '''</summary>
        Friend Shared ReadOnly Property NewTenant() As String
            Get
                Return ResourceManager.GetString("NewTenant", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to New Tenant Admin.
        '''</summary>
        Friend Shared ReadOnly Property NewTenantAdmin() As String
            Get
                Return ResourceManager.GetString("NewTenantAdmin", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to None.
        '''</summary>
        Friend Shared ReadOnly Property None() As String
            Get
                Return ResourceManager.GetString("None", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No Tenants.
        '''</summary>
        Friend Shared ReadOnly Property NoTenants() As String
            Get
                Return ResourceManager.GetString("NoTenants", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to You do not have a valid license. You will not be able to login until this has been obtained and set up. Contact your reseller for a valid license key.
        '''</summary>
        Friend Shared ReadOnly Property NoValidLicense() As String
            Get
                Return ResourceManager.GetString("NoValidLicense", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Number License Total.
        '''</summary>
        Friend Shared ReadOnly Property NumberInUse() As String
            Get
                Return ResourceManager.GetString("NumberInUse", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Partner.
        '''</summary>
        Friend Shared ReadOnly Property PartnerTenantType() As String
            Get
                Return ResourceManager.GetString("PartnerTenantType", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Password.
        '''</summary>
        Friend Shared ReadOnly Property Password() As String
            Get
                Return ResourceManager.GetString("Password", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to {0} and {1} must match.
        '''</summary>
        Friend Shared ReadOnly Property PasswordNoMatch() As String
            Get
                Return ResourceManager.GetString("PasswordNoMatch", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Complexity.
        '''</summary>
        Friend Shared ReadOnly Property PasswordValidation_ComplexPassword() As String
            Get
                Return ResourceManager.GetString("PasswordValidation_ComplexPassword", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Can&apos;t be a common password.
        '''</summary>
        Friend Shared ReadOnly Property PasswordValidation_DisallowCommonPwd() As String
            Get
                Return ResourceManager.GetString("PasswordValidation_DisallowCommonPwd", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Password is not valid.
        '''</summary>
        Friend Shared ReadOnly Property PasswordValidation_Generic() As String
            Get
                Return ResourceManager.GetString("PasswordValidation_Generic", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Can&apos;t be a previous password (maximum {0}).
        '''</summary>
        Friend Shared ReadOnly Property PasswordValidation_History() As String
            Get
                Return ResourceManager.GetString("PasswordValidation_History", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to must be at least {0} characters.
        '''</summary>
        Friend Shared ReadOnly Property PasswordValidation_MinimumLength() As String
            Get
                Return ResourceManager.GetString("PasswordValidation_MinimumLength", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Combine PDFs.
        '''</summary>
        Friend Shared ReadOnly Property PdfStitch() As String
            Get
                Return ResourceManager.GetString("PdfStitch", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to PerformedBy.
        '''</summary>
        Friend Shared ReadOnly Property PerformedBy() As String
            Get
                Return ResourceManager.GetString("PerformedBy", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Phone Number.
        '''</summary>
        Friend Shared ReadOnly Property PhoneNumber() As String
            Get
                Return ResourceManager.GetString("PhoneNumber", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Product License Key.
        '''</summary>
        Friend Shared ReadOnly Property ProductLicenseKey() As String
            Get
                Return ResourceManager.GetString("ProductLicenseKey", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Provision.
        '''</summary>
        Friend Shared ReadOnly Property Provision() As String
            Get
                Return ResourceManager.GetString("Provision", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Provision Tenant.
        '''</summary>
        Friend Shared ReadOnly Property ProvisionTenant() As String
            Get
                Return ResourceManager.GetString("ProvisionTenant", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Push Notification.
        '''</summary>
        Friend Shared ReadOnly Property PushNotification() As String
            Get
                Return ResourceManager.GetString("PushNotification", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Reason.
        '''</summary>
        Friend Shared ReadOnly Property Reason() As String
            Get
                Return ResourceManager.GetString("Reason", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Remove.
        '''</summary>
        Friend Shared ReadOnly Property Remove() As String
            Get
                Return ResourceManager.GetString("Remove", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Remove Logo.
        '''</summary>
        Friend Shared ReadOnly Property RemoveLogo() As String
            Get
                Return ResourceManager.GetString("RemoveLogo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to {0} is required.
        '''</summary>
        Friend Shared ReadOnly Property RequiredField() As String
            Get
                Return ResourceManager.GetString("RequiredField", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Required Password Change.
        '''</summary>
        Friend Shared ReadOnly Property RequiredPasswordChange() As String
            Get
                Return ResourceManager.GetString("RequiredPasswordChange", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Reset.
        '''</summary>
        Friend Shared ReadOnly Property Reset() As String
            Get
                Return ResourceManager.GetString("Reset", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Reset password.
        '''</summary>
        Friend Shared ReadOnly Property ResetPwd() As String
            Get
                Return ResourceManager.GetString("ResetPwd", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Run Action.
        '''</summary>
        Friend Shared ReadOnly Property RunActionButton() As String
            Get
                Return ResourceManager.GetString("RunActionButton", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to SaaS.
        '''</summary>
        Friend Shared ReadOnly Property SaaS() As String
            Get
                Return ResourceManager.GetString("SaaS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to {0} sample {1} will be added if storage is provided..
        '''</summary>
        Friend Shared ReadOnly Property SampleProjectsInfo() As String
            Get
                Return ResourceManager.GetString("SampleProjectsInfo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Save.
        '''</summary>
        Friend Shared ReadOnly Property Save() As String
            Get
                Return ResourceManager.GetString("Save", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to SharePoint.
        '''</summary>
        Friend Shared ReadOnly Property SharePoint() As String
            Get
                Return ResourceManager.GetString("SharePoint", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Show deactivated.
        '''</summary>
        Friend Shared ReadOnly Property ShowDeactivated() As String
            Get
                Return ResourceManager.GetString("ShowDeactivated", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Standard.
        '''</summary>
        Friend Shared ReadOnly Property Standard() As String
            Get
                Return ResourceManager.GetString("Standard", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Submit.
        '''</summary>
        Friend Shared ReadOnly Property Submit() As String
            Get
                Return ResourceManager.GetString("Submit", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Summary.
        '''</summary>
        Friend Shared ReadOnly Property Summary() As String
            Get
                Return ResourceManager.GetString("Summary", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Support Contract.
        '''</summary>
        Friend Shared ReadOnly Property SupportContract() As String
            Get
                Return ResourceManager.GetString("SupportContract", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Temporary User Save.
        '''</summary>
        Friend Shared ReadOnly Property TemporaryUserSave() As String
            Get
                Return ResourceManager.GetString("TemporaryUserSave", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Tenancy Key.
        '''</summary>
        Friend Shared ReadOnly Property TenancyKey() As String
            Get
                Return ResourceManager.GetString("TenancyKey", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The tenancy key provided is invalid.
        '''</summary>
        Friend Shared ReadOnly Property TenancyKeyInvalid() As String
            Get
                Return ResourceManager.GetString("TenancyKeyInvalid", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Logins.
        '''</summary>
        Friend Shared ReadOnly Property Tenant() As String
            Get
                Return ResourceManager.GetString("Tenant", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Tenant Logo.
        '''</summary>
        Friend Shared ReadOnly Property TenantLogo() As String
            Get
                Return ResourceManager.GetString("TenantLogo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Tenant Name.
        '''</summary>
        Friend Shared ReadOnly Property TenantName() As String
            Get
                Return ResourceManager.GetString("TenantName", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Tenant Provision.
        '''</summary>
        Friend Shared ReadOnly Property TenantProvision() As String
            Get
                Return ResourceManager.GetString("TenantProvision", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Tenant Management.
        '''</summary>
        Friend Shared ReadOnly Property TenantsManagement() As String
            Get
                Return ResourceManager.GetString("TenantsManagement", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Tenant Type.
        '''</summary>
        Friend Shared ReadOnly Property TenantType() As String
            Get
                Return ResourceManager.GetString("TenantType", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Test.
        '''</summary>
        Friend Shared ReadOnly Property Test() As String
            Get
                Return ResourceManager.GetString("Test", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to TIBCO.
        '''</summary>
        Friend Shared ReadOnly Property TIBCO() As String
            Get
                Return ResourceManager.GetString("TIBCO", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Transactional.
        '''</summary>
        Friend Shared ReadOnly Property Transactional() As String
            Get
                Return ResourceManager.GetString("Transactional", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to TRIM.
        '''</summary>
        Friend Shared ReadOnly Property TRIM() As String
            Get
                Return ResourceManager.GetString("TRIM", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unlimited.
        '''</summary>
        Friend Shared ReadOnly Property Unlimited() As String
            Get
                Return ResourceManager.GetString("Unlimited", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unlimited Anonymous Projects.
        '''</summary>
        Friend Shared ReadOnly Property UnlimitedAnonymousProjects() As String
            Get
                Return ResourceManager.GetString("UnlimitedAnonymousProjects", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unlimited Internal Projects.
        '''</summary>
        Friend Shared ReadOnly Property UnlimitedInternalProjects() As String
            Get
                Return ResourceManager.GetString("UnlimitedInternalProjects", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unlimited Users.
        '''</summary>
        Friend Shared ReadOnly Property UnlimitedUsers() As String
            Get
                Return ResourceManager.GetString("UnlimitedUsers", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Upload New Licence File.
        '''</summary>
        Friend Shared ReadOnly Property UploadNewLicenseFile() As String
            Get
                Return ResourceManager.GetString("UploadNewLicenseFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to User Contact Details.
        '''</summary>
        Friend Shared ReadOnly Property UserContactDetails() As String
            Get
                Return ResourceManager.GetString("UserContactDetails", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to User Count.
        '''</summary>
        Friend Shared ReadOnly Property UserCount() As String
            Get
                Return ResourceManager.GetString("UserCount", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The license key provided is not associated with tenant.
        '''</summary>
        Friend Shared ReadOnly Property UserLicenseKeyInvalid() As String
            Get
                Return ResourceManager.GetString("UserLicenseKeyInvalid", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to User Licences.
        '''</summary>
        Friend Shared ReadOnly Property UserLicenses() As String
            Get
                Return ResourceManager.GetString("UserLicenses", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Username.
        '''</summary>
        Friend Shared ReadOnly Property Username() As String
            Get
                Return ResourceManager.GetString("Username", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Enter a valid email address.
        '''</summary>
        Friend Shared ReadOnly Property ValidEmailAddress() As String
            Get
                Return ResourceManager.GetString("ValidEmailAddress", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Version.
        '''</summary>
        Friend Shared ReadOnly Property Version() As String
            Get
                Return ResourceManager.GetString("Version", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to WinApp Version.
        '''</summary>
        Friend Shared ReadOnly Property WinApp() As String
            Get
                Return ResourceManager.GetString("WinApp", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Produce.
        '''</summary>
        Friend Shared ReadOnly Property Workflow() As String
            Get
                Return ResourceManager.GetString("Workflow", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Yearly.
        '''</summary>
        Friend Shared ReadOnly Property YearlyTenantType() As String
            Get
                Return ResourceManager.GetString("YearlyTenantType", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
