Imports Act.Framework.MutableEntities

''' <summary>
''' Lets the user pick one record (a parent record of a relationship, a contact, an activity, ...)
''' from a CSEDataGrid; SelectedItem holds the pick after OK.
''' </summary>
Public Class LookupForm
    Inherits System.Windows.Forms.Form

    Private MetadataManager As MetaDataManager
    Private _SelectedItem As Object
    Private _Relationship As Relationship
    Private _ChildRecord As Object
    Private _ShowType As CSEDataGrid.ShowTypes
    Private StartingShowType As CSEDataGrid.ShowTypes

    Friend pnlTop As New Panel
    Friend WithEvents chkShowAllRecords As New CheckBox
    Friend flpnlButtonPanel As New FlowLayoutPanel
    Friend WithEvents btnOK As New Button
    Friend btnCancel As New Button
    Friend WithEvents grdLookup As New CSEDataGrid

    Public Property Filter As String
    Public Property ParentRecord As Object

    Public Sub New(ByVal MetadataManager As MetaDataManager, ByVal Relationship As Relationship, ByVal ChildRecord As Object, ByVal ShowType As CSEDataGrid.ShowTypes)
        Me.New(MetadataManager, ShowType)
        _Relationship = Relationship
        _ChildRecord = ChildRecord
    End Sub

    Public Sub New(ByVal MetadataManager As MetaDataManager, ByVal ShowType As CSEDataGrid.ShowTypes)
        InitializeComponent()
        Me.MetadataManager = MetadataManager
        grdLookup.MetadataManager = MetadataManager
        _ShowType = ShowType
        StartingShowType = ShowType
    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        chkShowAllRecords.Name = "chkShowAllRecords"
        chkShowAllRecords.Text = "Show all records"
        chkShowAllRecords.AutoSize = True
        chkShowAllRecords.Location = New Point(8, 6)
        pnlTop.Controls.Add(chkShowAllRecords)
        pnlTop.Dock = DockStyle.Top
        pnlTop.Height = 30
        btnOK.Name = "btnOK"
        btnOK.Text = "OK"
        btnOK.DialogResult = DialogResult.OK
        btnCancel.Text = "Cancel"
        btnCancel.DialogResult = DialogResult.Cancel
        flpnlButtonPanel.FlowDirection = FlowDirection.RightToLeft
        flpnlButtonPanel.Controls.Add(btnCancel)
        flpnlButtonPanel.Controls.Add(btnOK)
        flpnlButtonPanel.Dock = DockStyle.Bottom
        flpnlButtonPanel.Height = 34
        grdLookup.Name = "grdLookup"
        grdLookup.Dock = DockStyle.Fill
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
        Me.ClientSize = New Size(517, 505)
        Me.Controls.Add(grdLookup)
        Me.Controls.Add(pnlTop)
        Me.Controls.Add(flpnlButtonPanel)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = "Lookup"
        Me.ResumeLayout(False)
    End Sub

    Public ReadOnly Property Relationship() As Relationship
        Get
            Return _Relationship
        End Get
    End Property

    Public ReadOnly Property ChildRecord() As Object
        Get
            Return _ChildRecord
        End Get
    End Property

    Public ReadOnly Property SelectedItem() As Object
        Get
            Return _SelectedItem
        End Get
    End Property

    Public ReadOnly Property ShowType() As CSEDataGrid.ShowTypes
        Get
            Return _ShowType
        End Get
    End Property

    Private Sub LookupForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        grdLookup.Relationship = Me.Relationship
        grdLookup.ChildRecord = TryCast(Me.ChildRecord, MutableEntity)
        grdLookup.ParentRecord = TryCast(Me.ParentRecord, MutableEntity)
        If StartingShowType = CSEDataGrid.ShowTypes.CustomTable Then
            pnlTop.Visible = True
            _ShowType = CSEDataGrid.ShowTypes.ParentRecords
            ' The whole table is the relationship's parent table, so without a relationship the
            ' parent records stay.
            If chkShowAllRecords.Checked AndAlso Me.Relationship IsNot Nothing Then
                _ShowType = CSEDataGrid.ShowTypes.CustomTable
                grdLookup.CustomTable = CType(Me.Relationship.ParentTable, CustomTable)
            End If
        Else
            pnlTop.Visible = False
        End If
        grdLookup.ShowType = Me.ShowType
        grdLookup.ShowDeleteButton = False
        grdLookup.ShowAddButton = False
        grdLookup.UpdateGrid()
    End Sub

    Private Sub chkShowAllRecords_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkShowAllRecords.CheckedChanged
        LookupForm_Load(Nothing, Nothing)
    End Sub

    Private Function FocusedRecord() As Object
        If grdLookup.Grid.ActiveRow IsNot Nothing Then Return grdLookup.Grid.ActiveRow.ListObject
        If grdLookup.Grid.Selected.Rows.Count > 0 Then Return grdLookup.Grid.Selected.Rows(0).ListObject
        Return Nothing
    End Function

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        _SelectedItem = FocusedRecord()
    End Sub

    Private Sub grdLookup_CellDoubleClick(ByVal sender As Object, ByVal e As CellDoubleClickEventArgs) Handles grdLookup.CellDoubleClick
        Dim item As Object = FocusedRecord()
        If item IsNot Nothing Then
            _SelectedItem = item
            e.DoNotOpen = True
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub
End Class
