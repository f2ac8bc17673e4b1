Option Strict On
Option Explicit On


Partial Public Class tenants
End Class
