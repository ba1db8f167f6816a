' Stand-in for Telerik.Web.UI's RadGrid, built on ASP.NET's GridView: the MasterTableView's columns and
' data keys, NeedDataSource, ItemDataBound and paging. Sorting, filtering, column resizing and reordering
' are left out; their settings in the markup are accepted and have no effect.
Imports System.ComponentModel
Imports System.Web.UI
Imports System.Web.UI.WebControls

Public Class RadGrid
    Inherits GridView

    Public Event NeedDataSource(sender As Object, e As GridNeedDataSourceEventArgs)

    Public Event ItemDataBound(sender As Object, e As GridItemEventArgs)

    Public ReadOnly Property MasterTableView As New GridTableView(Me)

    Public ReadOnly Property GroupingSettings As New GridSettings

    Public ReadOnly Property ClientSettings As New GridSettings

    Public ReadOnly Property FilterMenu As New GridSettings

    Public Overrides Property AllowSorting As Boolean
        Get
            Return False
        End Get
        Set(value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' Raises NeedDataSource and binds the DataSource that its handler sets.
    ''' </summary>
    Public Sub Rebind()
        RaiseEvent NeedDataSource(Me, New GridNeedDataSourceEventArgs())
        DataBind()
    End Sub

    ''' <summary>
    ''' The grid binds when it first loads. On a postback its rows come back from view state.
    ''' </summary>
    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        If Not Page.IsPostBack Then Rebind()
    End Sub

    Protected Overrides Sub OnPageIndexChanging(e As GridViewPageEventArgs)
        PageIndex = e.NewPageIndex
        Rebind()
    End Sub

    Protected Overrides Function CreateRow(rowIndex As Integer, dataSourceIndex As Integer, rowType As DataControlRowType, rowState As DataControlRowState) As GridViewRow
        If rowType = DataControlRowType.DataRow Then Return New GridDataItem(rowIndex, dataSourceIndex, rowState)
        Return MyBase.CreateRow(rowIndex, dataSourceIndex, rowType, rowState)
    End Function

    Protected Overrides Sub OnRowDataBound(e As GridViewRowEventArgs)
        MyBase.OnRowDataBound(e)
        If TypeOf e.Row Is GridDataItem Then RaiseEvent ItemDataBound(Me, New GridItemEventArgs(CType(e.Row, GridDataItem)))
    End Sub

End Class

''' <summary>
''' An object of the markup whose attributes without a property here are accepted and dropped.
''' </summary>
Public Class MarkupObject
    Implements IAttributeAccessor

    Public Function GetAttribute(key As String) As String Implements IAttributeAccessor.GetAttribute
        Return Nothing
    End Function

    Public Sub SetAttribute(key As String, value As String) Implements IAttributeAccessor.SetAttribute
    End Sub

End Class

''' <summary>
''' GroupingSettings, ClientSettings and FilterMenu: accepted, no effect.
''' </summary>
Public Class GridSettings
    Inherits MarkupObject

    Public ReadOnly Property Selecting As New MarkupObject

    Public ReadOnly Property Resizing As New MarkupObject

    Public ReadOnly Property CollapseAnimation As New MarkupObject

End Class

''' <summary>
''' The grid's one table: its DataKeyNames and Columns are the grid's own.
''' </summary>
Public Class GridTableView
    Inherits MarkupObject

    Private ReadOnly Grid As RadGrid

    Friend Sub New(grid As RadGrid)
        Me.Grid = grid
    End Sub

    <TypeConverter(GetType(StringArrayConverter))>
    Public Property DataKeyNames As String()
        Get
            Return Grid.DataKeyNames
        End Get
        Set(value As String())
            Grid.DataKeyNames = value
        End Set
    End Property

    Public ReadOnly Property Columns As DataControlFieldCollection
        Get
            Return Grid.Columns
        End Get
    End Property

End Class

Public Class GridTemplateColumn
    Inherits TemplateField

    Public Property UniqueName As String

    Public Property DataField As String

    Public Property DataType As String

    Public Property AllowFiltering As Boolean

    Public Property FilterControlWidth As Unit

End Class

Public Class GridItem
    Inherits GridViewRow

    Public Sub New(rowIndex As Integer, dataItemIndex As Integer, rowType As DataControlRowType, rowState As DataControlRowState)
        MyBase.New(rowIndex, dataItemIndex, rowType, rowState)
    End Sub

End Class

Public Class GridDataItem
    Inherits GridItem

    Public Sub New(rowIndex As Integer, dataItemIndex As Integer, rowState As DataControlRowState)
        MyBase.New(rowIndex, dataItemIndex, DataControlRowType.DataRow, rowState)
    End Sub

    ''' <summary>
    ''' The value of one of the DataKeyNames for this row.
    ''' </summary>
    Public Function GetDataKeyValue(keyName As String) As Object
        Return CType(NamingContainer, GridView).DataKeys(RowIndex).Values(keyName)
    End Function

End Class

Public Class GridNeedDataSourceEventArgs
    Inherits EventArgs
End Class

Public Class GridItemEventArgs
    Inherits EventArgs

    Public Sub New(item As GridItem)
        Me.Item = item
    End Sub

    Public ReadOnly Property Item As GridItem

End Class
