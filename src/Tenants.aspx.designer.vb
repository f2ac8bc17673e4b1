Option Strict On
Option Explicit On


Partial Public Class Tenants
End Class
