' Stand-in for Telerik.Web.UI's AJAX controls and RadButton, built on ASP.NET's own controls.
' No AJAX: where Telerik would update part of the page, a plain full postback does.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Public Class RadScriptManager
    Inherits ScriptManager
End Class

''' <summary>
''' Parsed with its AjaxSettings, no effect.
''' </summary>
<ParseChildren(True)>
Public Class RadAjaxManager
    Inherits Control

    Public Property AsyncPostBackTimeout As Integer

    Public ReadOnly Property AjaxSettings As New List(Of AjaxSetting)

End Class

<ParseChildren(True, "UpdatedControls")>
Public Class AjaxSetting

    Public Property AjaxControlID As String

    Public ReadOnly Property UpdatedControls As New List(Of AjaxUpdatedControl)

End Class

Public Class AjaxUpdatedControl

    Public Property ControlID As String

    Public Property UpdatePanelRenderMode As UpdatePanelRenderMode

End Class

Public Class RadAjaxPanel
    Inherits Panel
End Class

''' <summary>
''' Its content isn't shown.
''' </summary>
Public Class RadAjaxLoadingPanel
    Inherits Panel

    Protected Overrides Sub Render(writer As HtmlTextWriter)
    End Sub

End Class

Public Class RadCodeBlock
    Inherits Control
End Class

Public Class RadButton
    Inherits Button
End Class
