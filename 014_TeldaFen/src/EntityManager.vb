''' <summary>
''' Modal dialog for editing table, screen, calculation and script definitions held by a
''' MetaDataManager. On load it checks that the database is not a remote subscriber and that the
''' user may enter, unless Shift is held for browse mode, and then builds a navigation tree.
''' Selecting a tree node replaces the single designer panel in pnlDesigners with one chosen by the
''' node key. Each panel raises ActionOccured back to this dialog, which can rebuild the tree or
''' move the selection. OK saves the metadata, and the tree's context menu and the export menu act
''' on the manager's custom tables.
''' </summary>
Public Class EntityManager
    Inherits BaseDialog

    Private _MetadataManager As MetaDataManager
    Private FilterFieldsUpdating As Boolean = False
    ''' <summary>
    ''' Licence object handed in by the caller and held for the life of the dialog.
    ''' </summary>
    Private _license As DeployLX.Licensing.v5.SecureLicense

#Region "Construtor"
    Public Sub New(ByVal _securelicense As DeployLX.Licensing.v5.SecureLicense, ByVal MetadataManager As MetaDataManager)
        MyBase.New()

        InitializeComponent()

        _license = _securelicense
        _MetadataManager = MetadataManager
    End Sub

#End Region
    Private ReadOnly Property MetadataManager As MetaDataManager
        Get
            Return _MetadataManager
        End Get
    End Property

    Private _CurrentDesigner As BaseEntityManagerPanel
    Public Property CurrentDesigner As BaseEntityManagerPanel
        Get
            Return _CurrentDesigner
        End Get
        Set(value As BaseEntityManagerPanel)
            _CurrentDesigner = value

        End Set
    End Property

    Private Sub TableManager_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Holding Shift when the window opens skips this remote-database block, and it also skips
        ' the permission check below.
        If MetadataManager.ActFwk.ActDatabase.IsSubscriber AndAlso Control.ModifierKeys <> Keys.Shift Then 'let them enter this window browse mode (Shift+click on menu).
            MsgBox("You cannot perform this action within a remote database.", MsgBoxStyle.Exclamation)
            Me.Close()
            Return
        End If

        If (MetadataManager.IsUserAdministrator OrElse MetadataManager.IsUserManager) OrElse Control.ModifierKeys = Keys.Shift Then 'only access to administrators OR users who are a manager for at least 1 entity OR Browse mode.
            Me.CreateTree()
            ' Selecting Home raises AfterSelect, which loads the Home panel, so the designer area
            ' is never empty after a successful load.
            Me.treeNav.Nodes("Home").Selected = True
        Else
            MsgBox("You do not have sufficient permission to use this window", MsgBoxStyle.Information)
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the tree from scratch, so any earlier selection and expansion are lost. Callers
    ''' that need a node selected afterward must look it up again by key.
    ''' </summary>
    Private Sub CreateTree()

        ' Clearing first keeps keys unique, because the nodes are added by fixed keys such as
        ' "Home" and "Tables" that the rest of the class looks up.
        treeNav.Nodes.Clear()

        Dim nodeHome As Infragistics.Win.UltraWinTree.UltraTreeNode = treeNav.Nodes.Add("Home")
        nodeHome.LeftImages.Add(My.Resources.Home)

        Dim nodeTables As Infragistics.Win.UltraWinTree.UltraTreeNode = nodeHome.Nodes.Add("Tables")
        nodeTables.LeftImages.Add(My.Resources.TableSelectAll)

        Dim nodeScreens As Infragistics.Win.UltraWinTree.UltraTreeNode = nodeHome.Nodes.Add("Screens")
        nodeScreens.LeftImages.Add(My.Resources.TableSelectAll)

        For Each ct As CustomTable In MetadataManager.CTM.CustomTables

        Next

        Dim nodeCalculations As Infragistics.Win.UltraWinTree.UltraTreeNode = nodeHome.Nodes.Add("Calculations")
        nodeCalculations.LeftImages.Add(My.Resources.Calculator)

        ' The Scripts node exists only when the Scripting feature is present, so navigation to
        ' "Scripts" finds nothing otherwise.
        If MetadataManager.ContainsFeature(Globals.Features.Scripting) Then
            Dim nodeScripts As Infragistics.Win.UltraWinTree.UltraTreeNode = nodeHome.Nodes.Add("Scripts")
            nodeScripts.LeftImages.Add(My.Resources.Component)
        End If

        nodeHome.Expanded = True
        nodeTables.Expanded = True


    End Sub

    Private Sub EntityManager_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed

    End Sub

    ''' <summary>
    ''' Receives events from whichever designer panel is current; AfterSelect attaches this handler
    ''' to each new panel.
    ''' </summary>
    Private Sub DesignerPanel_ActionOccured(sender As Object, e As BaseEntityManagerPanel.ActionOccuredEventArgs)
        Select Case e.Action
            Case BaseEntityManagerPanel.ActionOccuredEventArgs.Actions.TableCreated
                ' The tree is rebuilt so that the new table can appear. The node is then looked up
                ' by the key DisplayName & "\TableOptions" under Tables and used only if it
                ' exists.
                CreateTree()
                If e.CustomTable IsNot Nothing Then
                    Dim node As Infragistics.Win.UltraWinTree.UltraTreeNode = treeNav.Nodes("Home").Nodes("Tables").Nodes(e.CustomTable.DisplayName & "\TableOptions")
                    If node IsNot Nothing Then
                        treeNav.Nodes("Home").Nodes("Tables").Nodes(e.CustomTable.DisplayName & "\TableOptions").Expanded = True
                        ' Selecting the node raises AfterSelect, which swaps in the panel for that
                        ' key.
                        treeNav.Nodes("Home").Nodes("Tables").Nodes(e.CustomTable.DisplayName & "\TableOptions").Selected = True
                    End If
                End If
            Case BaseEntityManagerPanel.ActionOccuredEventArgs.Actions.GoToNode
                ' Args(0) is tried first as a direct child key of Home and then as a key under
                ' Tables. If both lookups throw, the exception is swallowed and the current
                ' selection stays as it was.
                If e.Args.Length > 0 Then
                    Try
                        treeNav.Nodes("Home").Nodes(e.Args(0)).Selected = True
                    Catch
                        Try
                            treeNav.Nodes("Home").Nodes("Tables").Nodes(e.Args(0)).Selected = True
                        Catch ex As Exception
                        End Try
                    End Try
                End If
            Case BaseEntityManagerPanel.ActionOccuredEventArgs.Actions.RequestCreateTable
        End Select

    End Sub

