' A dialog form for picking a table from a combo box and viewing, adding, editing or deleting its
' relationships in a grid. Choosing a table rebinds the grid to that table's Relationships list
' and enables the action links according to the table's permissions. Each wizard or delete action
' rebinds the grid afterwards so that it shows the result. The metadata manager given to the
' constructor is kept for the life of the form and saved with "AutoSave" whenever the form closes.
Imports Act.Shared
Imports Infragistics.Win.UltraWinGrid

Public Class DefineRelationships

    Private _MetadataManager As MetaDataManager
    Private _Relationships As List(Of Relationship)


    Public Sub New(ByVal MetadataManager As MetaDataManager)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _MetadataManager = MetadataManager
        ' Filling the list selects index 0 when any table exists, which goes through
        ' cboTable_SelectedIndexChanged, so the grid and links are set up before the form is
        ' shown.
        LoadTableList()

        ShowCancelButton = False

    End Sub

    Private ReadOnly Property MetadataManager() As MetaDataManager
        Get
            Return (_MetadataManager)
        End Get
    End Property

    Private Property Relationships() As List(Of Relationship)
        Get
            Return (_Relationships)
        End Get
        Set(ByVal value As List(Of Relationship))
            _Relationships = value
        End Set
    End Property

    Private Sub DefineRelationships_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Private Sub DefineRelationships_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed

        ' Runs on every close, whether or not anything was changed, writing back to the file the
        ' manager already points at.
        MetadataManager.Save(MetadataManager.MetadataFile, "AutoSave")

    End Sub

#Region "Private Methods"

    Private Sub LoadTableList()

        cboTable.DisplayMember = "EntityName"
        cboTable.Items.Clear()

        ' The entities are added only if the Control key is held down while the list loads, which
        ' happens once, in the constructor.
        If Control.ModifierKeys = Keys.Control Then
            For Each Entity As ACTEntity In MetadataManager.ATM.ACTEntities
                cboTable.Items.Add(Entity)
            Next
        End If
        For Each CustomTable As CustomTable In MetadataManager.CTM.CustomTables
            cboTable.Items.Add(CustomTable)
        Next

        ' With an empty list nothing is selected, so the grid is never bound and the links keep
        ' their designer state.
        If cboTable.Items.Count > 0 Then
            cboTable.SelectedIndex = 0
        End If

    End Sub

    Private Sub UpdateRelationships()

        If cboTable.SelectedIndex > -1 Then

            ' The grid binds to the list that the selected table returns, and the explicit
            ' DataBind refreshes rows after a wizard or delete has changed it.
            Relationships = CType(cboTable.SelectedItem, CustomTable).Relationships
            grdRelationships.DataSource = Relationships

            grdRelationships.DataBind()

        End If

    End Sub

    Private Sub cboTable_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTable.SelectedIndexChanged

        UpdateRelationships()

        If CustomTable IsNot Nothing Then

            lnkAddRelationship.Enabled = CustomTable.CanI(MetaDataManager.EntityPermissions.CreateRelationship)
            ' Edit and delete also need a selected grid row, and not just the permission, so they
            ' can be switched off again after a rebind.
            lnkEditRelationship.Enabled = grdRelationships.Selected.Rows.Count > 0 AndAlso CustomTable.CanI(MetaDataManager.EntityPermissions.EditRelationship)
            lnkDeleteRelationship.Enabled = grdRelationships.Selected.Rows.Count > 0 AndAlso CustomTable.CanI(MetaDataManager.EntityPermissions.DeleteRelationship)

        End If

    End Sub

    Private ReadOnly Property CustomTable() As CustomTable
        Get
            Return (CType(cboTable.SelectedItem, CustomTable))
        End Get
    End Property

    ''' <summary>
    ''' Only the first selected row counts, and its ListObject is the bound Relationship item.
    ''' </summary>
    Private ReadOnly Property Relationship() As Relationship
        Get
            If grdRelationships.Selected.Rows.Count > 0 Then
                Return (CType(grdRelationships.Selected.Rows(0).ListObject, Relationship))
            Else
                Return (Nothing)
            End If
        End Get
    End Property

#End Region

#Region "Grid Events"

    Private Sub grdScreens_AfterSelectChange(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.AfterSelectChangeEventArgs) Handles grdRelationships.AfterSelectChange

        ' Both conditions are checked again on every selection change, so clearing the selection
        ' disables edit and delete.
        If CustomTable IsNot Nothing AndAlso grdRelationships.Selected.Rows.Count > 0 Then

            lnkEditRelationship.Enabled = CustomTable.CanI(MetaDataManager.EntityPermissions.EditRelationship)
            lnkDeleteRelationship.Enabled = CustomTable.CanI(MetaDataManager.EntityPermissions.DeleteRelationship)

        Else

            lnkEditRelationship.Enabled = False
            lnkDeleteRelationship.Enabled = False

        End If

    End Sub

    Private Sub grdRelationships_DoubleClickRow(ByVal sender As Object, ByVal e As DoubleClickRowEventArgs) Handles grdRelationships.DoubleClickRow
        ' The edit link also calls this with Nothing arguments, so it reads the row and table from
        ' the properties and never uses e.
        If Relationship IsNot Nothing AndAlso CustomTable IsNot Nothing AndAlso CustomTable.CanI(MetaDataManager.EntityPermissions.EditRelationship) Then
            Using RelationshipWizard As RelationshipCreationWizard = New RelationshipCreationWizard(MetadataManager)
                RelationshipWizard.Relationship = Relationship
                RelationshipWizard.ShowDialog(Me)
            End Using
            ' Rebinding after the wizard closes shows any edits it made.
            UpdateRelationships()
        End If
    End Sub

#End Region

    Private Sub lnkAddScreen_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAddRelationship.LinkClicked

        ' No Relationship is assigned, so the wizard starts empty for a new one.
        Using RelationshipWizard As RelationshipCreationWizard = New RelationshipCreationWizard(MetadataManager)
            RelationshipWizard.ShowDialog(Me)
        End Using
        UpdateRelationships()

    End Sub

    Private Sub lnkDeleteScreen_5LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDeleteRelationship.LinkClicked

        If MsgBox("This action cannot be undone.  Are you sure you want to delete this relationship?", _
                MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

            ' Calculations are compared by reference, and the first dependent calculation found
            ' stops the delete before anything is removed.
            For Each Calculation As Calculation In MetadataManager.Calculations
                If Calculation.Relationship Is Relationship Then
                    MsgBox("A calculation exists that depends on this relationship.  You must delete that calculation before you can delete this relationship.", MsgBoxStyle.Information)
                    Return
                End If
            Next

            MetadataManager.DeleteRelationship(Relationship)

            UpdateRelationships()

        End If

    End Sub

    Private Sub lnkDesignScreen_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkEditRelationship.LinkClicked

        ' Reuses the double-click path, so the same selection and EditRelationship checks apply.
        grdRelationships_DoubleClickRow(Nothing, Nothing)

    End Sub

    Public Sub SetTable(ByVal TableName As String)

        ' Matching is by exact Name, and the first match wins; if no table matches, the current
        ' selection stays as it is.
        For Each Table As CustomTable In cboTable.Items
            If TableName = Table.Name Then
                cboTable.SelectedItem = Table
                Exit For
            End If
        Next

    End Sub

End Class
