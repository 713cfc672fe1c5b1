Imports System.ComponentModel
Imports Act.Framework

''' <summary>
''' The rows of one query and the base query they refine. Each row's Index is its place in the
''' list; the grid sorts on it, and moving a row swaps two indexes.
''' </summary>
Public Class QueryItemsList
    Inherits BindingList(Of QueryItem)

    Private _ActFwk As ActFramework
    Private _IsSorted As Boolean

    Public Sub New()
    End Sub

    Public Sub New(ByVal ActFwk As ActFramework)
        Me.SetActFwk(ActFwk)
    End Sub

    Public Sub SetActFwk(ByVal ActFwk As ActFramework)
        _ActFwk = ActFwk
    End Sub

    Public Property BaseQuery As BaseQuery

    ''' <summary>
    ''' A row with no table, field or operator chosen (such as a new grid row left untouched).
    ''' </summary>
    Private Shared Function IsEmpty(ByVal Item As QueryItem) As Boolean
        Return Item.Table Is Nothing AndAlso Item.Field Is Nothing AndAlso Item.Operator Is Nothing
    End Function

    ''' <summary>
    ''' True when a base query is chosen and every row that is not empty is complete.
    ''' </summary>
    Public Function IsQueryValid() As Boolean
        If Me.BaseQuery Is Nothing Then Return False
        For Each qi As QueryItem In Me
            If Not IsEmpty(qi) AndAlso Not qi.IsValid() Then Return False
        Next
        Return True
    End Function

    Public Sub RemoveEmptyQueryItems()
        For i As Integer = Me.Count - 1 To 0 Step -1
            If IsEmpty(Me(i)) Then Me.RemoveAt(i)
        Next
    End Sub

    Public Function AreParenthesisBalanced() As Boolean
        Dim Depth As Integer = 0
        For Each qi As QueryItem In Me
            Depth += qi.LParenthesis.Length
            Depth -= qi.RParenthesis.Length
            If Depth < 0 Then Return False
        Next
        Return Depth = 0
    End Function

    Public Function GetQueryItem(ByVal Index As Integer) As QueryItem
        For Each qi As QueryItem In Me
            If qi.Index = Index Then Return qi
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Exchanges the places of two rows; ApplySort then shows them in their new order.
    ''' </summary>
    Public Sub Swap(ByVal Item1 As QueryItem, ByVal Item2 As QueryItem)
        Dim i As Integer = Item1.Index
        Item1.Index = Item2.Index
        Item2.Index = i
    End Sub

    ''' <summary>
    ''' Sorts the rows on a property, or on Index when none is given.
    ''' </summary>
    Public Overloads Sub ApplySort(ByVal [Property] As PropertyDescriptor, ByVal Direction As ListSortDirection)
        Me.ApplySortCore([Property], Direction)
    End Sub

    Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As QueryItem)
        item.Index = index
        MyBase.InsertItem(index, item)
    End Sub

    Protected Overrides Sub RemoveItem(ByVal index As Integer)
        MyBase.RemoveItem(index)
        For i As Integer = 0 To Me.Items.Count - 1
            Me.Items(i).Index = i
        Next
    End Sub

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

    Protected Overrides Sub ApplySortCore(ByVal prop As PropertyDescriptor, ByVal direction As ListSortDirection)
        Dim Key As Func(Of QueryItem, Object) = Function(qi) If(prop Is Nothing, CObj(qi.Index), prop.GetValue(qi))
        Dim Sorted As List(Of QueryItem)
        If direction = ListSortDirection.Ascending Then
            Sorted = Me.Items.OrderBy(Key).ToList()
        Else
            Sorted = Me.Items.OrderByDescending(Key).ToList()
        End If
        Me.Items.Clear()
        For Each qi As QueryItem In Sorted
            Me.Items.Add(qi)
        Next
        _IsSorted = True
        Me.OnListChanged(New ListChangedEventArgs(ListChangedType.Reset, -1))
    End Sub

    Protected Overrides Sub RemoveSortCore()
        _IsSorted = False
    End Sub

End Class
