Imports Intelledox.Controller

''' <summary>
''' Page for managing tenants.
''' </summary>
Public Class tenants
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' The base pre-render runs first so the saved script-manager state includes anything
    ''' registered earlier in the page cycle.
    ''' </summary>
    Protected Overrides Sub OnPreRender(e As EventArgs)
        MyBase.OnPreRender(e)
        QuestionController.SaveScriptManager(ScriptManager1.GetState())
    End Sub

End Class
