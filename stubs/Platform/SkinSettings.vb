' Stand-in for the skin settings control of the platform's management application
' (Intelledox.Manage.SkinSettings), which is not rebuilt: it loads the tenant's skin on Save.
Imports System.Web.UI
Imports Intelledox.Controller

Namespace Intelledox.Manage

    Public Class SkinSettings
        Inherits UserControl

        Public Property BusinessUnitGuid As Guid
        Public Property HasMobileLicenses As Boolean
        Public Property RedirectUrl As String
        Public Property ResetUrl As String
        Public Property Skin As Intelledox.Model.Skin
        Public Property ErrorId As String

        ''' <summary>Loads the tenant's skin into Skin; sets ErrorId when it cannot.</summary>
        Public Sub Save()
            Try
                Skin = SkinController.GetTenantSkin(BusinessUnitGuid, False, True)
            Catch ex As Data.SqlClient.SqlException
                ErrorId = "SkinLoad"
            End Try
        End Sub

        Public Function ErrorIdToMessage(errorId As String) As String
            Return "The skin settings could not be saved (" & errorId & ")."
        End Function
    End Class

End Namespace
