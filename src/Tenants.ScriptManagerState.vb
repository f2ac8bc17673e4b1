' Saves the tenants page's script manager state through the question controller before each
' render.
Imports Intelledox.Controller

Partial Public Class Tenants
    Inherits BasePage

    Protected Overrides Sub OnPreRender(e As EventArgs)
        MyBase.OnPreRender(e)
        QuestionController.SaveScriptManager(ScriptManager1.GetState())
    End Sub

End Class