#Region "Navigation"
    Private Sub treeNav_AfterSelect(sender As Object, e As Infragistics.Win.UltraWinTree.SelectEventArgs) Handles treeNav.AfterSelect
        If e.NewSelections.Count > 0 Then
            Dim node As Infragistics.Win.UltraWinTree.UltraTreeNode = e.NewSelections(0)
            ' pnlDesigners holds at most one panel. The old panel's handler is detached before the
            ' panel is disposed, so it no longer reaches this dialog.
            If pnlDesigners.Controls.Count > 0 Then
                RemoveHandler DirectCast(pnlDesigners.Controls(0), BaseEntityManagerPanel).ActionOccured, AddressOf DesignerPanel_ActionOccured
                pnlDesigners.Controls(0).Dispose()
            End If
            pnlDesigners.Controls.Clear()
            ' Keys are matched by substring and the branches are tested in this order, so a key
            ' containing two of these words opens the first match. For example, "Tables\Screens"
            ' would open the Tables panel.
            If e.NewSelections(0).Key.Contains("Home") Then
                Dim CurrentPanel As New Home(MetadataManager)
                CurrentPanel.Dock = DockStyle.Fill
                pnlDesigners.Controls.Add(CurrentPanel)
                AddHandler CurrentPanel.ActionOccured, AddressOf DesignerPanel_ActionOccured
            ElseIf e.NewSelections(0).Key.Contains("Tables") Then
                Dim CurrentPanel As New Tables(MetadataManager)
                ' The panel receives whatever object the node's Tag holds, which is Nothing unless
                ' something stored a table there.
                CurrentPanel.CustomTable = node.Tag
                CurrentPanel.Dock = DockStyle.Fill
                pnlDesigners.Controls.Add(CurrentPanel)
                AddHandler CurrentPanel.ActionOccured, AddressOf DesignerPanel_ActionOccured
            ElseIf e.NewSelections(0).Key.Contains("Screens") Then
                Dim CurrentPanel As New Screens(MetadataManager)
                CurrentPanel.CustomTable = node.Tag
                CurrentPanel.Dock = DockStyle.Fill
                pnlDesigners.Controls.Add(CurrentPanel)
                AddHandler CurrentPanel.ActionOccured, AddressOf DesignerPanel_ActionOccured
            ElseIf e.NewSelections(0).Key.Contains("Calculations") Then
                Dim CurrentPanel As New DesignCalculation(MetadataManager)
                CurrentPanel.CustomTable = node.Tag
                CurrentPanel.Dock = DockStyle.Fill
                pnlDesigners.Controls.Add(CurrentPanel)
                AddHandler CurrentPanel.ActionOccured, AddressOf DesignerPanel_ActionOccured
                ' Calculations are loaded after the panel is docked and its handler attached, so
                ' any event raised while loading is already routed here.
                CurrentPanel.UpdateCalculations()
            ElseIf e.NewSelections(0).Key.Contains("Scripts") Then
                Dim CurrentPanel As New ManageScripts(MetadataManager)
                CurrentPanel.Dock = DockStyle.Fill
                pnlDesigners.Controls.Add(CurrentPanel)
                AddHandler CurrentPanel.ActionOccured, AddressOf DesignerPanel_ActionOccured
                CurrentPanel.UpdateScripts()
            End If
        End If
    End Sub
