' Event handlers for a wizard dialog that imports rows from a CSV file or an OLE DB query into a
' chosen custom table of the CRM database. AfterTabChange runs each time a tab is entered. It sets
' the PreviousTab and NextTab targets, then rebuilds that tab's combos and grids from the shared
' ImportHelper instance IH and from MetadataManager. The Preview button has to fill IH.DataSet,
' and an entity has to be picked into IH.CustomTable, before the Match and DataMap tabs are
' entered, because both read those values. Import then runs IH.Import and shows its events in an
' ImportLog window and in a text file on the desktop.
Imports TeldaFen.ImportHelper
Imports System.IO
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win
Imports Act.Framework.ComponentModel
Imports Act.Framework.Database


Partial Public Class ImportData
    Inherits BaseDialog


    ''' <summary>
    ''' Picks the Previous and Next targets for the tab named by TabName and refreshes that tab's
    ''' controls. After the Select, the Next button reads "Finish" when there is no next tab, and
    ''' Previous is disabled when there is no previous tab. A name not listed here leaves both
    ''' targets as they were.
    ''' </summary>
    Private Sub AfterTabChange(ByVal TabName As String)
        Select Case TabName
            Case "Start"
                PreviousTab = Nothing
                NextTab = Me.tabMain.Tabs("DataSource")

            Case "DataSource"
                PreviousTab = Me.tabMain.Tabs("Start")
                NextTab = Me.tabMain.Tabs("Entity")

            Case "Entity"
                PreviousTab = Me.tabMain.Tabs("DataSource")
                NextTab = Me.tabMain.Tabs("Match")
                ' The entity list is filled only while it is empty, so returning to this tab does
                ' not add every custom table a second time.
                If Me.cboEntities.Items.Count = 0 Then
                    Me.cboEntities.Items.Clear()

                    Me.cboEntities.DisplayMember = "DisplayName"
                    For Each ct As CustomTable In MetadataManager.CTM.CustomTables
                        Me.cboEntities.Items.Add(ct)
                    Next
                End If


            Case "Match"
                ' PreviousTab is cleared here, so the Previous button is disabled while the Match
                ' tab is shown.
                PreviousTab = Nothing
                NextTab = Me.tabMain.Tabs("DataMap")

                ' The source column list is rebuilt on every visit from the first table of
                ' IH.DataSet, so it follows the most recent preview.
                Me.cboMatchSourceFields.Items.Clear()
                For Each col As DataColumn In IH.DataSet.Tables(0).Columns
                    Me.cboMatchSourceFields.Items.Add(col.ColumnName)
                Next

                Me.cboMatchContactFields.Items.Clear()
                ' Image, memo, note and ExchangeID fields are left out of the match choices. The
                ' same filter is repeated below for companies, groups and opportunities.
                For Each fd As DBFieldDescriptor In MetadataManager.ActFwk.Contacts.GetFieldDescriptors
                    If fd.ACTFieldType <> FieldDataType.ACTImage AndAlso _
                            fd.ACTFieldType <> FieldDataType.ACTMemo AndAlso _
                            fd.ACTFieldType <> FieldDataType.Note AndAlso _
                            fd.ACTFieldType <> FieldDataType.ExchangeID _
                            Then
                        Me.cboMatchContactFields.Items.Add(fd)
                    End If
                Next
                ' The grid is bound to IH's own list, so rows entered here are the match rules
                ' that IH uses.
                Me.GridContactMatch.DataSource = IH.ContactMatch
                Me.GridContactMatch.DataBind()

                Me.cboMatchCompanyFields.Items.Clear()
                For Each fd As DBFieldDescriptor In MetadataManager.ActFwk.Companies.GetFieldDescriptors
                    If fd.ACTFieldType <> FieldDataType.ACTImage AndAlso _
                            fd.ACTFieldType <> FieldDataType.ACTMemo AndAlso _
                            fd.ACTFieldType <> FieldDataType.Note AndAlso _
                            fd.ACTFieldType <> FieldDataType.ExchangeID _
                            Then
                        Me.cboMatchCompanyFields.Items.Add(fd)
                    End If
                Next
                Me.gridCompanyMatch.DataSource = IH.CompanyMatch
                Me.gridCompanyMatch.DataBind()

                Me.cboMatchGroupFields.Items.Clear()
                For Each fd As DBFieldDescriptor In MetadataManager.ActFwk.Groups.GetFieldDescriptors
                    If fd.ACTFieldType <> FieldDataType.ACTImage AndAlso _
                            fd.ACTFieldType <> FieldDataType.ACTMemo AndAlso _
                            fd.ACTFieldType <> FieldDataType.Note AndAlso _
                            fd.ACTFieldType <> FieldDataType.ExchangeID _
                            Then
                        Me.cboMatchGroupFields.Items.Add(fd)
                    End If
                Next
                Me.gridGroupMatch.DataSource = IH.GroupMatch
                Me.gridGroupMatch.DataBind()


                Me.cboMatchOpportunityFields.Items.Clear()
                For Each fd As DBFieldDescriptor In MetadataManager.ActFwk.Opportunities.GetFieldDescriptors
                    If fd.ACTFieldType <> FieldDataType.ACTImage AndAlso _
                            fd.ACTFieldType <> FieldDataType.ACTMemo AndAlso _
                            fd.ACTFieldType <> FieldDataType.Note AndAlso _
                            fd.ACTFieldType <> FieldDataType.ExchangeID _
                            Then
                        Me.cboMatchOpportunityFields.Items.Add(fd)
                    End If
                Next
                Me.gridOpportunityMatch.DataSource = IH.OpportunityMatch
                Me.gridOpportunityMatch.DataBind()


                ' Adds one explorer-bar group per relationship of the selected table that has a
                ' child field. Each group holds an Add button, a hidden combo of parent fields and
                ' a grid of DataMapItem rows.
                For Each rel As Relationship In IH.CustomTable.Relationships
                    If Not rel.ChildTableField Is Nothing Then

                        Dim g As UltraExplorerBarGroup
                        ' An earlier group with the same child field name is removed first, so
                        ' revisiting the tab rebuilds the group rather than adding a duplicate.
                        If Me.expParentMatching.Groups.Exists(rel.ChildTableFieldName) Then
                            g = Me.expParentMatching.Groups(rel.ChildTableFieldName)
                            Me.expParentMatching.Groups.Remove(g)
                        End If

                        g = Me.expParentMatching.Groups.Add(rel.ChildTableFieldName, rel.ChildTableFieldName)

                        Dim c As New UltraExplorerBarContainerControl
                        g.Container = c

                        Me.expParentMatching.Controls.Add(c)

                        Dim btn As New Button
                        btn.Text = "Add"
                        c.Controls.Add(btn)
                        ' The click handler finds its grid through btn.Tag, which is set further
                        ' down once the grid exists.
                        AddHandler btn.Click, AddressOf btnAddParentMatch_Click

                        Dim cb As New UltraComboEditor
                        cb.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
                        cb.LimitToList = True
                        cb.Size = New System.Drawing.Size(144, 21)
                        cb.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
                        cb.SyncWithCurrencyManager = False
                        cb.Visible = False
                        cb.DisplayMember = "DisplayName"

                        ' Date, DateTime, Time and Memo fields are excluded, and so are
                        ' related-entity fields. What remains becomes the choices for the Act!
                        ' Field column.
                        For Each fld As Field In rel.ParentTable.FieldDescriptors
                            If fld.ACTFieldType <> MetaDataManager.FieldDataTypes.Date _
                                    AndAlso fld.ACTFieldType <> MetaDataManager.FieldDataTypes.DateTime _
                                    AndAlso fld.ACTFieldType <> MetaDataManager.FieldDataTypes.Time _
                                    AndAlso fld.ACTFieldType <> MetaDataManager.FieldDataTypes.Memo _
                                    Then
                                If Not fld.IsRelatedEntityField Then
                                    cb.Items.Add(fld.FieldDescriptor)
                                End If
                            End If
                        Next

                        ' The combo is keyed by parent table display name. A later relationship to
                        ' the same parent replaces the entry stored for an earlier one.
                        If Not Me.ParentMatchComboBox.ContainsKey(rel.ParentTable.DisplayName) Then
                            Me.ParentMatchComboBox.Add(rel.ParentTable.DisplayName, cb)
                        Else
                            Me.ParentMatchComboBox(rel.ParentTable.DisplayName) = cb
                        End If

                        Dim d As New UltraGrid
                        d.DataSource = Me.DataMapItemBindingSource1

                        ' The band and column keys must match DataMapItem property names for the
                        ' grid to bind. ACTFieldTable and DupeCheck are bound but hidden.
                        Dim band As New UltraGridBand("DataMapItem", -1)
                        Dim col1 As New UltraGridColumn("SourceField")
                        Dim col2 As New UltraGridColumn("ACTField")
                        Dim col3 As New UltraGridColumn("ACTFieldTable")
                        Dim col4 As New UltraGridColumn("DupeCheck")


                        ' The source column reuses cboMatchSourceFields, which was filled from the
                        ' data set earlier in this same pass.
                        col1.EditorControl = Me.cboMatchSourceFields
                        col1.ExcludeFromColumnChooser = ExcludeFromColumnChooser.True
                        col1.Header.Caption = "DataSource Field"
                        col1.Header.VisiblePosition = 1
                        col1.Width = 250

                        col2.EditorControl = cb
                        col2.ExcludeFromColumnChooser = ExcludeFromColumnChooser.True
                        col2.Header.Caption = "Act! Field"
                        ' VisiblePosition puts the Act! field column at the left and the source
                        ' column at the right.
                        col2.Header.VisiblePosition = 0
                        col2.Width = 250

                        col3.Hidden = True
                        col4.Hidden = True

                        band.Columns.AddRange(New Object() {col1, col2, col3, col4})
                        d.DisplayLayout.BandsSerializer.Add(band)
                        d.DisplayLayout.Override.AllowDelete = DefaultableBoolean.True

                        d.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                        d.Location = New System.Drawing.Point(80, 0)
                        d.Size = New System.Drawing.Size(522, 96)
                        ' The Relationship is stored on the grid so btnAddParentMatch_Click can
                        ' find the list key and the parent table name.
                        d.Tag = rel

                        c.Controls.Add(d)

                        btn.Tag = d

                        ' The list is created only when it is missing, so matches entered on an
                        ' earlier visit are bound again after the group is rebuilt.
                        If Not IH.ParentMatch.ContainsKey(rel.ChildTableFieldName) Then
                            IH.ParentMatch.Add(rel.ChildTableFieldName, New List(Of DataMapItem))
                        End If

                        ' This rebinding replaces the binding source set when the grid was
                        ' created, so the grid shows the list for this relationship.
                        d.DataSource = IH.ParentMatch(rel.ChildTableFieldName)

                        g.Expanded = False

                    End If
                Next

            Case "DataMap"
                PreviousTab = Me.tabMain.Tabs("Match")
                NextTab = Me.tabMain.Tabs("Final")
                ' Only the counts are compared. When they differ, each column that has no item
                ' with the same SourceField gets a new item with no Act field. For example, with
                ' columns A, B and C and a map that holds only A, items for B and C are appended
                ' and the count becomes 3. A map with as many items as there are columns is left
                ' as it is.
                If IH.DataMap.Count <> IH.DataSet.Tables(0).Columns.Count Then
                    For Each col As DataColumn In IH.DataSet.Tables(0).Columns
                        Dim bFound As Boolean = False
                        For Each dmi As DataMapItem In IH.DataMap
                            If dmi.SourceField = col.ColumnName Then
                                bFound = True
                                Exit For
                            End If
                        Next
                        If Not bFound Then
                            Dim dmi As New DataMapItem
                            dmi.SourceField = col.ColumnName
                            dmi.ACTField = Nothing
                            IH.DataMap.Add(dmi)
                        End If
                    Next
                End If
                Me.cboMapFieldDescriptors.Items.Clear()
                ' NonePropertyDescriptor is added first, ahead of the table's fields.
                Me.cboMapFieldDescriptors.Items.Add(New NonePropertyDescriptor)
                Me.cboMapFieldDescriptors.DisplayMember = "DisplayName"
                ' Only fields that are writable, not related-entity fields and not lookup fields
                ' are offered as mapping targets.
                For Each fd As Field In IH.CustomTable.FieldDescriptors
                    If Not fd.IsReadOnly AndAlso _
                            Not fd.IsRelatedEntityField AndAlso _
                            Not fd.IsLookupField Then

                        Dim bFound As Boolean = False

                        For Each f As String In IH.ParentMatch.Keys
                            For Each dmi As DataMapItem In IH.ParentMatch(f)
                                If Not dmi.ACTField Is Nothing Then
                                    If dmi.ACTField.DisplayName = fd.DisplayName Then
                                    End If
                                End If
                            Next
                        Next

                        If Not bFound Then
                            Me.cboMapFieldDescriptors.Items.Add(fd)
                        End If
                    End If
                Next

                Me.GridMap.DataSource = IH.DataMap
                Me.gridMap.DataBind()

                ' Sorts band 0 by its first column. False means the sort is ascending, not
                ' descending.
                Me.GridMap.DisplayLayout.Bands(0).SortedColumns.Add(Me.GridMap.DisplayLayout.Bands(0).Columns(0), False)
            Case "Final"
                PreviousTab = Me.tabMain.Tabs("DataMap")
                NextTab = Nothing
        End Select
        If NextTab Is Nothing Then
            Me.btnNext.Text = "Finish"
        Else
            Me.btnNext.Text = "Next >>"
        End If

        If PreviousTab Is Nothing Then
            Me.btnPrevious.Enabled = False
        Else
            Me.btnPrevious.Enabled = True
        End If


    End Sub


    ''' <summary>
    ''' Holds the table from parent display name to combo editor that the Match tab fills.
    ''' </summary>
    Public Property ParentMatchComboBox() As Hashtable
        Get
            Return _ParentMatchDropdown
        End Get
        Set(ByVal Value As Hashtable)
            _ParentMatchDropdown = Value
        End Set
    End Property
    ''' <summary>
    ''' Closing handler for the import log window. A prompt appears only while the progress bar is
    ''' visible, that is, while Import is running. Answering No cancels the close. Answering Yes
    ''' sets IH.CancelImport, and per the message the current row still finishes. Once Import hides
    ''' the bar, the window closes without a prompt.
    ''' </summary>
    Private Sub frmImportLog_Close(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        Dim frm As Form = sender
        If frm.Controls("ProgressBar").Visible Then
            If MsgBox("Closing this window will cancel the import.  The current row will finish importing before the import is stopped.  Are you sure you want to continue?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.No Then
                e.Cancel = True
            Else
                IH.CancelImport = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Attaches IH's progress and log events and clears the cancel flag. It then disables the
    ''' wizard panels and opens the log window before calling IH.Import. The Finally block restores
    ''' the panels and detaches handlers whether or not the import throws.
    ''' </summary>
    Private Sub Import()
        AddHandler IH.RecordImporting, AddressOf IH_RecordImporting
        AddHandler IH.LogRecorded, AddressOf IH_LogRecorded
        AddHandler IH.RecordImported, AddressOf IH_RecordImported

        IH.CancelImport = False
        Me.UltraExplorerBar5.Enabled = False
        Me.Panel1.Enabled = False
        Me.frmImportLog = New ImportLog()

        With frmImportLog

            Me.frmImportLog.ProgressBar.Visible = True
            AddHandler Me.frmImportLog.Closing, AddressOf frmImportLog_Close


            If Me.optImportFirstXXRecords.Checked Then
                ' The progress maximum is the smaller of the requested count and the available
                ' rows. For example, asking for 500 with 120 rows gives 120.
                Me.frmImportLog.ProgressBar.Maximum = Convert.ToInt32(Math.Min(Me.txtNumRecordsToImport.Value, IH.DataSet.Tables(0).Rows.Count))
            Else
                Me.frmImportLog.ProgressBar.Maximum = IH.DataSet.Tables(0).Rows.Count
            End If
            .Show(Me)


            Dim lRowsToSkip As Long = 0
            If Me.optImportFirstXXRecords.Checked Then
                ' With "first records" chosen, the spinner value is passed as IH.Import's first
                ' argument. Otherwise 0 is passed.
                lRowsToSkip = Convert.ToInt64(Me.txtNumRecordsToImport.Value)
            End If
            ' Passing False overwrites the desktop file on each run. IH_LogRecorded writes every
            ' log message to it.
            swLog = New StreamWriter(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) + "\ACTDesignerImport.txt", False)

            Try
            IH.Import(lRowsToSkip, Me.optSkip.Checked)


            ' The summary counts are written only when IH.Import returns normally. If it throws,
            ' Finally still closes the file.
            swLog.WriteLine("New records: " & NewRecords)
            swLog.WriteLine("Updated records: " & UpdatedRecords)
            swLog.WriteLine("No fields changed: " & NoFieldChanges)
            swLog.WriteLine("No main entity found: " & NoMainEntityFound)

            Finally
            swLog.Close()
            Me.UltraExplorerBar5.Enabled = True
            Me.Panel1.Enabled = True
            Me.frmImportLog.ProgressBar.Visible = False
            RemoveHandler IH.RecordImporting, AddressOf IH_RecordImporting
            RemoveHandler IH.LogRecorded, AddressOf IH_LogRecorded
            End Try

            ' Reached only when no exception escapes the Try, so a failed import leaves the dialog
            ' open.
            Me.Close()
        End With
    End Sub

    ''' <summary>
    ''' Calls AfterTabChange("Start") to set the initial button states, and collapses the
    ''' designer-made parent groups.
    ''' </summary>
    Private Sub ImportData_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AfterTabChange("Start")
        Me.expParentMatching.Groups("Company").Expanded = False
        Me.expParentMatching.Groups("Group").Expanded = False
        Me.expParentMatching.Groups("Opportunity").Expanded = False

    End Sub

    ''' <summary>
    ''' Follows button Tag to grid and grid Tag to Relationship. It then appends an item whose
    ''' ACTFieldTable is the parent table name to the list keyed by the child field name. DataBind
    ''' is needed because a List(Of T) raises no change notifications.
    ''' </summary>
    Private Sub btnAddParentMatch_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim parentGrid As UltraGrid = CType(CType(sender, Button).Tag, UltraGrid)
        Dim lDMI As List(Of DataMapItem) = CType(IH.ParentMatch(CType(parentGrid.Tag, Relationship).ChildTableFieldName), List(Of DataMapItem))
        Dim t As New DataMapItem
        t.ACTFieldTable = CType(parentGrid.Tag, Relationship).ParentTableName

        lDMI.Add(t)
        parentGrid.DataBind()
    End Sub

    ''' <summary>
    ''' Appends an empty rule and rebinds so the new row appears. The company, group and opportunity
    ''' buttons below follow the same pattern.
    ''' </summary>
    Private Sub btnAddContactMatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddContactMatch.Click
        IH.ContactMatch.Add(New DataMapItem)
        Me.GridContactMatch.DataBind()

    End Sub

    Private Sub btnAddCompanyMatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddCompanyMatch.Click
        IH.CompanyMatch.Add(New DataMapItem)
        Me.gridCompanyMatch.DataBind()

    End Sub

    Private Sub btnAddGroupMatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddGroupMatch.Click
        IH.GroupMatch.Add(New DataMapItem)
        Me.gridGroupMatch.DataBind()

    End Sub

    Private Sub btnAddOpportunitMatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddOpportunityMatch.Click
        IH.OpportunityMatch.Add(New DataMapItem)
        Me.gridOpportunityMatch.DataBind()

    End Sub

    ''' <summary>
    ''' Delegates persisting the current map to IH.Save.
    ''' </summary>
    Private Sub btnSaveMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveMap.Click
        IH.Save()

    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim ofd As New OpenFileDialog
        ' Only .csv files are listed, matching the ReadCSVintoDataSet path in preview.
        ofd.Filter = "(*.csv)|*.csv"
        If ofd.ShowDialog = DialogResult.OK Then
            Me.txtSourceFile.Text = ofd.FileName
        End If
    End Sub

    ''' <summary>
    ''' The connection string built in the standard data connection dialog is copied to the text
    ''' box. Preview later opens it with OleDb.
    ''' </summary>
    Private Sub btnChooseDataSource_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChooseDataSource.Click
        Dim dcd As New Microsoft.Data.ConnectionUI.DataConnectionDialog()
        Microsoft.Data.ConnectionUI.DataSource.AddStandardDataSources(dcd)

        If Microsoft.Data.ConnectionUI.DataConnectionDialog.Show(dcd) = DialogResult.OK Then
            Me.txtConnectionString.Text = dcd.ConnectionString
        End If
    End Sub

    ''' <summary>
    ''' The record-count spinner is usable only while "first records" is chosen.
    ''' </summary>
    Private Sub optImportFirstXXRecords_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optImportFirstXXRecords.CheckedChanged
        Me.txtNumRecordsToImport.Enabled = True
    End Sub

    Private Sub optImportAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optImportAll.CheckedChanged
        Me.txtNumRecordsToImport.Enabled = False
    End Sub

    ''' <summary>
    ''' The CSV option enables the file inputs and disables the connection inputs.
    ''' optOtherDataSource does the reverse.
    ''' </summary>
    Private Sub optCSV_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCSV.CheckedChanged
        Me.btnBrowse.Enabled = True
        Me.txtSourceFile.Enabled = True
        Me.txtConnectionString.Enabled = False
        Me.txtSelectStatement.Enabled = False
        Me.btnChooseDataSource.Enabled = False
    End Sub

    Private Sub optOtherDataSource_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optOtherDataSource.CheckedChanged
        Me.btnBrowse.Enabled = False
        Me.txtSourceFile.Enabled = False
        Me.txtConnectionString.Enabled = True
        Me.txtSelectStatement.Enabled = True
        Me.btnChooseDataSource.Enabled = True

    End Sub

    Private Sub btnBrowseDataMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseDataMap.Click
        Dim ofd As New OpenFileDialog
        ofd.Filter = "(*.xml)|*.xml"

        If ofd.ShowDialog() = DialogResult.OK Then
            Me.txtDataMapPath.Text = ofd.FileName
        End If


    End Sub

    Private Sub optCreateNewDataMap_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCreateNewDataMap.CheckedChanged
        Me.txtDataMapPath.Enabled = False
        Me.btnBrowseDataMap.Enabled = False
        Me.lblDatamapWarning.Visible = False
        ' Any exception raised while showing the SubEntity group is ignored here. optLoadDataMap
        ' sets the same group without a guard.
        Try
            Me.UltraExplorerBar2.Groups("SubEntity").Visible = True
        Catch
        End Try
    End Sub

    Private Sub optLoadDataMap_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optLoadDataMap.CheckedChanged
        Me.txtDataMapPath.Enabled = True
        Me.btnBrowseDataMap.Enabled = True
        Me.UltraExplorerBar2.Groups("SubEntity").Visible = False
        Me.lblDatamapWarning.Visible = True
    End Sub

    ''' <summary>
    ''' The selected custom table becomes IH.CustomTable. The Match tab reads its relationships and
    ''' the DataMap tab reads its fields.
    ''' </summary>
    Private Sub cboEntity_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboEntities.SelectedValueChanged
        IH.CustomTable = CType(Me.cboEntities.SelectedItem, CustomTable)
    End Sub

    ''' <summary>
    ''' Suppresses the grid's error message and restores the cell's previous value when an entry
    ''' cannot be stored. Each match grid and the map grid below do the same.
    ''' </summary>
    Private Sub gridContactMatch_CellDataError(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinGrid.CellDataErrorEventArgs) Handles GridContactMatch.CellDataError
        e.RaiseErrorEvent = False
        e.RestoreOriginalValue = True
    End Sub

    Private Sub gridCompanyMatch_CellDataError(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinGrid.CellDataErrorEventArgs) Handles gridCompanyMatch.CellDataError
        e.RaiseErrorEvent = False
        e.RestoreOriginalValue = True
    End Sub

    Private Sub gridGroupMatch_CellDataError(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinGrid.CellDataErrorEventArgs) Handles gridGroupMatch.CellDataError
        e.RaiseErrorEvent = False
        e.RestoreOriginalValue = True

    End Sub

    Private Sub gridOpportunityMatch_CellDataError(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinGrid.CellDataErrorEventArgs) Handles gridOpportunityMatch.CellDataError
        e.RaiseErrorEvent = False
        e.RestoreOriginalValue = True

    End Sub

    Private Sub gridMap_CellDataError(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinGrid.CellDataErrorEventArgs) Handles gridMap.CellDataError
        e.RaiseErrorEvent = False
        e.RestoreOriginalValue = True

    End Sub


    ''' <summary>
    ''' Loads the source into a new IH.DataSet and shows its first table. The row count goes on the
    ''' button text; for example, 42 rows makes it read "(42)". An empty file path stops with a
    ''' message before anything is replaced.
    ''' </summary>
    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview.Click
        Try


            If Me.optCSV.Checked Then
                If Trim(Me.txtSourceFile.Text) = "" Then
                    MsgBox("You must select a valid file")
                    Exit Sub
                End If
                IH.DataSet = IH.ReadCSVintoDataSet(Me.txtSourceFile.Text)
                Me.Text = "Import: " & Path.GetFileName(Me.txtSourceFile.Text)
            Else
                Try
                    Dim dbConn As New System.Data.OleDb.OleDbConnection(Me.txtConnectionString.Text)
                    Dim da As New System.Data.OleDb.OleDbDataAdapter(Me.txtSelectStatement.Text, dbConn)
                    Try
                        ' The empty DataSet is assigned before Fill, so a failed query leaves
                        ' IH.DataSet with no tables. NextTab is pointed at the current tab, so the
                        ' wizard does not advance.
                        IH.DataSet = New DataSet
                        da.Fill(IH.DataSet)

                    Catch ex As Exception
                        MsgBox("Invalid data source or select statement.  " + ex.Message)
                        Me.NextTab = Me.tabMain.SelectedTab
                    End Try

                Catch ae As ArgumentException
                    MsgBox(ae.Message)
                Catch ex As Exception
                    MsgBox("Invalid data source or select statement.  " + ex.Message)
                End Try
            End If

            Me.grdPreview.EditMode = DataGridViewEditMode.EditProgrammatically
            Me.grdPreview.AutoGenerateColumns = True
            ' With no tables loaded, Tables(0) throws here, and the outer catch writes the failure
            ' to the error log.
            Me.grdPreview.DataSource = IH.DataSet.Tables(0)
            Me.btnPreview.Text = "(" & IH.DataSet.Tables(0).Rows.Count & ")"
        Catch ex As Exception
            Log.WriteToLog("There was an error previewing your data.  If the data cannot be previewed, then it probably cannot be imported.  " & ex.Message, ex, Log.DiagnosticLevel.ErrorLog)
        End Try
    End Sub


    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Caps the list near 10,000 entries. Once the count is above 10,000, the oldest entry is
    ''' removed before each add, so the list holds at most 10,001 items. The newest entry is
    ''' selected to scroll to it.
    ''' </summary>
    Private Sub IH_LogRecorded(ByVal sender As Object, ByVal e As LogRecordedEventArgs)
        If frmImportLog.lstLog.Items.Count > 10000 Then
            frmImportLog.lstLog.Items.RemoveAt(0)
        End If
        frmImportLog.lstLog.Items.Add(e.Message)
        frmImportLog.lstLog.SelectedIndex = (frmImportLog.lstLog.Items.Count - 1)
        ' Each message is flushed to the file at once, so the log file keeps everything written
        ' before a failure.
        swLog.WriteLine(e.Message)
        swLog.Flush()
        ' DoEvents lets the log window repaint during the import and lets its close prompt run,
        ' which is how a user can set CancelImport.
        Application.DoEvents()

    End Sub

    Private Sub IH_RecordImporting(ByVal sender As Object, ByVal e As RecordImportingEventArgs)
        ' RecordNumber is cast with CInt and must stay between 0 and the maximum set in Import for
        ' the progress bar to accept it.
        frmImportLog.ProgressBar.Value = CInt(e.RecordNumber)
    End Sub

End Class
