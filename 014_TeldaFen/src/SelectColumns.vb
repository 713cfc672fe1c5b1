' Lets the user pick and order grid columns from the fields of a CustomTable. Setting CustomTable
' fills the lstColumns explorer bar with one group per parent entity, each holding its fields
' sorted by display name. Setting SelectedFields afterwards moves the given columns' fields into
' lstSelectedFields, so CustomTable must be assigned first because that setter finds items by
' group and item key. The move buttons and double-clicks shift fields between the two lists, and
' the up and down buttons reorder them. Reading SelectedFields turns the right-hand list, in its
' order, back into GridColumn objects.
Imports NorreRen.Designer
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinExplorerBar

Public Class SelectColumns

    Private _CustomTable As CustomTable
    ''' <summary>
    ''' Holds the list passed to the SelectedFields setter, so the getter can hand back the same
    ''' GridColumn objects for fields that are still chosen instead of building new ones.
    ''' </summary>
    Private OriginalList As List(Of GridColumn)

    Public Property CustomTable() As CustomTable
        Get
            Return _CustomTable
        End Get
        Set(ByVal value As CustomTable)

            _CustomTable = value


            'Sort all fields by parent entity.
            Dim Entities As New Hashtable
            ' Buckets fields by ParentEntityName, with one ArrayList per entity; Hashtable key
            ' order is not defined, so the groups need not appear in the order the fields came in.
            For Each f As Field In CustomTable.FieldDescriptors
                If Not Entities.ContainsKey(f.ParentEntityName) Then
                    Entities.Add(f.ParentEntityName, New ArrayList)
                End If
                DirectCast(Entities.Item(f.ParentEntityName), ArrayList).Add(f)
            Next

            For Each EntityName As String In Entities.Keys

                ' An exception while building one group drops that group and moves on to the next
                ' entity.
                Try
                    Dim EntityGroup As New UltraExplorerBarGroup
                    EntityGroup.Key = EntityName
                    EntityGroup.Text = EntityName

                    'Sort the fields.
                    Dim l As ArrayList = DirectCast(Entities.Item(EntityName), ArrayList)
                    Dim fSort As New FieldSort
                    l.Sort(fSort)

                    For Each f As Field In l
                        Dim Item As New UltraExplorerBarItem
                        Item.Text = f.DisplayName
                        ' The key is the display name, and the SelectedFields setter finds items
                        ' in a group by this key.
                        Item.Key = f.DisplayName
                        Item.Tag = f
                        EntityGroup.Items.Add(Item)
                    Next
                    ' Only the group whose name matches the table's own DisplayName stays
                    ' expanded; the groups of related entities start collapsed.
                    If EntityName <> CustomTable.DisplayName Then
                        EntityGroup.Expanded = False
                    End If

                    lstColumns.Groups.Add(EntityGroup)

                Catch ex As Exception

                End Try

            Next
        End Set
    End Property

    Public Property SelectedFields() As List(Of GridColumn)
        Get
            ' OriginalList is assigned only by the setter; before that, every listed field becomes a
            ' new column.
            Dim ChosenFields As New List(Of GridColumn)
            For Each i As ListViewItem In lstSelectedFields.Items

                Dim IsOriginal As Boolean = False
                Dim f As Field = DirectCast(i.Tag, Field)
                For Each c As GridColumn In If(OriginalList, New List(Of GridColumn))
                    ' Matches by reference, not by value. If one field appears in several original
                    ' columns, each of those columns is added.
                    If f Is c.Field Then
                        ChosenFields.Add(c)
                        IsOriginal = True
                    End If
                Next

                If Not IsOriginal Then
                    ' A field with no original column gets a fresh column with width 100, no sort
                    ' indicator and an empty string.
                    ChosenFields.Add(New GridColumn(DirectCast(i.Tag, Field), 100, GridColumn.SortIndicator.None, ""))
                End If

            Next
            Return ChosenFields
        End Get
        Set(ByVal value As List(Of GridColumn))
            OriginalList = value
            lstSelectedFields.Items.Clear()
            If Not value Is Nothing Then
                For Each item As GridColumn In value
                    If Not item.Field Is Nothing Then
                        Dim EntityName As String = item.Field.ParentEntityName
                        Try
                            ' Checks the matching item so the code below can move it the same way
                            ' btnMoveRight does; a missing group or item raises an exception that
                            ' is ignored.
                            lstColumns.Groups.Item(EntityName).Items.Item(item.Field.DisplayName).Checked = True
                        Catch
                        End Try
                        If Not lstColumns.CheckedItem Is Nothing Then


                            Dim f As Field = DirectCast(lstColumns.CheckedItem.Tag, Field)
                            Dim EntityNm As String = f.ParentEntityName
                            Dim i As ListViewItem
                            ' A name that already contains "(" is shown as it is; otherwise the
                            ' entity is appended, so "Name" in entity "Customer" is listed as
                            ' "Name (Customer)".
                            If f.DisplayName.Contains("(") Then
                                i = lstSelectedFields.Items.Add(f.DisplayName)
                            Else
                                i = lstSelectedFields.Items.Add(f.DisplayName & " (" & EntityNm & ")")
                            End If
                            ' The Field in Tag is what the getter and btnMoveLeft read back; the
                            ' visible text is never parsed.
                            i.Tag = f
                            Try
                                ' Taking the item out of the left bar stops the same field from
                                ' being added twice.
                                lstColumns.Groups(f.ParentEntityName).Items.Remove(lstColumns.CheckedItem)
                            Catch
                            End Try

                        End If
                    End If
                Next
            End If
        End Set
    End Property

    Private Sub btnMoveRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveRight.Click
        If Not lstColumns.CheckedItem Is Nothing Then

            Dim f As Field = DirectCast(lstColumns.CheckedItem.Tag, Field)
            Dim EntityName As String = f.ParentEntityName
            Dim i As ListViewItem
            If f.DisplayName.Contains("(") Then
                i = lstSelectedFields.Items.Add(f.DisplayName)
            Else
                i = lstSelectedFields.Items.Add(f.DisplayName & " (" & EntityName & ")")
            End If
            i.Tag = f
            Try
                lstColumns.Groups(f.ParentEntityName).Items.Remove(lstColumns.CheckedItem)
            Catch
            End Try

        End If
    End Sub

    Private Sub btnMoveLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveLeft.Click
        For Each i As ListViewItem In lstSelectedFields.SelectedItems
            Dim f As Field = DirectCast(i.Tag, Field)
            Dim uf As New UltraExplorerBarItem
            uf.Text = f.DisplayName
            uf.Key = f.DisplayName
            uf.Tag = f
            ' Rebuilds the bar item with the same text, key and tag, but appends it to the end of
            ' its entity group instead of its sorted place.
            lstColumns.Groups(f.ParentEntityName).Items.Add(uf)
            lstSelectedFields.Items.Remove(i)
        Next

    End Sub

    Private Sub btnMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveUp.Click

        ' Acts only on a single selection that is not already first. For example, an item at index
        ' 3 is removed and reinserted at index 2.
        If lstSelectedFields.SelectedItems.Count = 1 AndAlso lstSelectedFields.SelectedIndices.Item(0) > 0 Then

            Dim i As Integer = lstSelectedFields.SelectedIndices.Item(0)
            Dim li As ListViewItem = lstSelectedFields.SelectedItems.Item(0)

            lstSelectedFields.Items.Remove(li)
            lstSelectedFields.Items.Insert(i - 1, li)
            btnMoveUp.Focus()
        End If

    End Sub

    Private Sub btnMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveDown.Click

        ' The selection must not already be last. With 5 items, index 4 stays put and index 2
        ' moves to 3.
        If lstSelectedFields.SelectedItems.Count = 1 AndAlso lstSelectedFields.SelectedIndices.Item(0) < lstSelectedFields.Items.Count - 1 Then

            Dim i As Integer = lstSelectedFields.SelectedIndices.Item(0)
            Dim li As ListViewItem = lstSelectedFields.SelectedItems.Item(0)

            lstSelectedFields.Items.Remove(li)
            lstSelectedFields.Items.Insert(i + 1, li)
            btnMoveDown.Focus()

        End If

    End Sub

    Private Sub lstSelectedFields_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSelectedFields.DoubleClick
        ' The move handlers ignore sender and e, so passing Nothing is enough.
        btnMoveLeft_Click(Nothing, Nothing)
    End Sub

    Private Sub lstColumns_ItemDoubleClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinExplorerBar.ItemEventArgs) Handles lstColumns.ItemDoubleClick
        btnMoveRight_Click(Nothing, Nothing)
    End Sub

    Private Sub lstAllColumns_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lstColumns.KeyPress

        Try
            Dim g As UltraExplorerBarGroup = lstColumns.CheckedItem.Group

            For Each ae As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem In g.Items
                ' Jumps to the first item in the checked item's group whose lower-cased text
                ' starts with the lower-cased typed character; with nothing checked the exception is swallowed
                ' and the key does nothing.
                If LCase(ae.Text).StartsWith(LCase(e.KeyChar)) Then
                    ' Unchecks the previous item first, so only one item in the bar is checked.
                    lstColumns.CheckedItem.Checked = False
                    ae.Checked = True
                    ae.Active = True
                    ae.EnsureItemInView()
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try

    End Sub

    Public Class FieldSort : Implements System.Collections.IComparer

        ''' <summary>
        ''' Orders fields by DisplayName using VB string comparison, so the result follows the
        ''' project's Option Compare setting. For example, "Age" against "Name" gives -1, and equal
        ''' names give 0.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim c1 As Field, c2 As Field
            c1 = DirectCast(x, Field)
            c2 = DirectCast(y, Field)
            If c1.DisplayName > c2.DisplayName Then
                Return 1
            ElseIf c1.DisplayName = c2.DisplayName Then
                Return 0
            ElseIf c1.DisplayName < c2.DisplayName Then
                Return -1
            Else
                Return 0
            End If
        End Function
    End Class
End Class
