' Reads and writes portal user records through stored procedures, using SqlHelper for each round
' trip. FindUserByUsername loads the stored hash, salt, format and status flags that a login check
' needs, while FindUserByUserGuid loads only the guid and username. UpdateUser writes the password
' fields back. Both finders return Nothing when the procedure yields no row. The Using blocks
' dispose the reader, which also closes the connection that SqlHelper handed to it.
Imports System.Data.SqlClient
Imports Intelledox.Model

Public Class LoginController

    Public Shared Function FindUserByUsername(username As String) As User
        Dim userInfo As User = Nothing

        Using reader As SqlDataReader = SqlHelper.ExecuteReader(ApplicationSettings.ConnPortal(), "EXEC spMultiTenantAdmin_UserByUsername @Username", New SqlParameter("@Username", username))
            ' Only the first row is read; any further rows are ignored.
            If reader.Read() Then
                userInfo = New User()
                userInfo.UserGuid = New Guid(reader("UserGuid").ToString())
                userInfo.Username = reader("Username").ToString()
                userInfo.Password = reader("PwdHash").ToString()
                userInfo.PasswordSalt = reader("PwdSalt").ToString()
                ' These raw column values are converted implicitly to the property types, so a
                ' DBNull in one of these columns fails the conversion.
                userInfo.PasswordFormat = reader("PwdFormat")
                userInfo.ChangePassword = reader("ChangePassword")
                userInfo.IsDisabled = reader("Disabled")
            End If
        End Using

        Return userInfo
    End Function

    Public Shared Function FindUserByUserGuid(userGuid As Guid) As User
        Dim userInfo As User = Nothing

        Using reader As SqlDataReader = SqlHelper.ExecuteReader(ApplicationSettings.ConnPortal(), "EXEC spMultiTenantAdmin_UserByUserGuid @UserGuid", New SqlParameter("@UserGuid", userGuid))
            If reader.Read() Then
                userInfo = New User()
                userInfo.UserGuid = New Guid(reader("UserGuid").ToString())
                userInfo.Username = reader("Username").ToString()
            End If
        End Using

        Return userInfo
    End Function

    Public Shared Sub UpdateUser(userInfo As User)
        ' No guid is sent; of the values passed, only @Username can identify the account, so the
        ' username must match the stored one.
        SqlHelper.ExecuteNonQuery(ApplicationSettings.ConnPortal(), "EXEC spMultiTenantAdmin_UpdateUser @Username, @Password, @PasswordSalt, @PwdFormat, @ChangePassword", New SqlParameter("@Username", userInfo.Username),
                                                                          New SqlParameter("@Password", userInfo.Password),
                                                                          New SqlParameter("@PasswordSalt", userInfo.PasswordSalt),
                                                                          New SqlParameter("@PwdFormat", userInfo.PasswordFormat),
                                               New SqlParameter("@ChangePassword", userInfo.ChangePassword))
    End Sub

End Class
