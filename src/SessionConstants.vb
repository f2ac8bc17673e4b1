''' <summary>
''' Session keys the portal shares between pages.
''' </summary>
Public NotInheritable Class SessionConstants
    Private Sub New()
    End Sub

    ''' <summary>The session key under which a company logo is kept.</summary>
    Public Const CompanyLogo As String = "CompanyLogo"
End Class
