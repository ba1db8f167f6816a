' Stand-in for Telerik.Web.UI's RadListBox: a list of check boxes in which several items can be
' selected. The items, their attributes included, are kept in view state; the selection comes back with
' each postback.
Imports System.Collections.ObjectModel
Imports System.Collections.Specialized
Imports System.Web.UI
Imports System.Web.UI.WebControls

Public Class RadListBox
    Inherits WebControl
    Implements IPostBackDataHandler

    Public Sub New()
        MyBase.New(HtmlTextWriterTag.Div)
    End Sub

    Public ReadOnly Property Items As New RadListBoxItemCollection(Me)

    ''' <summary>
    ''' The order of SortItems: "Ascending" or "Descending".
    ''' </summary>
    Public Property Sort As String

    ''' <summary>
    ''' The first selected item, or Nothing.
    ''' </summary>
    Public ReadOnly Property SelectedItem As RadListBoxItem
        Get
            Return Items.FirstOrDefault(Function(item) item.Selected)
        End Get
    End Property

    Public Sub SortItems()
        Dim sorted As List(Of RadListBoxItem) = Items.OrderBy(Function(item) item.Text).ToList()
        If Sort = "Descending" Then sorted.Reverse()
        Items.Clear()
        sorted.ForEach(AddressOf Items.Add)
    End Sub

    Public Sub ClearSelection()
        For Each item As RadListBoxItem In Items
            item.Selected = False
        Next
    End Sub

    Protected Overrides Sub OnInit(e As EventArgs)
        MyBase.OnInit(e)
        Page.RegisterRequiresPostBack(Me)
    End Sub

    Protected Overrides Sub AddAttributesToRender(writer As HtmlTextWriter)
        MyBase.AddAttributesToRender(writer)
        writer.AddStyleAttribute(HtmlTextWriterStyle.Overflow, "auto")
    End Sub

    ''' <summary>
    ''' Each item renders as a check box, and checking it means Selected. Telerik's RadListBox keeps
    ''' Checked and Selected apart and shows check boxes only when CheckBoxes is set.
    ''' </summary>
    Protected Overrides Sub RenderContents(writer As HtmlTextWriter)
        For i As Integer = 0 To Items.Count - 1
            writer.AddAttribute(HtmlTextWriterAttribute.Class, "rlbItem")
            writer.AddAttribute(HtmlTextWriterAttribute.Title, Items(i).ToolTip)
            writer.RenderBeginTag(HtmlTextWriterTag.Label)
            writer.AddAttribute(HtmlTextWriterAttribute.Type, "checkbox")
            writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID)
            writer.AddAttribute(HtmlTextWriterAttribute.Value, i.ToString())
            If Items(i).Selected Then writer.AddAttribute(HtmlTextWriterAttribute.Checked, "checked")
            writer.RenderBeginTag(HtmlTextWriterTag.Input)
            writer.RenderEndTag()
            If Items(i).ImageUrl <> "" Then
                writer.AddAttribute(HtmlTextWriterAttribute.Src, ResolveUrl(Items(i).ImageUrl))
                writer.RenderBeginTag(HtmlTextWriterTag.Img)
                writer.RenderEndTag()
            End If
            writer.WriteEncodedText(Items(i).Text)
            writer.RenderEndTag()
            writer.WriteBreak()
        Next
    End Sub

    ''' <summary>
    ''' Selection is read back from the posted indexes of the checked boxes. Since this always
    ''' returns False, no change is ever reported, and no SelectedIndexChanged event is raised as
    ''' Telerik's control can.
    ''' </summary>
    Public Function LoadPostData(postDataKey As String, postCollection As NameValueCollection) As Boolean Implements IPostBackDataHandler.LoadPostData
        Dim checkedIndexes As String() = If(postCollection.GetValues(postDataKey), New String() {})
        For i As Integer = 0 To Items.Count - 1
            Items(i).Selected = checkedIndexes.Contains(i.ToString())
        Next
        Return False
    End Function

    Public Sub RaisePostDataChangedEvent() Implements IPostBackDataHandler.RaisePostDataChangedEvent
    End Sub

    ''' <summary>
    ''' Each item is kept as Text, Value, ImageUrl, ToolTip, then its attributes' names and values.
    ''' </summary>
    Protected Overrides Function SaveViewState() As Object
        Dim itemStates As New List(Of String())
        For Each item As RadListBoxItem In Items
            Dim itemState As New List(Of String) From {item.Text, item.Value, item.ImageUrl, item.ToolTip}
            For Each name As String In item.Attributes.Keys
                itemState.Add(name)
                itemState.Add(item.Attributes(name))
            Next
            itemStates.Add(itemState.ToArray())
        Next
        Return New Pair(MyBase.SaveViewState(), itemStates.ToArray())
    End Function

    Protected Overrides Sub LoadViewState(savedState As Object)
        Dim state As Pair = CType(savedState, Pair)
        MyBase.LoadViewState(state.First)
        Items.Clear()
        For Each itemState As String() In CType(state.Second, IEnumerable)
            Dim item As New RadListBoxItem(itemState(0), itemState(1)) With {.ImageUrl = itemState(2), .ToolTip = itemState(3)}
            For i As Integer = 4 To itemState.Length - 1 Step 2
                item.Attributes.Add(itemState(i), itemState(i + 1))
            Next
            Items.Add(item)
        Next
    End Sub

End Class

Public Class RadListBoxItem

    Public Sub New(text As String)
        Me.Text = text
    End Sub

    Public Sub New(text As String, value As String)
        Me.Text = text
        Me.Value = value
    End Sub

    Public Property Text As String = ""

    Public Property Value As String = ""

    Public Property ImageUrl As String = ""

    Public Property ToolTip As String = ""

    Public Property Selected As Boolean

    Public ReadOnly Property Attributes As New AttributeCollection(New StateBag())

    ''' <summary>
    ''' The list box whose Items hold this item.
    ''' </summary>
    Friend Property ListBox As RadListBox

End Class

''' <summary>
''' An item belongs to one list box at a time: adding it to another list takes it out of its old one.
''' </summary>
Public Class RadListBoxItemCollection
    Inherits Collection(Of RadListBoxItem)

    Private ReadOnly Owner As RadListBox

    Friend Sub New(owner As RadListBox)
        Me.Owner = owner
    End Sub

    Protected Overrides Sub InsertItem(index As Integer, item As RadListBoxItem)
        If item.ListBox IsNot Nothing Then item.ListBox.Items.Remove(item)
        item.ListBox = Owner
        MyBase.InsertItem(Math.Min(index, Count), item)
    End Sub

    Protected Overrides Sub RemoveItem(index As Integer)
        Me(index).ListBox = Nothing
        MyBase.RemoveItem(index)
    End Sub

    Protected Overrides Sub ClearItems()
        For Each item As RadListBoxItem In Me
            item.ListBox = Nothing
        Next
        MyBase.ClearItems()
    End Sub

End Class
