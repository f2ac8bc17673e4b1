' Stand-in for the platform's user data object (Intelledox.DataObjects.User): loads and saves a
' tenant user, keeps its password as a salted format-4 hash and checks a new password against the
' tenant's security settings.
Imports Intelledox.Common
Imports Intelledox.Controller
Imports Intelledox.Model

Namespace Intelledox.DataObjects

    Public MustInherit Class DataMemberBase
        Public Enum IDTypeEnum
            IDType_PrimaryKey
            UserGuid
        End Enum
    End Class

    Public Class UserRoles
        Public Property IsAdmin As Boolean
    End Class

    Public Class User
        Inherits DataMemberBase

        Private Shared ReadOnly CommonPasswords As String() = {"password", "password1", "password123", "12345678", "123456789", "qwerty123", "letmein1", "welcome1", "abc12345", "iloveyou1"}

        Private m_Hash As String = ""
        Private m_PasswordChanged As Boolean

        Public Property UserId As Integer
        Public Property UserGuid As Guid
        Public Property BusinessUnitGuid As Guid
        Public Property Username As String
        Public Property PasswordSalt As String = ""
        Public Property PasswordFormat As Integer = 4
        Public Property ChangePassword As Boolean
        Public Property IsDisabled As Boolean
        Public Property Roles As New UserRoles

        ''' <summary>The portal makes every user empty, as New User("", ""), then loads or fills it.</summary>
        Public Sub New(username As String, password As String)
            Me.Username = username
        End Sub

        ''' <summary>Set with plain text; reads back as the salted format-4 hash.</summary>
        Public Property Password As String
            Get
                Return m_Hash
            End Get
            Set(value As String)
                If String.IsNullOrEmpty(PasswordSalt) Then PasswordSalt = UserController.CreateSalt()
                m_Hash = UserController.HashPasswordFormat4(value, PasswordSalt)
                PasswordFormat = 4
                m_PasswordChanged = True
            End Set
        End Property

        Public Sub Load(id As Object, idType As IDTypeEnum)
            Dim row = Db.Rows("SELECT user_id, user_guid, business_unit_guid, username, pwd_hash, pwd_salt, pwd_format, change_password, disabled, is_admin FROM app_user WHERE " &
                              If(idType = IDTypeEnum.UserGuid, "user_guid = @p0", "user_id = @p0"),
                              If(idType = IDTypeEnum.UserGuid, CObj(New Guid(id.ToString())), CObj(CInt(id))))(0)
            UserId = CInt(row("user_id"))
            UserGuid = CType(row("user_guid"), Guid)
            BusinessUnitGuid = CType(row("business_unit_guid"), Guid)
            Username = CStr(row("username"))
            m_Hash = CStr(row("pwd_hash"))
            PasswordSalt = CStr(row("pwd_salt"))
            PasswordFormat = CInt(row("pwd_format"))
            ChangePassword = CBool(row("change_password"))
            IsDisabled = CBool(row("disabled"))
            Roles.IsAdmin = CBool(row("is_admin"))
            m_PasswordChanged = False
        End Sub

        ''' <summary>Saves the loaded user; a new password also goes into its history.</summary>
        Public Sub Update()
            Db.Execute("UPDATE app_user SET username = @p1, pwd_hash = @p2, pwd_salt = @p3, pwd_format = @p4, change_password = @p5, disabled = @p6 WHERE user_guid = @p0",
                       UserGuid, Username, m_Hash, PasswordSalt, PasswordFormat, ChangePassword, IsDisabled)
            If m_PasswordChanged Then
                Db.Execute("INSERT INTO password_history (user_guid, pwd_hash, pwd_salt, pwd_format) VALUES (@p0, @p1, @p2, @p3)", UserGuid, m_Hash, PasswordSalt, PasswordFormat)
                m_PasswordChanged = False
            End If
        End Sub

        ''' <summary>
        ''' Checks the plain password against the tenant's minimum length, its complexity rule
        ''' (three of upper case, lower case, digit and symbol), the common passwords and the last
        ''' passwords that the history count keeps.
        ''' </summary>
        Public Function ValidatePasswordAgainstSecuritySettings(plainPassword As String, hashedPassword As String, ByRef errorCode As PasswordValidationError) As Boolean
            errorCode = PasswordValidationError.None
            If plainPassword.Length < GlobalOptionsController.GetMinimumPasswordLength(BusinessUnitGuid, False) Then
                errorCode = PasswordValidationError.PasswordLength
            ElseIf GlobalOptionsController.GetOption(BusinessUnitGuid, "PasswordComplexity") = "True" AndAlso
                   {"[A-Z]", "[a-z]", "[0-9]", "[^A-Za-z0-9]"}.Count(Function(p) Text.RegularExpressions.Regex.IsMatch(plainPassword, p)) < 3 Then
                errorCode = PasswordValidationError.MinimumStrength
            ElseIf GlobalOptionsController.GetOption(BusinessUnitGuid, "DisallowCommonPasswords") = "True" AndAlso
                   CommonPasswords.Contains(plainPassword.ToLowerInvariant()) Then
                errorCode = PasswordValidationError.DisallowedPassword
            ElseIf Db.Rows("SELECT pwd_hash, pwd_salt, pwd_format FROM password_history WHERE user_guid = @p0 ORDER BY history_id DESC LIMIT @p1",
                           UserGuid, GlobalOptionsController.GetPasswordHistoryCount(BusinessUnitGuid, False)).
                   Any(Function(h) UserController.PasswordMatches(plainPassword, CStr(h("pwd_hash")), CStr(h("pwd_salt")), CInt(h("pwd_format")))) Then
                errorCode = PasswordValidationError.PreviousPasswords
            End If
            Return errorCode = PasswordValidationError.None
        End Function
    End Class

End Namespace
