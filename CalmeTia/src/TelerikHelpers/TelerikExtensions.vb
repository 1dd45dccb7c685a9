' Extension helpers for Telerik WinForms controls. They join the checked items of a checked
' drop-down into a comma-separated string and find a tree node's on-screen rectangle. They also
' select a list view item, optionally setting the current column, and return item and column
' positions within their owning collections. Each helper reaches the owning control through the
' reference the Telerik item carries.
Imports Telerik.WinControls.UI
Imports System.Runtime.CompilerServices
Imports System.Text
Imports Telerik.WinControls.Primitives

Namespace TelerikHelpers
<HideModuleName()>
Module TelerikExtensions

    ''' <summary>
    ''' Example: checked items with values 3 and 7 give "3,7", because the final comma is trimmed.
    ''' No checked items give "". A Tag or Value that is Nothing throws on ToString.
    ''' </summary>
    <Extension>
    Friend Function GetCommaDelimitedList(checkedDropDownList As RadCheckedDropDownList, valueAttribute As ListDataItemValueAttribute) As String
        Dim sb As New StringBuilder
        For Each i As RadCheckedListDataItem In checkedDropDownList.CheckedItems
            If valueAttribute = ListDataItemValueAttribute.TagAttribute Then
                sb.Append(i.Tag.ToString)
            ElseIf valueAttribute = ListDataItemValueAttribute.ValueAttribute Then
                sb.Append(i.Value.ToString)
            End If
            sb.Append(",")
        Next
        If sb.Length > 0 Then sb.Length -= 1
        Return sb.ToString
    End Function

    Friend Enum ListDataItemValueAttribute
        ValueAttribute = 0
        TagAttribute = 1
    End Enum


    <Extension>
    Friend Function GetTreeNodeBounds(node As RadTreeNode) As Rectangle
        ' Searches only the node elements that are current children of the view element. If none
        ' matches, Nothing is returned, which for Rectangle means Rectangle.Empty.
        Dim c = node.TreeViewElement.ViewElement.Children.Cast(Of TreeNodeElement).FirstOrDefault(Function(n) n.Data.Equals(node))
        If c IsNot Nothing Then
            Return c.BoundingRectangle
        End If
        Return Nothing
    End Function

#Region "EnsureVisible and IndexOf extensions"

    ''' <summary>
    ''' Works only by making the item the owning list's selected item.
    ''' </summary>
    <Extension>
    Friend Sub EnsureVisible(item As ListViewDataItem)
        item.ListView.SelectedItem = item
    End Sub

    <Extension>
    Friend Sub EnsureVisible(item As ListViewDataItem, columnIndex As Integer)
        item.ListView.SelectedItem = item
        item.ListView.CurrentColumn = item.ListView.Columns(columnIndex)
    End Sub

    <Extension>
    Friend Sub EnsureVisible(listview As RadListView, item As ListViewDataItem, columnIndex As Integer)
        listview.SelectedItem = item
        listview.CurrentColumn = listview.Columns(columnIndex)
    End Sub

    <Extension>
    Friend Function Index(item As ListViewDataItem) As Integer
        Return item.ListView.Items.IndexOf(item)
    End Function

    <Extension>
    Friend Function Index(column As ListViewDetailColumn) As Integer
        Return column.Owner.Columns.IndexOf(column)
    End Function

    ''' <summary>
    ''' Looks the column up by key first, then returns that column's position in the collection.
    ''' </summary>
    <Extension>
    Friend Function IndexOfKey(columns As ListViewColumnCollection, key As String) As Integer
        Return columns.IndexOf(columns(key))
    End Function

#End Region

End Module
End Namespace
