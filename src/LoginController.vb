Imports System.Data.SqlClient
Imports Intelledox.Model

Public Class LoginController

    ''' <summary>
    ''' Returns Nothing when no user matches; only the first row is read.
    ''' </summary>
    Public Shared Function FindUserByUsername(username As String) As User
        Dim tenant As User = Nothing

        Using reader As SqlDataReader = SqlHelper.ExecuteReader(ApplicationSettings.ConnPortal(), "EXEC spMultiTenantAdmin_UserByUsername @Username", New SqlParameter("@Username", username))
            If reader.Read() Then
                tenant = New User()
                tenant.UserGuid = New Guid(reader("UserGuid").ToString())
                tenant.Username = reader("Username").ToString()
                tenant.Password = reader("PwdHash").ToString()
                tenant.PasswordSalt = reader("PwdSalt").ToString()
                tenant.PasswordFormat = reader("PwdFormat")
                tenant.ChangePassword = reader("ChangePassword")
                tenant.IsDisabled = reader("Disabled")
            End If
        End Using

        Return tenant
    End Function

    ''' <summary>
    ''' Only the guid and username are filled. Password, salt and flags keep their defaults, so this
    ''' result cannot feed UpdateUser or a login check.
    ''' </summary>
    Public Shared Function FindUserByUserGuid(userGuid As Guid) As User
        Dim tenant As User = Nothing

        Using reader As SqlDataReader = SqlHelper.ExecuteReader(ApplicationSettings.ConnPortal(), "EXEC spMultiTenantAdmin_UserByUserGuid @UserGuid", New SqlParameter("@UserGuid", userGuid))
            If reader.Read() Then
                tenant = New User()
                tenant.UserGuid = New Guid(reader("UserGuid").ToString())
                tenant.Username = reader("Username").ToString()
            End If
        End Using

        Return tenant
    End Function

    ''' <summary>
    ''' Only these five values are sent and the guid is not, so the procedure has only the username
    ''' to find the user.
    ''' </summary>
    Public Shared Sub UpdateUser(userInfo As User)
        SqlHelper.ExecuteNonQuery(ApplicationSettings.ConnPortal(), "EXEC spMultiTenantAdmin_UpdateUser @Username, @Password, @PasswordSalt, @PwdFormat, @ChangePassword", New SqlParameter("@Username", userInfo.Username),
                                                                          New SqlParameter("@Password", userInfo.Password),
                                                                          New SqlParameter("@PasswordSalt", userInfo.PasswordSalt),
                                                                          New SqlParameter("@PwdFormat", userInfo.PasswordFormat),
                                               New SqlParameter("@ChangePassword", userInfo.ChangePassword))
    End Sub

End Class