#End Region


#Region "Menu items On Tree"


    ''' <summary>
    ''' The base OK handling runs first, and then the metadata is written back to its own file under
    ''' the "AutoSave" label.
    ''' </summary>
    Protected Overrides Sub btnOK_Click(sender As System.Object, e As System.EventArgs)
        MyBase.btnOK_Click(sender, e)
        MetadataManager.Save(MetadataManager.MetadataFile, "AutoSave")
    End Sub

#End Region

    Private Sub btnAbout_Click(sender As System.Object, e As System.EventArgs) Handles btnAbout.Click
        Dim ab As New AboutBox(MetadataManager)
        ab.AppEntryAssembly = System.Reflection.Assembly.GetAssembly(GetType(EntityManager))
        ' The title combines the product name with the edition reported by the metadata manager.
        ab.AppTitle = "TeldaFen - " & MetadataManager.Edition
        ab.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Runs only from the TableOptions context menu. treeNav_MouseUp has just made the clicked node
    ''' the sole selection, so SelectedNodes(0) is that node.
    ''' </summary>
    Private Sub mnuDeleteTable_Click(sender As System.Object, e As System.EventArgs)
        Dim ct As CustomTable = treeNav.SelectedNodes(0).Tag
        If ct IsNot Nothing Then

            If MsgBox("WARNING: Deleting this table (" & ct.DisplayName & ") will also erase all data stored in this table and cannot be undone.  Are you sure that you want to delete this table?", MsgBoxStyle.Critical + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ' A second confirmation is required because the deletion also erases the table's
                ' stored data.
                If MsgBox("This action cannot be undone.  Are you sure you want to continue?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    Globals.ShowUpdatingForm = True
                    ' The form is disabled and the updating flag is set only while the delete and
                    ' the tree rebuild run. Both are restored afterward.
                    Me.Enabled = False
                    MetadataManager.CTM.DeleteTable(ct.Name)
                    CreateTree()
                    Me.Enabled = True
                    Globals.ShowUpdatingForm = False
                End If
            End If
        End If
    End Sub



    Private Sub treeNav_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles treeNav.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Right-click does not select a node by itself, so the node under the pointer is
            ' fetched and selected explicitly. Selecting it also raises AfterSelect and loads its
            ' panel.
            Dim selectedNode As Infragistics.Win.UltraWinTree.UltraTreeNode = treeNav.GetNodeFromPoint(e.X, e.Y)
            If selectedNode Is Nothing Then Return
            If selectedNode.Key.Contains("Tables") Then
                treeNav.SelectedNodes.Clear()
                selectedNode.Selected = True
                Dim myMenu As New ContextMenu
                myMenu.Show(treeNav, e.Location)
            ElseIf selectedNode.Key.Contains("TableOptions") Then
                treeNav.SelectedNodes.Clear()
                selectedNode.Selected = True
                Dim myMenu As New ContextMenu

                myMenu.MenuItems.Add("&Delete Table", AddressOf mnuDeleteTable_Click)

                myMenu.Show(treeNav, e.Location)
            ElseIf selectedNode.Key.Contains("Fields") Then
            ElseIf selectedNode.Key.Contains("Screens") Then
            ElseIf selectedNode.Key.Contains("Relationships") Then
            ElseIf selectedNode.Key.Contains("Calculations") Then
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens a new Excel instance with a one-sheet workbook.
    ''' </summary>
    Private Sub mnuExportToExcel_Click(sender As System.Object, e As System.EventArgs) Handles mnuExportToExcel.Click
        Dim excelApp As New Microsoft.Office.Interop.Excel.Application

        Dim xw = excelApp.Workbooks
        Dim newWorkbook As Microsoft.Office.Interop.Excel.Workbook = xw.Add(Microsoft.Office.Interop.Excel.XlWBATemplate.xlWBATWorksheet)

        Dim s = newWorkbook.Sheets
        Dim workSheet As Microsoft.Office.Interop.Excel.Worksheet = s.Item(1)

        Dim row As Integer = 1
        Dim col As Integer = 1

        ' The title goes in cell A1 (row 1, column 1).
        CType(workSheet.Cells(row, col), Microsoft.Office.Interop.Excel.Range).Value = "Custom Tables Export"

        row += 1
        col = 1

        ' Each custom table's display name is written one per row in column A, starting at row 2.
        ' For example, three tables fill A2 to A4.
        For Each ct As CustomTable In MetadataManager.CTM.CustomTables
            CType(workSheet.Cells(row, col), Microsoft.Office.Interop.Excel.Range).Value = ct.DisplayName
            row += 1
        Next

        ' Excel is made visible only after the sheet is filled, so the user first sees the
        ' finished list.
        excelApp.Visible = True

    End Sub
End Class
