Option Strict On
Option Explicit On


Partial Public Class tenantprovision
End Class
