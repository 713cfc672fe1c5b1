' Lists the screens defined for a chosen custom table and opens the tools that add, edit, design,
' delete or set a default screen. The constructor fills the table combo, and selecting its first
' item raises SelectedIndexChanged, which calls UpdateScreens to bind the grid and set which links
' are enabled from the table's permissions. Grid selection changes then adjust those links again,
' and each link handler works on the CustomTable and Screen read live from the combo and grid.
' Closing the form autosaves the metadata.
Imports TeldaFen.Layout
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win

Public Class DefineScreens
    Sub New(ByVal MetadataManager As MetaDataManager)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _MetadataManager = MetadataManager
        ' The manager is stored first because LoadTableList reads the table collections through
        ' it.
        LoadTableList()

        ShowCancelButton = False
    End Sub
    Private ReadOnly Property MetadataManager() As MetaDataManager
        Get
            Return _MetadataManager
        End Get
    End Property

    Private _MetadataManager As MetaDataManager
    ''' <summary>
    ''' Holds the same list object as the selected table's Screens, so the grid edits and shows that
    ''' table's own list.
    ''' </summary>
    Private Property Screens As List(Of Screen)
        Get
            Return _Screens
        End Get
        Set(ByVal value As List(Of Screen))
            _Screens = value
        End Set
    End Property
    Private _Screens As List(Of Screen)

    Private Sub DefineScreens_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub DefineScreens_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Runs on every close, whether or not anything changed, saving to the manager's current
        ' metadata file.
        MetadataManager.Save(MetadataManager.MetadataFile, "AutoSave")
    End Sub
#Region "List Methods"
    ''' <summary>
    ''' Only the constructor calls this, so entities are listed only when Ctrl is held as the form
    ''' opens. Custom tables are added after them. Example: without Ctrl and with two custom tables,
    ''' the combo holds two items and index 0 is selected, which raises SelectedIndexChanged and
    ''' binds the first table's screens.
    ''' </summary>
    Private Sub LoadTableList()
        cboTable.DisplayMember = "EntityName"
        cboTable.Items.Clear()
        If Control.ModifierKeys = Keys.Control Then
            For Each CI As ACTEntity In MetadataManager.ATM.ACTEntities
                cboTable.Items.Add(CI)
            Next
        End If

        For Each CI As CustomTable In MetadataManager.CTM.CustomTables
            cboTable.Items.Add(CI)
        Next

        If cboTable.Items.Count > 0 Then
            cboTable.SelectedIndex = 0
        End If
    End Sub
#End Region
#Region "Update screen list"
    ''' <summary>
    ''' Rebinds the grid to the selected table's Screens list and sets the add, edit, design and
    ''' delete links from that table's permissions.
    ''' </summary>
    Private Sub UpdateScreens()
        Dim CI As CustomTable
        If cboTable.SelectedIndex > -1 Then
            CI = CType(cboTable.SelectedItem, CustomTable)
            Screens = CI.Screens
            grdScreens.DataSource = Screens
            grdScreens.DataBind()

            If Screens.Count > 0 Then
                Try
                    ' Any exception from selecting the first row is caught and ignored, leaving
                    ' the grid with no selection.
                    grdScreens.Rows(0).Selected = True
                Catch
                End Try
            End If

            If CustomTable IsNot Nothing Then
                lnkAddScreen.Enabled = CustomTable.CanI(MetaDataManager.EntityPermissions.CreateScreen)
                lnkScreenProperties.Enabled = CustomTable.CanI(MetaDataManager.EntityPermissions.EditScreen)
                lnkDesignScreen.Enabled = CustomTable.CanI(MetaDataManager.EntityPermissions.EditScreen)
                lnkDeleteScreen.Enabled = CustomTable.CanI(MetaDataManager.EntityPermissions.DeleteScreen)
            End If
        Else
            ' An empty list, not Nothing, is bound so the grid keeps its columns and shows no
            ' rows, and every action link is turned off.
            grdScreens.DataSource = New List(Of Screen)
            grdScreens.DataBind()
            lnkAddScreen.Enabled = False
            lnkDesignScreen.Enabled = False
            lnkScreenProperties.Enabled = False
            lnkDeleteScreen.Enabled = False
            lnkSetDefault.Enabled = False
        End If
        ' The lock message depends only on the current table, whichever branch ran above.
        If CustomTable IsNot Nothing AndAlso CustomTable.IsLocked Then
            lblInfo.Text = "This table cannot be modified because it is locked by it's author."
        Else
            lblInfo.Text = "Create a new field or double click on a screen from the list to edit. "
        End If
    End Sub
#End Region

