Imports FieldDataTypes = TeldaFen.MetaDataManager.FieldDataTypes

''' <summary>
''' Manager panel that lists the relationship calculations (sum of a child field, or count of
''' child records, written to a numeric field of the parent) and adds and deletes them.
''' </summary>
Public Class DesignCalculation
    Inherits BaseEntityManagerPanel

    Friend WithEvents grdRelCalculations As New DataGridView
    Friend WithEvents cboCalcRelationship As New ComboBox
    Friend cboCalcResult As New ComboBox
    Friend cboCalcField As New ComboBox
    Friend WithEvents cboCalcOperation As New ComboBox
    Friend WithEvents btnSaveRelCalculation As New Button
    Friend WithEvents lnkNewCalc As New LinkLabel
    Friend WithEvents lnkDeleteCalculation As New LinkLabel

    Public Sub New(ByVal MetadataManager As MetaDataManager)
        MyBase.New(MetadataManager)
        grdRelCalculations.AutoGenerateColumns = False
        grdRelCalculations.MultiSelect = False
        grdRelCalculations.ReadOnly = True
        grdRelCalculations.AllowUserToAddRows = False
        grdRelCalculations.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        For Each col As String() In New String()() {New String() {"Name", "Name"}, New String() {"Relationship", "Relationship"}, New String() {"ResultField", "Result Field"}, New String() {"ChildField", "Child Field"}, New String() {"Operation", "Operation"}}
            grdRelCalculations.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = col(0), .HeaderText = col(1)})
        Next
        grdRelCalculations.SetBounds(0, 0, 500, 200)
        grdRelCalculations.Dock = DockStyle.Top
        Dim y As Integer = 210
        For Each row As Object() In New Object()() {New Object() {"Relationship", cboCalcRelationship}, New Object() {"Result field", cboCalcResult}, New Object() {"Operation", cboCalcOperation}, New Object() {"Child field", cboCalcField}}
            Me.Controls.Add(New Label With {.Text = CStr(row(0)), .AutoSize = True, .Location = New Point(8, y + 3)})
            Dim cbo As ComboBox = CType(row(1), ComboBox)
            cbo.DropDownStyle = ComboBoxStyle.DropDownList
            cbo.DisplayMember = "DisplayName"
            cbo.SetBounds(110, y, 260, 21)
            Me.Controls.Add(cbo)
            y += 27
        Next
        btnSaveRelCalculation.Text = "Save"
        btnSaveRelCalculation.Location = New Point(110, y)
        lnkNewCalc.Text = "New Calculation"
        lnkNewCalc.AutoSize = True
        lnkNewCalc.Location = New Point(200, y + 4)
        lnkDeleteCalculation.Text = "Delete Calculation"
        lnkDeleteCalculation.AutoSize = True
        lnkDeleteCalculation.Location = New Point(310, y + 4)
        Me.Controls.AddRange(New Control() {btnSaveRelCalculation, lnkNewCalc, lnkDeleteCalculation, grdRelCalculations})
    End Sub

    ''' <summary>The selected calculation, or Nothing when no row is selected.</summary>
    Private ReadOnly Property RelationshipCalculation() As Calculation
        Get
            If grdRelCalculations.SelectedRows.Count > 0 Then Return CType(grdRelCalculations.SelectedRows(0).DataBoundItem, Calculation)
            Return Nothing
        End Get
    End Property

    Public Sub UpdateCalculations()
        ' Clearing DataSource first makes the grid rebuild its rows.
        grdRelCalculations.DataSource = Nothing
        grdRelCalculations.DataSource = MetadataManager.Calculations
        cboCalcRelationship.DisplayMember = "RelationshipName"
        cboCalcRelationship.Items.Clear()
        ' Only relationships with both a parent and a child table are offered.
        cboCalcRelationship.Items.AddRange(MetadataManager.Relationships.FindAll(AddressOf HasParentAndChildTable).ToArray())
        grdRelCalculations_SelectionChanged(Nothing, Nothing)
    End Sub

    Private Sub grdRelCalculations_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles grdRelCalculations.SelectionChanged
        Dim editable As Boolean = grdRelCalculations.SelectedRows.Count = 0
        cboCalcRelationship.Enabled = editable
        cboCalcResult.Enabled = editable
        cboCalcField.Enabled = editable
        cboCalcOperation.Enabled = editable
        btnSaveRelCalculation.Enabled = editable
        If editable Then
            cboCalcRelationship.SelectedItem = Nothing
            cboCalcResult.SelectedItem = Nothing
            cboCalcField.SelectedItem = Nothing
            cboCalcOperation.SelectedItem = Nothing
        Else
            ' The relationship first: its handler fills the lists the next lines select from.
            cboCalcRelationship.SelectedItem = RelationshipCalculation.Relationship
            cboCalcResult.SelectedItem = RelationshipCalculation.ResultField
            cboCalcField.SelectedItem = RelationshipCalculation.ChildField
            cboCalcOperation.SelectedItem = RelationshipCalculation.Operation
        End If
    End Sub

    ''' <summary>Result fields come from the parent table, child fields from the child table, numeric only.</summary>
    Private Sub cboCalcRelationship_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboCalcRelationship.SelectedIndexChanged
        Dim rel As Relationship = TryCast(cboCalcRelationship.SelectedItem, Relationship)
        If rel Is Nothing OrElse rel.ParentTable Is Nothing Then
            cboCalcResult.DataSource = Nothing
            cboCalcField.DataSource = Nothing
            cboCalcOperation.DataSource = Nothing
        Else
            cboCalcResult.DataSource = rel.ParentTable.FieldDescriptors.FindAll(AddressOf IsNumericField)
            cboCalcField.DataSource = rel.ChildTable.FieldDescriptors.FindAll(AddressOf IsNumericField)
            cboCalcOperation.DataSource = [Enum].GetValues(GetType(Calculation.Operations))
        End If
    End Sub

    Private Function IsNumericField(ByVal Field As Field) As Boolean
        Return Field.ACTFieldType = FieldDataTypes.Number OrElse Field.ACTFieldType = FieldDataTypes.Decimal OrElse Field.ACTFieldType = FieldDataTypes.Currency
    End Function

    Private Function HasParentAndChildTable(ByVal Relationship As Relationship) As Boolean
        Return Relationship.ParentTable IsNot Nothing AndAlso Relationship.ChildTable IsNot Nothing
    End Function

    Private Sub lnkNewCalc_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles lnkNewCalc.LinkClicked
        grdRelCalculations.ClearSelection()
    End Sub

    Private Sub lnkDeleteCalculation_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles lnkDeleteCalculation.LinkClicked
        If RelationshipCalculation Is Nothing Then Return
        If MessageBox.Show("Are you sure you want to delete this calculation?", "Calculations", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            MetadataManager.DeleteCalculation(RelationshipCalculation)
            UpdateCalculations()
        End If
    End Sub

    ''' <summary>
    ''' Adds a new calculation; its name is made from the fields and must be unique. While a row is
    ''' selected nothing is saved.
    ''' </summary>
    Private Sub btnSaveRelCalculation_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSaveRelCalculation.Click
        If RelationshipCalculation IsNot Nothing Then Return
        Dim Result As Field = TryCast(cboCalcResult.SelectedItem, Field)
        Dim Child As Field = TryCast(cboCalcField.SelectedItem, Field)
        If cboCalcOperation.SelectedItem Is Nothing OrElse Result Is Nothing Then
            MessageBox.Show("Please select a calculation operation.")
            Return
        End If
        Dim Operation As Calculation.Operations = CType(cboCalcOperation.SelectedItem, Calculation.Operations)
        Dim Name As String
        If Operation = Calculation.Operations.Sum Then
            If Child Is Nothing Then
                MessageBox.Show("Please select the child field to sum.")
                Return
            End If
            Name = Result.DisplayName & " = Sum of " & Child.DisplayName
        Else
            Name = Result.DisplayName & " = Count of children"
        End If
        For Each existing As Calculation In MetadataManager.Calculations
            If If(existing.Name, "") = Name Then
                MessageBox.Show("A calculation with this name already exists.")
                Return
            End If
        Next
        MetadataManager.AddCalculation(New Calculation(MetadataManager, Name, CType(cboCalcRelationship.SelectedItem, Relationship), Result, Child, Operation))
        UpdateCalculations()
    End Sub

    Private Sub cboCalcOperation_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboCalcOperation.SelectedIndexChanged
        If grdRelCalculations.SelectedRows.Count <> 0 OrElse cboCalcOperation.SelectedItem Is Nothing Then Return
        ' Counting uses no child field.
        cboCalcField.Enabled = CType(cboCalcOperation.SelectedItem, Calculation.Operations) = Calculation.Operations.Sum
    End Sub
End Class
