' Runs tenant administration against the portal database. It provisions and updates tenants,
' changes their status, and lists them with license, user and project figures in a chosen sort
' order. Other calls read projects, admin users and contact emails, or import a generated trial
' license. Writes and lookups go through SqlHelper and stored procedures. Per-tenant figures come
' from BusinessUnitController, LicenseController and UserController.
Imports System.Data.SqlClient
Imports System.Text
Imports Intelledox.Common
Imports Intelledox.Controller
Imports Intelledox.Model
Imports Newtonsoft.Json.Linq

Public Class TenantController

  ''' <summary>
  ''' The admin's password goes in already hashed together with its salt and format, and the tenant
  ''' name doubles as the license holder name. Each call encrypts the text of a fresh random guid,
  ''' so every tenant gets a different key. userInfo.AddressDetails must be set, because the name
  ''' and email are read from it.
  ''' </summary>
  Public Shared Sub ProvisionTenant(ByVal businessUnitGuid As Guid, tenantName As String, tenantType As TenantType, userInfo As User)
    SqlHelper.ExecuteNonQuery(ApplicationSettings.ConnPortal(), "EXEC spTenant_ProvisionTenant @NewBusinessUnit, @AdminUserGuid, @TenantName, @FirstName, @LastName, @UserName, @UserPasswordHash, @UserPwdSalt, @UserPwdFormat, @Email, @TenantKey, @TenantType, @LicenseHolderName",
                                        New SqlParameter("@NewBusinessUnit", businessUnitGuid),
                                        New SqlParameter("@AdminUserGuid", userInfo.UserGuid),
                                        New SqlParameter("@TenantName", tenantName),
                                        New SqlParameter("@FirstName", userInfo.AddressDetails.FirstName),
                                        New SqlParameter("@LastName", userInfo.AddressDetails.LastName),
                                        New SqlParameter("@UserName", userInfo.Username),
                                        New SqlParameter("@UserPasswordHash", userInfo.Password),
                                        New SqlParameter("@UserPwdSalt", userInfo.PasswordSalt),
                                        New SqlParameter("@UserPwdFormat", userInfo.PasswordFormat),
                                        New SqlParameter("@Email", userInfo.AddressDetails.Email),
                                        New SqlParameter("@TenantKey", Infiniti.Encryption.Security.AppEncrypt(Guid.NewGuid.ToString())),
                                        New SqlParameter("@TenantType", tenantType),
                                        New SqlParameter("@LicenseHolderName", tenantName))
  End Sub

  ''' <summary>
  ''' This sends the same admin fields as ProvisionTenant, but the names and email come from
  ''' separate arguments instead of the user's address details.
  ''' </summary>
  Public Shared Sub CreateAdminUser(businessUnitGuid As Guid, user As Intelledox.DataObjects.User, firstname As String, lastname As String, email As String)
    SqlHelper.ExecuteNonQuery(ApplicationSettings.ConnPortal(), "EXEC spTenant_CreateAdminUser @NewBusinessUnit, @AdminUserGuid, @FirstName, @LastName, @UserName, @UserPasswordHash, @UserPwdSalt, @UserPwdFormat, @Email",
                                        New SqlParameter("@NewBusinessUnit", businessUnitGuid),
                                        New SqlParameter("@AdminUserGuid", user.UserGuid),
                        New SqlParameter("@FirstName", firstname),
                        New SqlParameter("@LastName", lastname),
                                        New SqlParameter("@UserName", user.Username),
                                        New SqlParameter("@UserPasswordHash", user.Password),
                                        New SqlParameter("@UserPwdSalt", user.PasswordSalt),
                                        New SqlParameter("@UserPwdFormat", user.PasswordFormat),
                        New SqlParameter("@Email", email))
  End Sub

  Public Shared Function MatchingTenantFound(businessUnitGuid As Guid, tenantName As String) As Boolean
    ' The name match ignores case and skips the tenant with the given guid, so keeping a tenant's
    ' own name is not a clash.
    For Each bu In BusinessUnitController.GetBusinessUnits()
      ' Example: if tenant A is named "Acme", renaming tenant B to "acme" returns True, while
      ' checking A's own guid with "ACME" returns False.
      If (String.Compare(bu.Name, tenantName, True) = 0 AndAlso bu.BusinessUnitGuid <> businessUnitGuid) Then
        Return True
      End If
    Next
    Return False
  End Function

  Public Shared Sub UpdateTenant(businessUnitGuid As Guid, tenantName As String, tenantType As TenantType)
    SqlHelper.ExecuteNonQuery(ApplicationSettings.ConnPortal(), "EXEC spTenant_UpdateTenant @BusinessUnitID, @TenantName, @TenantType",
                                        New SqlParameter("@BusinessUnitID", businessUnitGuid),
                                        New SqlParameter("@TenantName", tenantName),
                                        New SqlParameter("@TenantType", tenantType))
  End Sub

  Public Shared Sub ChangeTenantStatus(businessUnitGuid As Guid, disabled As Boolean)
    SqlHelper.ExecuteNonQuery(ApplicationSettings.ConnPortal(), "EXEC spTenant_ChangeStatus @BusinessUnitID, @Disabled",
                                                                                                        New SqlParameter("@BusinessUnitID", businessUnitGuid),
                                                                                                        New SqlParameter("@Disabled", disabled))
  End Sub

  ''' <summary>
  ''' Builds one Tenant row per business unit, with its license expiry, user count and in-use
  ''' project counts, then sorts the list by a field name taken from sortExpression.
  ''' </summary>
  Public Shared Function BindTenants(unUsedStatus As String, sortExpression As String) As List(Of Tenant)
    Dim objTenant As Tenant
    Dim listTenants As New List(Of Tenant)

    Dim lstBusinessUnits As List(Of BusinessUnit) = BusinessUnitController.GetBusinessUnits()

    ' When unUsedStatus matches the ShowDeactivated text (case ignored), only units that are not
    ' disabled are kept; any other value keeps every unit.
    If (String.Equals(unUsedStatus, Resources.Strings.ShowDeactivated, StringComparison.OrdinalIgnoreCase)) Then
      lstBusinessUnits = lstBusinessUnits.FindAll(AddressOf IsActiveBusinessUnit)
    End If

    For Each aBusinessUnit As BusinessUnit In lstBusinessUnits
      objTenant = New Tenant
      objTenant.BusinessUnitGUID = aBusinessUnit.BusinessUnitGuid
      objTenant.Name = aBusinessUnit.Name

      Dim objLicense As License
      ' The license, user count and project counts are fetched separately for each unit, so the
      ' work grows with the number of units.
      objLicense = LicenseController.GetLicense(objTenant.BusinessUnitGUID)
      objTenant.LicenseExpiryDate = objLicense.ExpiryDateUtc
      objTenant.UserCount = UserController.GetUserCount(objTenant.BusinessUnitGUID)

      Dim internalCount As Integer
      Dim anonymousCount As Integer
      ' Both counts are read back from the variables passed in, so each stays 0 unless this call
      ' sets it.
      LicenseController.GetInUseProjectLicenseCount(objTenant.BusinessUnitGUID, internalCount, anonymousCount)
      objTenant.AnonymousProjectCount = anonymousCount
      objTenant.InternalProjectCount = internalCount

      ' The tenant type is stored as display text, so sorting on it compares the localized
      ' strings.
      objTenant.TenantType = TenantTypeString(aBusinessUnit.TenantType)


      objTenant.Disabled = aBusinessUnit.Disabled

      listTenants.Add(objTenant)
    Next

    'Sort the tenants
    Dim sSortExpression() As String = sortExpression.Split(" ")
    Dim sFieldName As String = sSortExpression(0)
    Dim sDirection As String
    If sSortExpression.Length > 1 Then
      sDirection = sSortExpression(1)
    Else
      sDirection = "ASC"
    End If
    If String.IsNullOrEmpty(sFieldName) Then
      sFieldName = "Name"
      sDirection = "ASC"
    End If

    ' The direction is upper-cased, so "desc" and "DESC" sort the same way.
    Dim comp As New ObjectComparer(Of Tenant)(sFieldName, sDirection.ToUpper())
    listTenants.Sort(comp)
    Return listTenants
  End Function

  Private Shared Function IsActiveBusinessUnit(ByVal value As BusinessUnit) As Boolean
    Return Not value.Disabled
  End Function

  ''' <summary>
  ''' Any value outside the five listed cases maps to an empty string.
  ''' </summary>
  Public Shared Function TenantTypeString(tenantType As TenantType) As String
    Select Case tenantType
      Case TenantType.None
        Return Resources.Strings.None
      Case TenantType.Demo
        Return Resources.Strings.DemoTenantType
      Case TenantType.Partner
        Return Resources.Strings.PartnerTenantType
      Case TenantType.Monthly
        Return Resources.Strings.MonthlyTenantType
      Case TenantType.Yearly
        Return Resources.Strings.YearlyTenantType
      Case Else
        Return ""
    End Select
  End Function
  ''' <summary>
  ''' errorCode is compared with the PasswordValidation codes. The history and length texts pull the
  ''' current limits for that business unit, and an unknown code gets the generic text.
  ''' </summary>
  Public Shared Function PasswordValidationErrorString(errorCode As String, businessUnitGuid As Guid)
    Select Case errorCode
      Case PasswordValidation.PreviousPasswords
        Return String.Format(Resources.Strings.PasswordValidation_History, GlobalOptionsController.GetPasswordHistoryCount(businessUnitGuid, False))
      Case PasswordValidation.PasswordLength
        Return String.Format(Resources.Strings.PasswordValidation_MinimumLength, GlobalOptionsController.GetMinimumPasswordLength(businessUnitGuid, False))
      Case PasswordValidation.MinimumStrength
        Return Resources.Strings.PasswordValidation_ComplexPassword
      Case PasswordValidation.DisallowedPassword
        Return Resources.Strings.PasswordValidation_DisallowCommonPwd
      Case Else
        Return Resources.Strings.PasswordValidation_Generic
    End Select
  End Function

  ''' <summary>
  ''' Builds one Project, holding the template guid and name, for each row the procedure returns.
  ''' </summary>
  Public Shared Function GetExistingProjectListByBu(businessUnitGuid As Guid) As ProjectCollection
    Dim returnVal As ProjectCollection = New ProjectCollection

    Using reader As SqlDataReader = SqlHelper.ExecuteReader(ApplicationSettings.ConnPortal(), "EXEC spTenant_GetExistingProjectListByBu @BusinessUnitGuid",
        New SqlParameter("@BusinessUnitGuid", businessUnitGuid))
      While reader.Read()
        Dim project As New Project()
        project.ProjectGuid = New Guid(reader("Template_Guid").ToString())
        project.Name = reader("Template_Name")

        returnVal.Add(project)
      End While
    End Using

    Return returnVal
  End Function

  Public Shared Function GetDefaultPublishedProjectList(businessUnitGuid As Guid) As ProjectGroupCollection
    Dim returnVal As ProjectGroupCollection = New ProjectGroupCollection

    ' Starting at Guid.Empty means the first row always creates a group unless its template guid
    ' is empty.
    Dim previousTemplateGuid As Guid = Guid.Empty
    Using reader As SqlDataReader = SqlHelper.ExecuteReader(ApplicationSettings.ConnPortal(), "EXEC spTenant_GetDefaultPublishedProjectList @BusinessUnitGuid",
        New SqlParameter("@BusinessUnitGuid", businessUnitGuid))
      While reader.Read()
        ' Only consecutive rows with the same template guid merge, and the first row's group guid
        ' is kept. Example: rows A, A, B give two groups, but A, B, A give three.
        If (New Guid(reader("Template_Guid").ToString()) <> previousTemplateGuid) Then
          Dim projectGroup As New ProjectGroup()
          projectGroup.ContentGuid = New Guid(reader("Template_Guid").ToString())
          projectGroup.Name = reader("Template_Name")
          projectGroup.ProjectGroupGuid = New Guid(reader("Template_Group_Guid").ToString())
          returnVal.Add(projectGroup)

          previousTemplateGuid = New Guid(reader("Template_Guid").ToString())
        End If
      End While
    End Using

    Return returnVal
  End Function

  ''' <summary>
  ''' Keeps the users of the unit who are admins and not disabled, returning the objects from
  ''' GetUsers rather than the fully loaded ones.
  ''' </summary>
  Public Shared Function GetAdminUsers(ByVal businessUnitGuid As Guid) As UserCollection
    Dim returnVal As UserCollection = New UserCollection()
    For Each user As User In UserController.GetUsers(businessUnitGuid)
      ' Each user is loaded again by guid to read roles and status, which costs one load per user
      ' in the unit.
      Dim loadedUser As New Intelledox.DataObjects.User("", "")
      loadedUser.Load(user.UserGuid, Intelledox.DataObjects.DataMemberBase.IDTypeEnum.UserGuid)
      If (loadedUser.Roles.IsAdmin AndAlso Not loadedUser.IsDisabled) Then
        returnVal.Add(user)
      End If
    Next

    Return returnVal
  End Function

  Public Shared Sub CopyGroupOutputs(sourceProjectGroupGuid As Guid, ByVal targetProjectGroupGuid As Guid)
    SqlHelper.ExecuteNonQuery(ApplicationSettings.ConnPortal(), "EXEC spTenant_CopyGroupOutputs @SourceProjectGroupGuid, @TargetProjectGroupGuid",
                                        New SqlParameter("@SourceProjectGroupGuid", sourceProjectGroupGuid),
                                        New SqlParameter("@TargetProjectGroupGuid", targetProjectGroupGuid))
  End Sub

  Public Shared Function GetFormattedTenantAdminEmails(businessUnitGuid As Guid) As String
    Dim tenantAddresses As StringBuilder = New StringBuilder
    Using reader As SqlDataReader = SqlHelper.ExecuteReader(ApplicationSettings.ConnPortal(), "EXEC spTenant_GetEmails @BusinessUnitGuid",
                                                                                                               New SqlParameter("@BusinessUnitGuid", IIf(businessUnitGuid = Guid.Empty, DBNull.Value, businessUnitGuid)))

      While reader.Read()
        tenantAddresses.AppendFormat("{0}; ", reader("Email_Address").ToString())
      End While

    End Using

    If (tenantAddresses.Length > 0) Then
      ' Removes the trailing "; " left by the last append. Example: two rows give "first; second".
      tenantAddresses.Length -= 2
    End If

    Return tenantAddresses.ToString()
  End Function

  ''' <summary>
  ''' Builds a Demo license as JSON with fixed user and project limits, signs it, and imports it for
  ''' the unit. Example: with a base of day 0, the expiry and support expiry fall on day 30 and the
  ''' warning on day 23.
  ''' </summary>
  Public Shared Function AddTrialLicenses(businessUnitGuid As Guid, baseForExpiry As Date)
    Dim licenseType As String = "Demo"
    Dim expiryDate As Date = baseForExpiry.AddDays(30)
    Dim warningDate As Date = baseForExpiry.AddDays(30 - 7)

    Dim modules As String() = {"2628", "5236"}
    Dim tenancyKey As String = LicenseController.GetTenancyKey(businessUnitGuid)

    Dim license As New JObject()
    license.Add("type", licenseType)
    ' Invariant yyyy-MM-dd output keeps the text the same under any server culture and drops the
    ' time of day.
    license.Add("expiryUTC", expiryDate.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture))
    license.Add("knownUserLimit", 10)
    license.Add("appUserLimit", 5)
    license.Add("anonymousProjectLimit", 10)
    license.Add("internalProjectLimit", 10)
    license.Add("expiryWarningDateUTC", warningDate.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture))
    license.Add("supportExpiryDateUTC", expiryDate.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture))
    license.Add("tenancyKey", tenancyKey)
    license.Add("modules", New JArray(modules))

    ' The token hashes the JSON text before the token property is added, with the tenancy key
    ' followed by the license type as the second argument.
    Dim token = UserController.HashPasswordFormat3(license.ToString, tenancyKey & licenseType)
    license.Add(New JProperty("token", token))

    Return LicenseController.ImportLicenseFile(license.ToString(), businessUnitGuid)
  End Function

End Class
