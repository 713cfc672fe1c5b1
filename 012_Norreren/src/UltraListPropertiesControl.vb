''' <summary>
''' Lets a user choose and order the columns an UltraList shows and edit its grid lines, maximum row
''' height and font. LoadItems reads the component's fields, moves the ones matching ExistingColumns
''' into lstSelectedColumns, and puts the rest, grouped by category, into the lstAllColumns explorer
''' bar. The picRight/picLeft handlers move fields between the two views, and picUp/picDown reorder
''' the selection. When the control is removed from its parent, GetListOfSelectedColumns turns the
''' selection into ListColumn objects and writes them to ParentControl.Columns. Component,
''' ExistingColumns and ParentControl must be set before LoadItems runs, because it and the setting
''' handlers read all three.
''' </summary>
Public Class UltraListPropertiesControl
    Inherits BaseDisplayStyleProperties

    Private _Component As IDataComponent
    ''' <summary>
    ''' Only the two-argument constructor sets this; the parameterless one leaves it Nothing, and
    ''' LoadItems and the grid-line, row-height and font handlers dereference it.
    ''' </summary>
    Private _ParentControl As UltraList
    Public Sub New()

        InitializeComponent()
    End Sub
    Public Sub New(ByVal ParentControl As UltraList, ByVal Component As IDataComponent)

        InitializeComponent()
        _ParentControl = ParentControl
        _Component = Component
    End Sub
    Public Property Component() As IDataComponent
        Get
            Return _Component
        End Get
        Set(ByVal Value As IDataComponent)
            _Component = Value
        End Set
    End Property
    ''' <summary>
    ''' These are the columns the list already shows. A field counts as one of them when its Name
    ''' and Table are equal and its Tag is the same object; Nothing means no field starts selected.
    ''' </summary>
    Private _ExistingColumns As ArrayList
    Public Property ExistingColumns() As ArrayList
        Get
            Return _ExistingColumns
        End Get
        Set(ByVal Value As ArrayList)
            _ExistingColumns = Value
        End Set
    End Property
    Public ReadOnly Property ParentControl() As UltraList
        Get
            Return _ParentControl
        End Get
    End Property
    Public Sub LoadItems()

        Dim Fields As ArrayList = Nothing

        Try
            ' The result is cast to ArrayList. A different collection type raises
            ' InvalidCastException, which this Try does not catch.
            Fields = CType(Component.Fields(), ArrayList)
        Catch ex As System.MissingMethodException
            ' A missing-member error that names the relationship's parent-table getter shows an
            ' upgrade notice and leaves the lists unfilled. Any other missing method is rethrown.
            If ex.Message.Contains("DNA.Relationship.get_ParentTable()") Then
                MsgBox("Your version of TeldaFen is out of date.  You must upgrade to the latest version for this to work.  https://www.vendor.example/en/shop/product/designer.html", MsgBoxStyle.Information)
                Exit Sub
            End If
            Throw
        End Try
        Dim NewItem As ListViewItem
        For Each field As IField In Fields

            Dim CategoryName As String
            ' When no display category is set, the table name is used. It is added in parentheses
            ' unless the display name already holds one, so Name in Customers becomes "Name
            ' (Customers)".
            If String.IsNullOrEmpty(field.DisplayCategory) Then
                CategoryName = field.Table
            Else
                CategoryName = field.DisplayCategory
            End If

            If field.DisplayName.Contains("(") Then
                NewItem = lstColumns.Items.Add(field.DisplayName)
            Else
                NewItem = lstColumns.Items.Add(field.DisplayName & " (" & CategoryName & ")")
            End If
            ' The IField is kept in Tag so that matching, moving and building columns later work
            ' from the field rather than from the caption.
            NewItem.Tag = field
        Next
        If Not ExistingColumns Is Nothing Then
            For Each listcol As ListColumn In ExistingColumns
                For Each tmpCol As ListViewItem In lstColumns.Items
                    ' The outer loop walks ExistingColumns, so matched items reach
                    ' lstSelectedColumns in the list's current column order. Tag is compared by
                    ' reference, so equal names with a different Tag object stay unselected.
                    If listcol.Field IsNot Nothing AndAlso CType(tmpCol.Tag, IField).Name = listcol.Field.Name AndAlso CType(tmpCol.Tag, IField).Table = listcol.Field.Table AndAlso CType(tmpCol.Tag, IField).Tag Is listcol.Field.Tag Then
                        lstColumns.Items.Remove(tmpCol)
                        lstSelectedColumns.Items.Add(tmpCol)
                    End If
                Next
            Next
        End If

        ' Only the explorer groups are cleared. lstColumns and lstSelectedColumns keep their
        ' items, so a second LoadItems call adds the fields again.
        lstAllColumns.Groups.Clear()
        Dim avilableColumns As New Hashtable

        Dim Exists As Boolean
        ' This second pass uses the same match rule to leave selected fields out and buckets the
        ' others in a Hashtable keyed by category name.
        For Each field As IField In Fields
            Exists = False
            If Not ExistingColumns Is Nothing Then
                For Each listcol As ListColumn In ExistingColumns
                    If listcol.Field IsNot Nothing AndAlso field.Table = listcol.Field.Table AndAlso listcol.Field.Name = field.Name AndAlso field.Tag Is listcol.Field.Tag Then
                        Exists = True
                    End If
                Next
            End If
            If Exists = False Then
                Dim CategoryName As String
                ' In VB a Nothing string equals "", so this gives the same fallback as the
                ' IsNullOrEmpty test above.
                If field.DisplayCategory = "" Then
                    CategoryName = field.Table
                Else
                    CategoryName = field.DisplayCategory
                End If
                If Not avilableColumns.ContainsKey(CategoryName) Then
                    Dim tmpArray As New ArrayList
                    avilableColumns.Add(CategoryName, tmpArray)
                End If
                CType(avilableColumns.Item(CategoryName), ArrayList).Add(field)
            End If

        Next

        ' Hashtable key order is undefined, so group order is not guaranteed. Within a group,
        ' fields are sorted by display name and the group starts collapsed.
        For Each key As String In avilableColumns.Keys
            Dim Group As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
            Group.Text = key
            Group.Key = key

            CType(avilableColumns.Item(key), ArrayList).Sort(New FieldSort())
            For Each field As IField In avilableColumns.Item(key)
                Dim Item As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
                ' The category is not appended here because the group heading already shows it.
                Item.Text = field.DisplayName

                Item.Tag = field
                Group.Items.Add(Item)
            Next
            lstAllColumns.Groups.Add(Group)
            Group.Expanded = False
        Next
        ' Setting these controls raises their change handlers. The row-height handler skips a
        ' value equal to the current one, so loading does not flag a change.
        chkShowGridLines.Checked = ParentControl.ShowGridLines
        txtMaxRowHeight.Text = ParentControl.MaxRowHeight
    End Sub
    ''' <summary>
    ''' Each selected field reuses every parent column with the same Table and Name (Tag is not
    ''' compared), or else gets a new ListColumn of width 100. ColCount counts the reused ones.
    ''' </summary>
    Public Function GetListOfSelectedColumns() As ArrayList

        Dim ColCount As Integer = 0
        Dim Columns As New ArrayList
        For Each item As ListViewItem In lstSelectedColumns.Items
            Dim field As IField = CType(item.Tag, IField)
            Dim Exists As Boolean = False
            If Not ParentControl.Columns Is Nothing Then
                For Each col As ListColumn In ParentControl.Columns
                    If Not col.Field Is Nothing AndAlso col.Field.Table = field.Table AndAlso col.Field.Name = field.Name Then
                        ColCount = ColCount + 1
                        Exists = True
                        Columns.Add(col)
                    End If
                Next
            End If
            If Exists = False Then

                Columns.Add(New ListColumn(CType(item.Tag, IField), 100))
            End If
        Next

        ' Example: the parent has A,B and the selection is B,A; ColCount is 2 and position 0
        ' differs, so [B,A] is returned as changed. A selection of A,B,C passes the position
        ' check, but 2 is not 3, so it falls through and [A,B,new C] is flagged.
        If Not ParentControl.Columns Is Nothing Then

            If ParentControl.Columns.Count = ColCount Then
                For i As Integer = 0 To ColCount - 1
                    If ParentControl.Columns(i) IsNot Columns.Item(i) Then
                        SetHasChanged(True)
                        Return Columns
                    End If
                Next

            End If

            ' The parent's own list is returned without flagging a change only when every selected
            ' item reused a column and the order is unchanged.
            If ColCount = ParentControl.Columns.Count AndAlso ColCount = lstSelectedColumns.Items.Count Then
                Return ParentControl.Columns
            End If

        End If
        SetHasChanged(True)
        Return Columns
    End Function

    ''' <summary>
    ''' Losing the parent is the only point where the selection is committed to the list's columns.
    ''' </summary>
    Private Sub ListPropertiesControl_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ParentChanged

        If Me.Parent Is Nothing Then
            If Not ParentControl Is Nothing Then
                ParentControl.Columns = GetListOfSelectedColumns()
            End If
        End If


    End Sub


    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click


    End Sub


    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click


    End Sub

    Private Sub btnMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveUp.Click

    End Sub


    Private Sub btnMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveDown.Click


    End Sub

    ''' <summary>
    ''' Double-clicking one selected column sends it back to the available fields through
    ''' picLeft_Click.
    ''' </summary>
    Private Sub lstSelectedColumns_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSelectedColumns.DoubleClick
        If lstSelectedColumns.SelectedItems.Count = 1 Then
            btnRemove_Click(Nothing, Nothing)

            picLeft_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub btnSetFont_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSetFont.Click

        Dim dialog As New FontDialog()
        dialog.Font = ParentControl.ListFont

        ' The dialog result is not checked, and the font is assigned from the dialog whichever way
        ' it closes.
        dialog.ShowDialog(Me)

        ParentControl.ListFont = dialog.Font
    End Sub

    ''' <summary>
    ''' Double-clicking an available field moves the checked item into the selection through
    ''' picRight_Click.
    ''' </summary>
    Private Sub lstAllColumns_ItemDoubleClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinExplorerBar.ItemEventArgs) Handles lstAllColumns.ItemDoubleClick
        If Not lstAllColumns.CheckedItem Is Nothing Then
            btnAdd_Click(Nothing, Nothing)
            picRight_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub picDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picDown.Click
        If lstSelectedColumns.SelectedItems.Count = 1 Then
            ' The item is removed and reinserted one place lower; the last item does not move.
            ' Focus returns to the list either way.
            Dim index As Integer = lstSelectedColumns.SelectedItems.Item(0).Index
            If index <> lstSelectedColumns.Items.Count - 1 Then
                Dim item As Object = lstSelectedColumns.SelectedItems.Item(0)
                lstSelectedColumns.Items.Remove(lstSelectedColumns.SelectedItems.Item(0))
                lstSelectedColumns.Items.Insert(index + 1, item)
            End If
        End If
        lstSelectedColumns.Focus()
    End Sub


    Private Sub picUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picUp.Click
        If lstSelectedColumns.SelectedItems.Count = 1 Then

            ' This mirrors picDown_Click: the item is reinserted at index - 1, and the first item
            ' stays where it is.
            Dim index As Integer = lstSelectedColumns.SelectedItems.Item(0).Index
            If index <> 0 Then
                Dim item As Object = lstSelectedColumns.SelectedItems.Item(0)
                lstSelectedColumns.Items.Remove(lstSelectedColumns.SelectedItems.Item(0))
                lstSelectedColumns.Items.Insert(index - 1, item)
            End If
        End If
        lstSelectedColumns.Focus()
    End Sub

    ''' <summary>
    ''' Fields go back to a group keyed by table name, even when LoadItems grouped them by display
    ''' category. A missing group is created expanded, and the item is added at the end without
    ''' sorting.
    ''' </summary>
    Private Sub picLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picLeft.Click
        For Each item As ListViewItem In lstSelectedColumns.SelectedItems
            Dim field As IField = CType(item.Tag, IField)
            lstSelectedColumns.Items.Remove(item)

            Dim newitem As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
            newitem.Text = field.DisplayName
            newitem.Tag = field
            If lstAllColumns.Groups.Exists(field.Table) Then
                lstAllColumns.Groups.Item(field.Table).Items.Add(newitem)
            Else
                Dim Group As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
                Group.Text = field.Table
                Group.Key = field.Table
                lstAllColumns.Groups.Add(Group)
                Group.Expanded = True
                lstAllColumns.Groups.Item(field.Table).Items.Add(newitem)
            End If
        Next
    End Sub

    ''' <summary>
    ''' The checked field is appended to the selection with the same caption rule as LoadItems and
    ''' then removed from its group. Any error from that removal is ignored.
    ''' </summary>
    Private Sub picRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picRight.Click
        If Not lstAllColumns.CheckedItem Is Nothing Then
            Dim field As IField = CType(lstAllColumns.CheckedItem.Tag, IField)
            Dim category As String
            If String.IsNullOrEmpty(field.DisplayCategory) Then
                category = field.Table
            Else
                category = field.DisplayCategory
            End If
            Dim newitem As ListViewItem

            If field.DisplayName.Contains("(") Then
                newitem = lstSelectedColumns.Items.Add(field.DisplayName)
            Else
                newitem = lstSelectedColumns.Items.Add(field.DisplayName & " (" & category & ")")
            End If


            newitem.Tag = field
            Try
                lstAllColumns.CheckedItem.Group.Items.Remove(lstAllColumns.CheckedItem)
            Catch ex As Exception

            End Try

        End If
    End Sub

    Private Sub chkShowGridLines_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowGridLines.CheckedChanged
        ParentControl.ShowGridLines = chkShowGridLines.Checked
    End Sub

    Private Sub lstAllColumns_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lstAllColumns.KeyPress

        Try

            ' This jumps to the first item in the checked item's group whose lowercased text
            ' starts with the typed character. When nothing is checked, the exception is
            ' swallowed.
            For Each item As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem In lstAllColumns.CheckedItem.Group.Items

                If LCase(item.Text).StartsWith(e.KeyChar) Then
                    lstAllColumns.CheckedItem.Checked = False
                    item.Checked = True
                    item.Active = True
                    item.EnsureItemInView()
                    Exit For
                End If

            Next
        Catch ex As Exception
            'Nothing selected
        End Try
    End Sub

    Private Sub txtMaxRowHeight_TextChanged(sender As Object, e As EventArgs) Handles txtMaxRowHeight.TextChanged
        ' Text is accepted only if it is numeric, its rounded value fits in an Integer, and it
        ' differs from the current height. CInt then rounds, so "12.7" sets 13; other text is
        ' ignored silently.
        If IsNumeric(txtMaxRowHeight.Text) AndAlso Math.Round(CDbl(txtMaxRowHeight.Text)) <= Integer.MaxValue AndAlso Math.Round(CDbl(txtMaxRowHeight.Text)) >= Integer.MinValue AndAlso CDbl(txtMaxRowHeight.Text) <> ParentControl.MaxRowHeight Then
            ParentControl.MaxRowHeight = CInt(txtMaxRowHeight.Text)
            SetHasChanged(True)
        End If
    End Sub

    Public Class FieldSort
        Implements IComparer
        ' Compares fields by their display name.
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            ' Both arguments must be IField, or the cast throws. The comparison uses VB string
            ' operators, so the Option Compare setting decides case sensitivity.
            Dim IFieldX As IField = CType(x, IField)
            Dim IFieldY As IField = CType(y, IField)

            If IFieldX.DisplayName > IFieldY.DisplayName Then
                Return 1
            ElseIf IFieldX.DisplayName = IFieldY.DisplayName Then
                Return 0
            ElseIf IFieldX.DisplayName < IFieldY.DisplayName Then
                Return -1
            End If

        End Function
    End Class
End Class
