' Shows the metadata manager's custom tables in a grid and lets the user switch their visibility
' flags by double-clicking. On load, the grid is bound to the custom table collection.
' Double-clicking a name cell flips several flags of that one table, and double-clicking a column
' header sets that flag on every table. Double-clicking a row in the Screens band opens that
' screen's form in design mode. Closing the form saves the metadata under an autosave label, and
' the OK button raises the global entity-manager-closed notification before closing.
Imports Act.Framework
Imports Act.Collections
Imports Act.Data
Imports Act.Windows.Forms.Core
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports System.ComponentModel
Imports Norreren.Framework.Enums

Public Class QuickView
    ''' <summary>
    ''' Set once in the constructor; every handler reaches the custom tables and the save call
    ''' through it.
    ''' </summary>
    Private _MetadataManager As MetaDataManager

    Public Sub New(ByVal MetadataManager As MetaDataManager)
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me._MetadataManager = MetadataManager
    End Sub

    Private ReadOnly Property MetadataManager() As MetaDataManager
        Get
            Return Me._MetadataManager
        End Get
    End Property


    Private Sub CustomTableQuickView_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.ShowCancelButton = False
        ' Grid rows expose the bound CustomTable items as ListObject, which is what the
        ' double-click handlers cast and modify.
        Me.grdData.DataSource = Me.MetadataManager.CTM.CustomTables
    End Sub


    Private Sub CustomTableQuickView_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        ' Runs on every close, including the one started by OK, so toggled flags are written
        ' without a separate save step.
        Me.MetadataManager.Save(Me.MetadataManager.MetadataFile, "AutoSave-QuickView")
    End Sub

    Protected Overrides Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MyBase.btnOK_Click(sender, e)

        ' Raised before DialogResult is set and Close is called, so listeners run before the
        ' autosave in the Closed handler.
        Globals.OnEntityManagerClosed(Me, New EventArgs)

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub grdData_DoubleClickCell(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickCellEventArgs) Handles grdData.DoubleClickCell
        Dim makeVisible As Boolean = False
        ' The new value is the inverse of ShowContactTab alone and goes to five flags. For
        ' example, with ShowContactTab True and ShowListView False, all five become False.
        ' ShowOpportunityTab is left unchanged here.
        If e.Cell.Column.Index = 1 Then 'Double Click on Custom Table Name
            Dim CustomTable As CustomTable = TryCast(e.Cell.Row.ListObject, CustomTable)
            If CustomTable IsNot Nothing Then
                makeVisible = Not (CustomTable.ShowContactTab)
                CustomTable.ShowContactTab = makeVisible
                CustomTable.ShowCompanyTab = makeVisible
                CustomTable.ShowGroupTab = makeVisible
                CustomTable.ShowInLookupMenu = makeVisible
                CustomTable.ShowListView = makeVisible

                ' Rebinds so the grid shows the flag values just changed on the object.
                grdData.DataBind()
            End If
        End If

        ' Checked separately from the name-column test, so it applies to any cell in a band whose
        ' header caption is Screens.
        If e.Cell.Band.Header.Caption = "Screens" Then
            Dim CTScreen As TeldaFen.Layout.Screen = CType(e.Cell.Row.ListObject, TeldaFen.Layout.Screen)
            If CTScreen IsNot Nothing Then
                Dim ObjScreen As SubEntityForm = CTScreen.EntityForm
                ' The screen's form opens in design mode without its designer button and is owned
                ' by this dialog.
                ObjScreen.DesignMode = True
                ObjScreen.ShowDesignerButton = False
                ObjScreen.Show(Me)
            End If
        End If
    End Sub

    Private Sub grdData_DoubleClickHeader(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickHeaderEventArgs) Handles grdData.DoubleClickHeader
        ' Band headers have no column, and item 0 is read below, so both an actual column and at
        ' least one table are required.
        If e.Header.Column IsNot Nothing AndAlso Me.MetadataManager.CTM.CustomTables.Count > 0 Then
            Dim makeVisible As Boolean = False
            ' Columns whose display name matches no case change nothing, but the grid is still
            ' rebound.
            Select Case e.Header.Column.PropertyDescriptor.DisplayName
                Case "ShowContactTab"
                    ' The first table decides the new value for all of them. If table 0 is True
                    ' and the others are mixed, every table becomes False.
                    makeVisible = Not (Me.MetadataManager.CTM.CustomTables(0).ShowContactTab)
                    For Each item As CustomTable In Me.MetadataManager.CTM.CustomTables
                        item.ShowContactTab = makeVisible
                    Next
                Case "ShowCompanyTab"
                    makeVisible = Not (Me.MetadataManager.CTM.CustomTables(0).ShowCompanyTab)
                    For Each item As CustomTable In Me.MetadataManager.CTM.CustomTables
                        item.ShowCompanyTab = makeVisible
                    Next
                Case "ShowGroupTab"
                    makeVisible = Not (Me.MetadataManager.CTM.CustomTables(0).ShowGroupTab)
                    For Each item As CustomTable In Me.MetadataManager.CTM.CustomTables
                        item.ShowGroupTab = makeVisible
                    Next
                Case "ShowOpportunityTab"
                    makeVisible = Not (Me.MetadataManager.CTM.CustomTables(0).ShowOpportunityTab)
                    For Each item As CustomTable In Me.MetadataManager.CTM.CustomTables
                        item.ShowOpportunityTab = makeVisible
                    Next
                Case "ShowListView"
                    makeVisible = Not (Me.MetadataManager.CTM.CustomTables(0).ShowListView)
                    For Each item As CustomTable In Me.MetadataManager.CTM.CustomTables
                        item.ShowListView = makeVisible
                    Next
                Case "ShowInLookupMenu"
                    makeVisible = Not (Me.MetadataManager.CTM.CustomTables(0).ShowInLookupMenu)
                    For Each item As CustomTable In Me.MetadataManager.CTM.CustomTables
                        item.ShowInLookupMenu = makeVisible
                    Next
            End Select
            grdData.DataBind()
        End If
    End Sub

    Private Sub grdData_SelectionDrag(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles grdData.SelectionDrag
        ' Hands the selected rows collection to drag-and-drop as a copy operation.
        grdData.DoDragDrop(grdData.Selected.Rows, DragDropEffects.Copy)
    End Sub
End Class
