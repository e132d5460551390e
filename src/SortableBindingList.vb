' Lets a bound grid sort the list by one property: ApplySortCore reorders the items and records
' the sort, which the Core properties report back to BindingList.
Imports System.ComponentModel

''' <summary>
''' A BindingList that a bound grid can sort by clicking a column header.
''' </summary>
Public Class SortableBindingList(Of T)
    Inherits BindingList(Of T)

    Private _IsSorted As Boolean
    Private _SortDirection As ListSortDirection
    Private _SortProperty As PropertyDescriptor

    Protected Overrides ReadOnly Property SupportsSortingCore As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overrides ReadOnly Property IsSortedCore As Boolean
        Get
            Return _IsSorted
        End Get
    End Property

    Protected Overrides ReadOnly Property SortDirectionCore As ListSortDirection
        Get
            Return _SortDirection
        End Get
    End Property

    Protected Overrides ReadOnly Property SortPropertyCore As PropertyDescriptor
        Get
            Return _SortProperty
        End Get
    End Property

    Protected Overrides Sub ApplySortCore(prop As PropertyDescriptor, direction As ListSortDirection)
        Dim Sorted As List(Of T) = Items.OrderBy(Function(item) prop.GetValue(item)).ToList
        ' Reversing the ascending result gives descending order: keys 3,1,2 sort to 1,2,3, then
        ' 3,2,1, and items with equal keys also end up swapped.
        If direction = ListSortDirection.Descending Then Sorted.Reverse()
        Items.Clear()
        For Each item As T In Sorted
            Items.Add(item)
        Next
        _SortProperty = prop
        _SortDirection = direction
        _IsSorted = True
        ' Changes made through Items raise no item events, so one Reset makes the grid reload
        ' every row.
        OnListChanged(New ListChangedEventArgs(ListChangedType.Reset, -1))
    End Sub

    Protected Overrides Sub RemoveSortCore()
        ' Only the flag is cleared; the items keep their sorted order.
        _IsSorted = False
    End Sub
End Class