#Region "Screen Functions"
    Private Sub cboTable_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTable.SelectedIndexChanged
        UpdateScreens()
    End Sub
    ''' <summary>
    ''' Read from the combo on each use rather than cached, so it always follows the current
    ''' selection.
    ''' </summary>
    Private ReadOnly Property CustomTable() As CustomTable
        Get
            Return CType(cboTable.SelectedItem, CustomTable)
        End Get
    End Property
    ''' <summary>
    ''' Returns the object bound to the first selected grid row, or Nothing when no row is selected.
    ''' </summary>
    Private ReadOnly Property Screen() As Screen
        Get
            If grdScreens.Selected.Rows.Count > 0 Then
                Return CType(grdScreens.Selected.Rows(0).ListObject, Screen)
            End If
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' With a row selected, the edit, design and delete links follow the table's permissions and
    ''' set-default is enabled. With none, only adding can stay enabled.
    ''' </summary>
    Private Sub grdScreens_AfterSelectChange(sender As Object, e As Infragistics.Win.UltraWinGrid.AfterSelectChangeEventArgs) Handles grdScreens.AfterSelectChange
        If grdScreens.Selected.Rows.Count > 0 Then
            If CustomTable IsNot Nothing Then
                lnkAddScreen.Enabled = CustomTable.CanI(MetaDataManager.EntityPermissions.CreateScreen)
                lnkScreenProperties.Enabled = CustomTable.CanI(MetaDataManager.EntityPermissions.EditScreen)
                lnkDesignScreen.Enabled = CustomTable.CanI(MetaDataManager.EntityPermissions.EditScreen)
                lnkDeleteScreen.Enabled = CustomTable.CanI(MetaDataManager.EntityPermissions.DeleteScreen)
                lnkSetDefault.Enabled = True
            End If
        Else
            lnkAddScreen.Enabled = CustomTable IsNot Nothing AndAlso CustomTable.CanI(MetaDataManager.EntityPermissions.CreateScreen)
            lnkScreenProperties.Enabled = False
            lnkDesignScreen.Enabled = False
            lnkDeleteScreen.Enabled = False
            lnkSetDefault.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' The design link also calls this with Nothing arguments, which the handler never reads.
    ''' Original screens open their entity form in design mode. Other screens are reset, sized to
    ''' their stored width and height, and edited modally.
    ''' </summary>
    Private Sub grdFields_DoubleClickRow(sender As Object, e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles grdScreens.DoubleClickRow
        Dim EF As SubEntityForm
        Dim US As UltraScreenForm

        If Screen IsNot Nothing AndAlso CustomTable IsNot Nothing AndAlso CustomTable.CanI(MetaDataManager.EntityPermissions.EditScreen) Then
            If Screen.ScreenType = Screen.ScreenTypes.Original Then
                EF = Screen.EntityForm
                EF.DesignMode = True
                EF.ShowDesignerButton = False
                EF.ShowDialog(Me)
            Else
                Screen.ResetUltraScreen()
                US = Screen.UltraScreen
                US.StartPosition = FormStartPosition.CenterScreen
                US.Width = Screen.ScreenWidth
                US.Height = Screen.ScreenHeight
                US.EditMode = True
                US.ShowDialog()
                ' After the editor closes, edit mode is turned off, the layout is serialized and
                ' the screen is flagged dirty so the change is kept.
                US.EditMode = False
                US.Serialize()
                Screen.UltraScreenLayoutDirty = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' The wizard gets the current table. After it closes, UpdateScreens rebinds the grid so a new
    ''' screen appears.
    ''' </summary>
    Private Sub lnkAddScreen_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAddScreen.LinkClicked
        Dim SW As New ScreenWizard(MetadataManager)
        SW.CustomTable = CustomTable
        SW.ShowDialog(Me)
        UpdateScreens()
    End Sub

    Private Sub lnkDeleteScreen_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDeleteScreen.LinkClicked
        If (Screen Is Nothing) Then
            Exit Sub
        End If
        ' Nothing is removed unless the user answers Yes.
        If (MsgBox("This action cannot be undone and will delete any relationships that depend on this screen.  Are you sure you want to delete this screen?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes) Then
            ' Relationships of this table that name the screen are deleted through the manager
            ' before the screen itself is removed by the layout manager.
            For Each R As Relationship In CustomTable.Relationships
                If R.ScreenName = Screen.Name Then
                    MetadataManager.DeleteRelationship(R)
                End If
            Next
            MetadataManager.LayoutManager.RemoveScreen(Screen)
            ' Clearing the source first makes the grid rebind, because the same list object is
            ' assigned again.
            grdScreens.DataSource = Nothing
            grdScreens.DataSource = CustomTable.Screens
        End If
    End Sub

    Private Sub lnkDesignScreen_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDesignScreen.LinkClicked
        grdFields_DoubleClickRow(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' The same wizard as for adding, but given the selected Screen so it edits that screen.
    ''' </summary>
    Private Sub lnkScreenProperties_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkScreenProperties.LinkClicked
        If (Screen Is Nothing) Then
            Exit Sub
        End If
        Dim SW As New ScreenWizard(MetadataManager)
        SW.CustomTable = CustomTable
        SW.Screen = Screen
        SW.ShowDialog(Me)
        UpdateScreens()
    End Sub
#End Region

#Region " Set Defualt Table "
    ''' <summary>
    ''' Selects the first combo item whose Name equals TableName, which triggers UpdateScreens. If
    ''' no name matches, the selection is left as it was.
    ''' </summary>
    Public Sub SetTable(ByVal TableName As String)
        For Each Table As CustomTable In cboTable.Items
            If TableName = Table.Name Then
                cboTable.SelectedItem = Table
                Exit For
            End If
        Next
    End Sub
#End Region

#Region "Define Fields"
    ''' <summary>
    ''' This form is hidden and closed before DefineFields opens modally. Closing raises Closed,
    ''' which autosaves, and DoEvents lets pending window messages run first.
    ''' </summary>
    Private Sub lnkDefineFields_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDefineFields.LinkClicked
        Dim ScreenForm As New DefineFields(MetadataManager)
        ScreenForm.ACTEntity = CType(cboTable.SelectedItem, ACTEntity)
        Visible = False
        Me.Close()
        Application.DoEvents()
        ScreenForm.ShowDialog()
    End Sub
    Private Sub lnkSetDefault_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkSetDefault.LinkClicked
        If (Screen IsNot Nothing) Then
            '
            ' Set Default if screen is selected
            '
            For Each Rel As Relationship In MetadataManager.Relationships
                ' Reference comparison: only relationships whose child table is this exact table
                ' object get the selected screen as their screen.
                If Rel.ChildTable Is CustomTable Then
                    Rel.ScreenName = Screen.Name
                End If
            Next
            UpdateScreens()
        End If
    End Sub
#End Region

End Class
