' Stand-in for Telerik.Web.UI's RadMenu: its items render as links, a child under its parent; clicking
' one posts back and raises ItemClick. Values set in code are kept in view state.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Public Delegate Sub RadMenuEventHandler(sender As Object, e As RadMenuEventArgs)

<ParseChildren(True)>
Public Class RadMenu
    Inherits WebControl
    Implements IPostBackEventHandler

    Public Event ItemClick As RadMenuEventHandler

    Public ReadOnly Property Items As New List(Of RadMenuItem)

    ''' <summary>
    ''' Every item of the menu, each parent before its children.
    ''' </summary>
    Private Shared Function AllItems(items As List(Of RadMenuItem)) As List(Of RadMenuItem)
        Return items.SelectMany(Function(item) {item}.Concat(AllItems(item.Items))).ToList()
    End Function

    Public Sub New()
        MyBase.New(HtmlTextWriterTag.Div)
    End Sub

    Protected Overrides Sub RenderContents(writer As HtmlTextWriter)
        RenderItems(writer, Items)
    End Sub

    Private Sub RenderItems(writer As HtmlTextWriter, items As List(Of RadMenuItem))
        writer.RenderBeginTag(HtmlTextWriterTag.Ul)
        For Each item As RadMenuItem In items
            writer.RenderBeginTag(HtmlTextWriterTag.Li)
            ' Every level is written out as nested lists that are all visible at once. Telerik's
            ' RadMenu opens child items through its client script.
            If item.PostBack Then writer.AddAttribute(HtmlTextWriterAttribute.Href, Page.ClientScript.GetPostBackClientHyperlink(Me, AllItems(Me.Items).IndexOf(item).ToString()))
            writer.RenderBeginTag(HtmlTextWriterTag.A)
            If item.ImageUrl <> "" Then
                writer.AddAttribute(HtmlTextWriterAttribute.Src, ResolveUrl(item.ImageUrl))
                writer.RenderBeginTag(HtmlTextWriterTag.Img)
                writer.RenderEndTag()
            End If
            writer.WriteEncodedText(item.Text)
            writer.RenderEndTag()
            If item.Items.Count > 0 Then RenderItems(writer, item.Items)
            writer.RenderEndTag()
        Next
        writer.RenderEndTag()
    End Sub

    Public Sub RaisePostBackEvent(eventArgument As String) Implements IPostBackEventHandler.RaisePostBackEvent
        RaiseEvent ItemClick(Me, New RadMenuEventArgs(AllItems(Items)(CInt(eventArgument))))
    End Sub

    Protected Overrides Function SaveViewState() As Object
        Return New Pair(MyBase.SaveViewState(), AllItems(Items).Select(Function(item) item.Value).ToArray())
    End Function

    Protected Overrides Sub LoadViewState(savedState As Object)
        Dim state As Pair = CType(savedState, Pair)
        MyBase.LoadViewState(state.First)
        Dim values As String() = CType(state.Second, String())
        Dim menuItems As List(Of RadMenuItem) = AllItems(Items)
        For i As Integer = 0 To values.Length - 1
            menuItems(i).Value = values(i)
        Next
    End Sub

End Class

<ParseChildren(True)>
Public Class RadMenuItem
    Inherits MarkupObject

    Public Property Text As String = ""

    Public Property Value As String = ""

    Public Property ImageUrl As String = ""

    ''' <summary>
    ''' False: clicking the item doesn't post back.
    ''' </summary>
    Public Property PostBack As Boolean = True

    Public ReadOnly Property Items As New List(Of RadMenuItem)

End Class

Public Class RadMenuEventArgs
    Inherits EventArgs

    Public Sub New(item As RadMenuItem)
        Me.Item = item
    End Sub

    Public ReadOnly Property Item As RadMenuItem

End Class
