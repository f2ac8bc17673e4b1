' Base page whose IsImageValid accepts an upload only if no file was posted or the file's
' extension is on a fixed image list.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Public Class BasePage
    Inherits System.Web.UI.Page

    Public Function IsImageValid(fileUpload As FileUpload) As Boolean
        Dim validExtensions As ArrayList = New ArrayList(Split(".bmp,.emf,.gif,.jpeg,.jpg,.png,.rle,.tiff,.wmf", ","))

        ' BinarySearch needs a sorted list, so any new extension must keep the literal in
        ' alphabetical order.
        If (fileUpload.HasFile AndAlso validExtensions.BinarySearch(Intelledox.Common.Functions.SafeGetExtension(fileUpload.FileName), New CaseInsensitiveComparer()) >= 0) OrElse Not fileUpload.HasFile Then
            Return True
        End If

        Return False
    End Function

End Class
