''' <summary>
''' A dialog that lists a table's fields and child relationship grids that are not already on a
''' given screen, and lets the user pick some of them. The choices are copied into the SelectedItems
''' and SelectedGrids arrays, which the caller reads after the dialog closes. Double-clicking either
''' list copies the selection and closes the dialog with OK.
''' </summary>
Public Class FieldList

    Public Sub New(ByVal Table As CustomTable)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _Table = Table

    End Sub

    ''' <summary>
    ''' Passing a Screen hides fields and grids it already contains. The first constructor leaves
    ''' Screen as Nothing, so every field and relationship is listed.
    ''' </summary>
    Public Sub New(ByVal Table As CustomTable, ByVal Screen As TeldaFen.Layout.Screen)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _Table = Table
        _Screen = Screen

    End Sub

    Private _Table As CustomTable
    Private ReadOnly Property Table() As CustomTable
        Get
            Return _Table
        End Get
    End Property

    Private _Screen As TeldaFen.Layout.Screen
    Private ReadOnly Property Screen() As TeldaFen.Layout.Screen
        Get
            Return _Screen
        End Get
    End Property

    Private _SelectedItems() As Field
    Public Property SelectedItems() As Field()
        Get
            Return _SelectedItems
        End Get
        Set(ByVal value As Field())
            _SelectedItems = value
        End Set
    End Property

    Private _SelectedGrids() As Relationship
    Public Property SelectedGrids() As Relationship()
        Get
            Return _SelectedGrids
        End Get
        Set(ByVal value As Relationship())
            _SelectedGrids = value
        End Set
    End Property

    Private Sub FieldList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        lstFields.DisplayMember = "DisplayName"
        For Each _Field As Field In Table.FieldDescriptors
            If Screen Is Nothing OrElse Not Screen.ContainsField(_Field) Then
                lstFields.Items.Add(_Field)
            End If
        Next

        lstGrids.DisplayMember = "Name"
        For Each Relate As Relationship In Table.Relationships
            If Screen Is Nothing OrElse Not Screen.ContainsGrid(Relate) Then
                ' Relationships whose parent is Contact, Company or Group are skipped. Of the
                ' rest, only those whose parent table name matches this table's name, ignoring
                ' case, are listed; for example, parent "orders" matches table "Orders".
                If Relate.ParentTableName <> "Contact" AndAlso Relate.ParentTableName <> "Company" AndAlso Relate.ParentTableName <> "Group" Then
                    If Relate.ParentTableName.ToLower = Table.Name.ToLower Then
                        lstGrids.Items.Add(Relate)
                    End If
                End If
            End If
        Next

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' The array is sized to the selection count. With three selected rows the bounds are 0 to
        ' 2, and with none the upper bound is -1, which gives an empty array.
        ReDim Preserve SelectedItems(lstFields.SelectedItems.Count - 1)
        ' CopyTo fills every slot, so any values kept by Preserve are overwritten.
        lstFields.SelectedItems.CopyTo(_SelectedItems, 0)

        ReDim Preserve SelectedGrids(lstGrids.SelectedItems.Count - 1)
        lstGrids.SelectedItems.CopyTo(_SelectedGrids, 0)

    End Sub

    Private Sub lstFields_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstFields.DoubleClick

        ' The click handler ignores its arguments, so passing Nothing is enough to copy both
        ' selections before closing.
        Button1_Click(Nothing, Nothing)

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub lstGrids_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstGrids.DoubleClick

        Button1_Click(Nothing, Nothing)

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

End Class
