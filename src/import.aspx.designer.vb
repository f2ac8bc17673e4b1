Option Strict On
Option Explicit On


Partial Public Class import
End Class
