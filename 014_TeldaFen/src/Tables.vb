#Region " Imports "

#End Region

Public Class Tables
    Inherits BaseEntityManagerPanel

#Region " Private Members "
#End Region

#Region " Shared Members "
#End Region

#Region " Constructors "

    Public Sub New(ByVal MetadataManager As MetaDataManager)
        MyBase.New(MetadataManager)
        InitializeComponent()

    End Sub

#End Region

#Region " Destructors "
#End Region

#Region " Event Handlers "

    Private Sub Tables_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'When loading the tables, create a tree with the tables which are the root nodes and its associated relationships
        'Insert the root node for the tables
        Dim nodeTables As Infragistics.Win.UltraWinTree.UltraTreeNode = Me.treeTables.Nodes.Add("Tables", "Tables")
        nodeTables.LeftImages.Add(My.Resources.TableSelectAll)

        'Loop through all the custom tables, and add each custom table as a root node
        Dim CustomTable As CustomTable
        ' Every custom table is listed at the top level, even one that also appears nested under
        ' its parent.
        For Each CustomTable In Me.MetadataManager.CTM.CustomTables
            'Add the table node
            Me.AddTreeNode(CustomTable, nodeTables, "Tables", 1)
        Next CustomTable

        'Expand the tables root node to reveal the tables
        nodeTables.Expanded = True
        'Expand the tree to view the relationships
        nodeTables.ExpandAll()
    End Sub

    ''' <summary>
    ''' Node keys are the path of display names, for example "Tables\A\B" for B under A, so a table
    ''' shown under several parents gets a distinct key each time.
    ''' </summary>
    Private Sub AddTreeNode(ByVal CustomTable As CustomTable, ByVal Node As Infragistics.Win.UltraWinTree.UltraTreeNode, ByVal Key As String, ByVal Level As Integer)
        'Same logic is repeated for child tables while looping through the relationship tables
        Key &= "\" & CustomTable.DisplayName

        'Add the table node
        Dim nodeTable As Infragistics.Win.UltraWinTree.UltraTreeNode = Node.Nodes.Add(Key, CustomTable.DisplayName)
        nodeTable.LeftImages.Add(My.Resources.Table)

        'Loop through all relationships and find the current custom table as the parent table.  
        'When found add the child table to the tree
        Dim Relationship As Relationship
        For Each Relationship In CustomTable.Relationships
            Try
                ' Relationships where this table is the child are skipped, so only its child
                ' tables are nested under it.
                If Relationship.ParentTable Is CustomTable Then
                    ' Top-level tables are level 1, so nesting stops at ten levels; the cap also
                    ' ends recursion when relationships loop back to an ancestor.
                    If Level < 10 Then Me.AddTreeNode(Relationship.ChildTable, nodeTable, Key, Level + 1)
                End If
            Catch ex As Exception

            End Try
        Next Relationship
    End Sub

    Private Sub lnkDefineFields_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDefineFields.LinkClicked
        'Show the define fields dialog
        Dim DefineFields As New DefineFields(Me.MetadataManager)
        DefineFields.ShowDialog()
    End Sub

    Private Sub treeTables_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles treeTables.MouseUp
        'Select the node when right clicking and display a context menu at the mouse location
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim Node As Infragistics.Win.UltraWinTree.UltraTreeNode = Me.treeTables.GetNodeFromPoint(e.X, e.Y)
            If Node IsNot Nothing Then
                'Select node
                Node.Selected = True
                'Display the context menu
                Dim ContextMenu As New ContextMenu
                ContextMenu.MenuItems.Add("&Go To Table", AddressOf mnuGoToTable_Click)
                ContextMenu.Show(Me.treeTables, e.Location)
            End If
        End If
    End Sub

    Private Sub mnuGoToTable_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' The target is built from the node's display text, not its path key; the Tables root node
        ' yields "Tables\TableOptions".
        onActionOccured(Me, New ActionOccuredEventArgs(ActionOccuredEventArgs.Actions.GoToNode, Me.treeTables.SelectedNodes(0).Text & "\" & "TableOptions"))
    End Sub

#End Region

End Class
