' Server-side validators for the image uploads on a global options admin page. Three of them defer
' to the base page's file-extension check. The initial-logo validator decodes the upload and
' checks its actual image format. With no upload, it passes only when the checkbox is ticked and a
' logo for "interview" is already in session.
Imports System.Drawing.Imaging
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Class Administration_GlobalOption
    Inherits BasePage


    Protected Sub cvLogo_ServerValidate(sender As Object, e As ServerValidateEventArgs)
        e.IsValid = IsImageValid(fuLogo)
    End Sub

    Protected Sub cvSignOn_ServerValidate(sender As Object, e As ServerValidateEventArgs)
        e.IsValid = IsImageValid(fuSignOn)
    End Sub

    Protected Sub cvWebsite_ServerValidate(sender As Object, e As ServerValidateEventArgs)
        e.IsValid = IsImageValid(fuWebsite)
    End Sub

    Protected Sub cvInitialLogo_ServerValidate(sender As Object, e As ServerValidateEventArgs)
        e.IsValid = True
        If fuInitialLogo.HasFile Then
            Dim bmp As System.Drawing.Bitmap

            Try
                ' Bitmap.FromStream throws ArgumentException when the stream is not a decodable
                ' image, and the Catch below turns that into a validation failure.
                bmp = System.Drawing.Bitmap.FromStream(fuInitialLogo.PostedFile.InputStream)

                ' The check uses the decoded format, not the file name, so a renamed non-image
                ' fails here.
                If Not (bmp.RawFormat.Equals(ImageFormat.Bmp) OrElse _
                            bmp.RawFormat.Equals(ImageFormat.Gif) OrElse _
                            bmp.RawFormat.Equals(ImageFormat.Jpeg) OrElse _
                            bmp.RawFormat.Equals(ImageFormat.Png) OrElse _
                            bmp.RawFormat.Equals(ImageFormat.Tiff) OrElse _
                            bmp.RawFormat.Equals(ImageFormat.Wmf)) Then
                    e.IsValid = False
                End If

                bmp.Dispose()
            Catch ex As ArgumentException
                e.IsValid = False
            End Try
        ElseIf chkInitialLogo.Checked AndAlso Not Session(SessionConstants.CompanyLogo & "interview") Is Nothing Then
            e.IsValid = True
        Else
            ' Reached when nothing was uploaded and either the box is unticked or no session logo
            ' exists.
            e.IsValid = False
        End If
    End Sub
End Class
