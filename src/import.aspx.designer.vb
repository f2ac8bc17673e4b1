Option Strict On
Option Explicit On


Partial Public Class import

    Protected WithEvents ScriptManager1 As Global.System.Web.UI.ScriptManager
End Class
