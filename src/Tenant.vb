''' <summary>
''' One row of the tenant list.
''' </summary>
Public Class Tenant
    Public Property BusinessUnitGUID As Guid
    Public Property Name As String
    Public Property TenantType As String
    Public Property LicenseExpiryDate As DateTime
    Public Property UserCount As Integer
    Public Property InternalProjectCount As Integer
    Public Property AnonymousProjectCount As Integer
    Public Property Disabled As Boolean
End Class
