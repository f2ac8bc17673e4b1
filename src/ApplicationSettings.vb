' Returns the portal connection string from the "ConnectionString" entry, with its provider part
' stripped.
Imports System.Configuration

Public Class ApplicationSettings

    Private Sub New()
    End Sub

    Public Shared Function ConnPortal() As String
        Return Intelledox.Common.Functions.GetProviderlessConnectionString(ConfigurationManager.ConnectionStrings("ConnectionString").ConnectionString)
    End Function

End Class
