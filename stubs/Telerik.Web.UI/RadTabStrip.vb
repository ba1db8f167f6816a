' Stand-in for Telerik.Web.UI's RadTabStrip, RadMultiPage and RadPageView: choosing a tab posts back and
' shows its page view. The choice is kept in view state.
Imports System.Web.UI
Imports System.Web.UI.WebControls

<ParseChildren(True)>
Public Class RadTabStrip
    Inherits WebControl
    Implements IPostBackEventHandler

    Public ReadOnly Property Tabs As New List(Of RadTab)

    Public Property MultiPageID As String

    Public Property SelectedIndex As Integer
        Get
            Return If(ViewState("SelectedIndex"), 0)
        End Get
        Set(value As Integer)
            ViewState("SelectedIndex") = value
        End Set
    End Property

    Public Sub New()
        MyBase.New(HtmlTextWriterTag.Div)
    End Sub

    Protected Overrides Sub RenderContents(writer As HtmlTextWriter)
        For i As Integer = 0 To Tabs.Count - 1
            writer.AddAttribute(HtmlTextWriterAttribute.Href, Page.ClientScript.GetPostBackClientHyperlink(Me, i.ToString()))
            writer.AddStyleAttribute(HtmlTextWriterStyle.Padding, "4px 12px")
            If i = SelectedIndex Then writer.AddStyleAttribute(HtmlTextWriterStyle.FontWeight, "bold")
            writer.RenderBeginTag(HtmlTextWriterTag.A)
            writer.WriteEncodedText(Tabs(i).Text)
            writer.RenderEndTag()
        Next
    End Sub

    ''' <summary>
    ''' A tab change selects the same index in the multipage. It doesn't validate.
    ''' </summary>
    Public Sub RaisePostBackEvent(eventArgument As String) Implements IPostBackEventHandler.RaisePostBackEvent
        SelectedIndex = CInt(eventArgument)
        CType(NamingContainer.FindControl(MultiPageID), RadMultiPage).SelectedIndex = SelectedIndex
    End Sub

End Class

Public Class RadTab

    Public Property Text As String

End Class

Public Class RadMultiPage
    Inherits Panel

    Public Property SelectedIndex As Integer
        Get
            Return If(ViewState("SelectedIndex"), 0)
        End Get
        Set(value As Integer)
            ViewState("SelectedIndex") = value
        End Set
    End Property

    ''' <summary>
    ''' Every page view is rendered, so that its fields post back; all but the selected one are hidden.
    ''' </summary>
    Protected Overrides Sub RenderChildren(writer As HtmlTextWriter)
        Dim views As List(Of RadPageView) = Controls.OfType(Of RadPageView)().ToList()
        For i As Integer = 0 To views.Count - 1
            If i <> SelectedIndex Then views(i).Style(HtmlTextWriterStyle.Display) = "none"
        Next
        MyBase.RenderChildren(writer)
    End Sub

End Class

Public Class RadPageView
    Inherits Panel
End Class
