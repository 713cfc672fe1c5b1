' Provides a Windows Forms dialog where the user picks a base query, builds condition rows in a
' grid, and previews, saves or loads the result. The chosen base query and its rows live in one
' QueryItemsList that is bound to the grid. Changing the base query clears that list and refills
' the table dropdown, so code that loads a query selects the base query first and copies the rows
' afterwards. Grid edit-mode events fill the field, operator and value dropdowns from the
' QueryEngine and ActFwk. Preview builds SQL from the rows and runs it on a BackgroundWorker,
' which disables the form, shows a progress window on its own thread, and binds the result table
' when it finishes.
Imports Norreren.QueryFramework

Public Class AdvancedQuery

	Private _QueryEngine As QueryEngine
	Private _QueryItems As QueryItemsList
	''' <summary>
	''' Written by the worker's DoWork and read in RunWorkerCompleted; it is reset to Nothing at the
	''' start of each run, so a failed run leaves nothing to bind.
	''' </summary>
	Private Results As DataTable

	Public Sub New(ByVal QueryEngine As QueryEngine)
		' Designer controls must exist before anything else here touches them.
		Me.InitializeComponent()
		Me._QueryEngine = QueryEngine
		' The list shares the engine's ActFwk, which the rows also get again before each preview.
		Me._QueryItems = New QueryItemsList(QueryEngine.TableController.ActFwk)
	End Sub

	Public Property QueryItems() As QueryItemsList
		Get
			Return Me._QueryItems
		End Get
		Set(ByVal Value As QueryItemsList)
			' Clearing comes first, so Value must be a different list from this one, or its rows
			' would be gone before the copy below. When Value has no base query, the dialog is
			' simply left empty.
			Me.QueryItems.Clear()

			If Not Value.BaseQuery Is Nothing Then
				' Make sure this base query is listed in the list of base queries
				Me.cboQueries.DataSource = Nothing
				Me.cboQueries.DataSource = Me.QueryEngine.BaseQueries
				Me.cboQueries.DisplayMember = "Name"
				Me.cboQueries.SelectedItem = Nothing

				Dim ItemFound As Boolean = False
				' No Exit For, so if several entries share the name, the last one stays selected.
				For Each BaseQuery As BaseQuery In Me.cboQueries.Items
					If BaseQuery.Name = Value.BaseQuery.Name Then
						' Selecting an item raises SelectedIndexChanged, which clears QueryItems
						' and rebuilds the table list. That is why the base query and rows are
						' assigned only after this search.
						Me.cboQueries.SelectedItem = BaseQuery
						ItemFound = True
					End If
				Next
				If ItemFound = False Then
					' Add this value if not found in the list of items
					Me.QueryEngine.BaseQueries.Add(Value.BaseQuery)
					Me.cboQueries.DataSource = Nothing
					Me.cboQueries.DataSource = Me.QueryEngine.BaseQueries
					Me.cboQueries.DisplayMember = "Name"
					Me.cboQueries.SelectedItem = Value.BaseQuery
				End If
				' Set again after selection so the list holds Value's own BaseQuery object rather
				' than the matching entry from the combo.
				Me.QueryItems.BaseQuery = Value.BaseQuery

				' Scan through the values
				For Each QueryItem As QueryItem In Value
					Me.QueryItems.Add(QueryItem)
				Next
			End If
		End Set
	End Property

	Public ReadOnly Property QueryEngine() As QueryEngine
		Get
			Return Me._QueryEngine
		End Get
	End Property

	Private Sub UpdatePlainText()
		' The text box grows to fit the wording. For example, a measured height of 42.3 gives
		' CInt(50.3) = 50 pixels. The measurement is capped at 100 pixels high and limited to the
		' box's current width.
		Me.txtQueryPlainText.Text = Me.QueryEngine.BuildPlainTextFromQuery(Me.QueryItems)

		' Size the Plain Text Box accordingly
		Dim size As SizeF
		Using g As Graphics = Me.CreateGraphics()
			size = g.MeasureString(Me.txtQueryPlainText.Text, Me.txtQueryPlainText.Font, New SizeF(Me.txtQueryPlainText.Width, 100), StringFormat.GenericDefault)
		End Using
		txtQueryPlainText.Height = CInt(size.Height + 8)
	End Sub	

	Private Sub AdvancedQuery_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' Column positions are set before binding so the grid shows its columns in the fixed order
		' from SetQueryColumns.
		Me.SetQueryColumns()
		Me.cboQueries.DataSource = Me.QueryEngine.BaseQueries
		Me.cboQueries.DisplayMember = "Name"
		Me.cboFields.DisplayMember = "DisplayName"
		Me.cboOperators.DisplayMember = "Name"

		' Add the And/Or Operators
		Me.cboNextOperation.Items.Add("AND")
		Me.cboNextOperation.Items.Add("OR")

		Me.QueryLineBindingSource.DataSource = Me.QueryItems
		' Sorted once bound to the list: the designer's type-only data source can't be sorted on Mono.
		Me.QueryLineBindingSource.Sort = "Index"

		' Initial plain text update
		Me.UpdatePlainText()

		' If Ctrl key is pressed show the SQL button
		If Control.ModifierKeys = Keys.Control Then
			Me.btnInfo.Visible = False
			Me.btnShowSQL.Visible = True
			Me.btnEditBaseQuery.Visible = True
		Else
			Me.btnInfo.Visible = True
			Me.btnShowSQL.Visible = False
			Me.btnEditBaseQuery.Visible = False
		End If

	End Sub

	Private Sub SetSort()
		' Clearing first leaves the first band column (by collection index) as the only sort key,
		' ascending, since False means not descending.
		Me.grdQuery.DisplayLayout.Bands(0).SortedColumns.Clear()
		Me.grdQuery.DisplayLayout.Bands(0).SortedColumns.Add(Me.grdQuery.DisplayLayout.Bands(0).Columns(0), False)
	End Sub

	Private Sub SetQueryColumns()

		' Columns are looked up by key, so each key must exist in the bound QueryItem type, or the
		' lookup fails while the form loads.
		Me.grdQuery.DisplayLayout.Bands(0).Columns("LParenthesis").Header.VisiblePosition = 0
		Me.grdQuery.DisplayLayout.Bands(0).Columns("Not").Header.VisiblePosition = 1
		Me.grdQuery.DisplayLayout.Bands(0).Columns("Table").Header.VisiblePosition = 2
		Me.grdQuery.DisplayLayout.Bands(0).Columns("Field").Header.VisiblePosition = 3
		Me.grdQuery.DisplayLayout.Bands(0).Columns("Operator").Header.VisiblePosition = 4
		Me.grdQuery.DisplayLayout.Bands(0).Columns("Value").Header.VisiblePosition = 5
		Me.grdQuery.DisplayLayout.Bands(0).Columns("RParenthesis").Header.VisiblePosition = 6
		Me.grdQuery.DisplayLayout.Bands(0).Columns("NextOperation").Header.VisiblePosition = 7

	End Sub

	''' <summary>
	''' Called once a base query is loaded or a file is read, so Preview, Save and the grid stay
	''' unusable until a base query exists.
	''' </summary>
	Public Sub ControlsEnabled(ByVal value As Boolean)
		Me.btnPreview.Enabled = value
		Me.btnSave.Enabled = value
		Me.btnShowSQL.Enabled = value
		Me.grdQuery.Enabled = value
	End Sub

	Private Sub btnPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPreview.Click
		If Me.QueryItems.BaseQuery Is Nothing Then
			Me.lblStatus.Text = "You must load a base query first."
			Exit Sub
		End If

		' Set null datasource to clean the grid
		Me.grdResults.DataSource = Nothing

		Try
			' Commits any cell still being edited, so the row the user is typing in is part of the
			' SQL.
			Me.grdQuery.UpdateData()

			For Each QueryItem As QueryItem In Me.QueryItems
				' Every row gets the engine's ActFwk before the SQL is built from it.
				QueryItem.SetActFwk(Me.QueryEngine.TableController.ActFwk)
			Next

			Dim SQL As String = ""
			Try
				' A validation failure shows its message here and then falls through to the
				' invalid-query message below, so the user sees two boxes.
				SQL = Me.QueryEngine.BuildSQLFromQueryItems(Me.QueryItems)
			Catch ex As Exception
				MsgBox(ex.Message, MsgBoxStyle.Information, "Validation")
				SQL = ""
			End Try

			If SQL <> "" Then
                ' Replaces every occurrence of that text in the whole statement, not only
                ' keywords, before it is shown and run.
                SQL = SQL.Replace("ASD", "AS")
                Me.txtSQL.Text = SQL.ToString
				Me.lblStatus.Text = "Retrieving data"
				Me.AnimateTimer.Enabled = True
				' RunWorkerAsync throws if an earlier run is still busy; the outer Catch would
				' then show that error.
				Me.GetDataBackgroundWorker.RunWorkerAsync(SQL.ToString)
			Else
				' Cannot run because the SQL was invalid
				MsgBox("The query could not be run because it was invalid.", MsgBoxStyle.Information)
			End If
		Catch ex As Exception
			MsgBox("Error: " & ex.ToString)
		End Try

	End Sub

	Private Sub grdQuery_AfterRowsDeleted(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdQuery.AfterRowsDeleted
		Me.UpdatePlainText()
	End Sub

	Private Sub grdQuery_AfterRowUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles grdQuery.AfterRowUpdate
		' Re-sorting after each row update keeps the grid in the order of its first column.
		Me.SetSort()
		Me.UpdatePlainText()
	End Sub

	Private Sub cboQueries_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboQueries.DropDown
		' The description is reset to its collapsed height whenever the query list opens.
		Me.txtQueryDescription.Height = 55
		Me.EnableDisableExpandDownArrow()
	End Sub

	Private Sub cboQueries_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboQueries.SelectedIndexChanged
		' Clear out all existing data
		Me.QueryItems.Clear()
		Me.grdResults.DataSource = Nothing
		' The Integer is converted to the text "0" implicitly.
		Me.lblNumRecords.Text = 0

		Me.cboTables.Items.Clear()
		Me.cboTables.DisplayMember = "TableAlias"

		' Start Creating new query lines
		If Not (Me.cboQueries.SelectedItem Is Nothing) Then

			Me.QueryItems.BaseQuery = Me.cboQueries.SelectedItem
			Me.txtQueryDescription.Text = Me.QueryItems.BaseQuery.Description
			Me.lblStatus.Text = "Loading Base Query"

			' Get the tables
			Dim Tables() As String = Nothing

			' Uses the base query's listed entities when it has any; otherwise the table names are
			' parsed from its SQL.
			If Me.QueryItems.BaseQuery.QueryEntities Is Nothing OrElse Me.QueryItems.BaseQuery.QueryEntities.Length = 0 Then
				Tables = QueryTools.GetTablesFromQuery(Me.QueryItems.BaseQuery.QuerySQL)
			Else
				Tables = Me.QueryItems.BaseQuery.QueryEntities
			End If

			' Load the typical tables into the dropdown list
			For Each txt As String In Tables

				' Take each string entity and try to convert it into a table object
				If txt.Contains(" AS ") Then
					' The match is case sensitive, so " as " in lower case falls to the Else
					' branch and the whole text is used as a table name. Example: "TBL_CONTACT AS
					' c" has " AS " at position 11. That gives the name "TBL_CONTACT" and, from
					' position 14, " c", which is trimmed to "c".
					Dim TableName As String = Trim(txt.Substring(0, txt.IndexOf(" AS ")))
					Dim TableAlias As String = Trim(txt.Substring(txt.IndexOf(" AS ") + 3))

					' Names the controller cannot resolve are skipped without a message.
					Dim tbl As Table = Me.QueryEngine.TableController.GetTable(TableName)

					If Not tbl Is Nothing Then
						' Add to the dropdown list only if the table does not have exactly 2 fields
						If tbl.Fields.Count <> 2 Then
							Dim qt As New QueryTable
							qt.Table = tbl
							qt.TableAlias = TableAlias
							Me.cboTables.Items.Add(qt)
						End If
					End If
				Else
					txt = Trim(txt)
					Dim tbl As Table = Me.QueryEngine.TableController.GetTable(txt)
					If Not tbl Is Nothing Then
						' Add to the dropdown list only if the table does not have exactly 2 fields
						If tbl.Fields.Count <> 2 Then
							Dim qt As New QueryTable
							qt.Table = tbl
							' Without an alias, the trimmed table name itself serves as the alias.
							qt.TableAlias = txt
							Me.cboTables.Items.Add(qt)
						End If
					End If
				End If
			Next

			Me.lblStatus.Text = "Query Loaded"

			Me.UpdatePlainText()
			Me.ControlsEnabled(True)
		End If
	End Sub

	Private Sub btnShowSQL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowSQL.Click
		' The SQL pane sits beside the results and shows the SQL of the last preview.
		Me.SplitContainer2.Panel2Collapsed = Not Me.btnShowSQL.Checked
	End Sub

	''' <summary>
	''' Fill the dropdown of the cell that is about to be edited
	''' </summary>    
	Private Sub grdQuery_BeforeEnterEditMode(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles grdQuery.BeforeEnterEditMode
		' The column is identified by its header caption, so renaming a caption stops its dropdown
		' from being filled.
		Dim HeaderName As String = grdQuery.ActiveCell.Column.Header.Caption
		Select Case HeaderName
			Case "Field"
				Me.cboFields.Items.Clear()
				Dim Table As QueryTable = Nothing

				Try
					' GetActiveCellValue returns an empty String when no caption matches.
					' Assigning that to a QueryTable throws, and the Catch below reports it.
					Table = Me.GetActiveCellValue("Table")
				Catch ex As Exception
					MsgBox("There was an unexpected problem getting the value of the table.  Details: " & vbCrLf & _
						"Header: " & Me.grdQuery.DisplayLayout.Bands(0).Columns(1).Header.Caption & vbCrLf & _
						"Data: " & Me.grdQuery.ActiveRow.Cells(1).Value.ToString)
				End Try

				If Not Table Is Nothing Then
					For Each f As Field In Table.Table.Fields
                        ' Fields typed "KeyID" are never offered as choices.
                        If Not f.ActDataType = "KeyID" Then
                            Me.cboFields.Items.Add(f)
                        End If
					Next
				Else
					' Unable to get a table, this means we're working with a custom table that wasn't instantiated yet
					' when the query was opened.
				End If
			Case "Operator"
				Me.cboOperators.Items.Clear()

				' Populate the Operators combo box depending on the Field's properties
				Dim Field As Field = Me.GetActiveCellValue("Field")
				If Not Field Is Nothing Then
					' Get a list of valid operators
					For Each op As QueryOperator In Me.QueryEngine.Operators
						' An operator is listed when it accepts either the field's physical type
						' or its ActDataType.
						If op.IsValidDataType(Field.PhysicalDataType) OrElse op.IsValidDataType(Field.ActDataType) Then
							Me.cboOperators.Items.Add(op, op.Name)
						End If
					Next
				End If
			Case "Value"
				Me.cboValues.Items.Clear()

				' The value list depends on the field and, for dates, on the operator already
				' chosen, so the user should pick those first.
				Dim Field As Field = Me.GetActiveCellValue("Field")
				If Not Field Is Nothing Then
					Me.PopulateValueDropdown(Field)
				End If
		End Select
	End Sub

	Private Function GetActiveCellValue(ByVal HeaderName As String) As Object
		' Returns the first column whose caption matches, read from the active row; callers must
		' only call this while a row is active.
		For Each c As Infragistics.Win.UltraWinGrid.UltraGridColumn In Me.grdQuery.DisplayLayout.Bands(0).Columns
			If c.Header.Caption = HeaderName Then
				Return Me.grdQuery.ActiveRow.Cells(c).Value
			End If
		Next
		Return ""
	End Function

	Private Sub PopulateValueDropdown(ByVal Field As Field)
		' Populate the Values combo box depending on the Field's data type
		Select Case Field.ActDataType
			' Types not named in this Select or in "Character" get no suggested values, and the
			' user types freely.
			Case "Date", "Date Time", "Time", "Datetime", "smalldatetime"
				' Check if an operator dependent value needs to be used, otherwise, use a laundry list of items
				Dim op As QueryOperator = TryCast(Me.grdQuery.ActiveRow.Cells(3).Value, QueryOperator)
				If op Is Nothing Then Exit Select
				If op.Name = "On or Before" OrElse op.Name = "On or After" Then
					Me.cboValues.Items.Add("Today")
					Me.cboValues.Items.Add("Yesterday")
					Me.cboValues.Items.Add("Tomorrow")
					Me.cboValues.Items.Add("Start of Week")
					Me.cboValues.Items.Add("End of Week")
					Me.cboValues.Items.Add("Start of Month")
					Me.cboValues.Items.Add("End of Month")
					Me.cboValues.Items.Add("Start of Quarter")
					Me.cboValues.Items.Add("End of Quarter")
					Me.cboValues.Items.Add("Start of Year")
					Me.cboValues.Items.Add("End of Year")
				ElseIf op.Name = "Equals" Then
					Me.cboValues.Items.Add("Yesterday")
					Me.cboValues.Items.Add("Today")
					Me.cboValues.Items.Add("Tomorrow")
					Me.cboValues.Items.Add("Last Week")
					Me.cboValues.Items.Add("This Week")
					Me.cboValues.Items.Add("Next Week")
					Me.cboValues.Items.Add("Last Month")
					Me.cboValues.Items.Add("This Month")
					Me.cboValues.Items.Add("Next Month")
					Me.cboValues.Items.Add("Last Year")
					Me.cboValues.Items.Add("This Year")
					Me.cboValues.Items.Add("Next Year")
					Me.cboValues.Items.Add("Next 30 Days")
					Me.cboValues.Items.Add("Next 60 Days")
					Me.cboValues.Items.Add("Next 90 Days")
					Me.cboValues.Items.Add("Next 180 Days")
					Me.cboValues.Items.Add("Last 30 Days")
					Me.cboValues.Items.Add("Last 60 Days")
					Me.cboValues.Items.Add("Last 90 Days")
					Me.cboValues.Items.Add("Last 180 Days")
				Else
					' Other operators produce plain number lists: months 1 to 12, days 1 to 31,
					' hours 1 to 24 and minutes 1 to 60.
					Select Case op.Name
						Case "Month Equals"
							For i As Integer = 1 To 12
								Me.cboValues.Items.Add(i)
							Next
						Case "Day Equals"
							For i As Integer = 1 To 31
								Me.cboValues.Items.Add(i)
							Next
						Case "Hour Equals"
							For i As Integer = 1 To 24
								Me.cboValues.Items.Add(i)
							Next
						Case "Minute Equals"
							For i As Integer = 1 To 60
								Me.cboValues.Items.Add(i)
							Next
					End Select
				End If
			Case "Character"
				' Activity Type
				If Field.Table.DisplayName.ToLower = "activity" AndAlso Field.DisplayName = "Activity Type" Then
					For Each ActivityType As Act.Framework.Activities.ActivityType In Me.QueryEngine.TableController.ActFwk.Activities.GetActivityTypes
						Me.cboValues.Items.Add(ActivityType.Name)
					Next
				End If

				' History Type
				If Field.Table.DisplayName.ToLower = "history" AndAlso Field.DisplayName = "History Type" Then
					For Each HistoryType As Act.Framework.Histories.HistoryType In Me.QueryEngine.TableController.ActFwk.Histories.GetHistoryTypes
						Me.cboValues.Items.Add(HistoryType.Name)
					Next
				End If

				' User List and Manager lookups
				If (Field.Table.DisplayName.ToLower = "user" AndAlso Field.DisplayName = "Name") OrElse (Field.PhysicalColumn.Contains("MANAGEUSERID") OrElse Field.PhysicalColumn.Contains("CREATEUSERID")) Then
					Me.cboValues.Items.Add("[Current User]")
					For Each User As Act.Framework.Users.User In Me.QueryEngine.TableController.ActFwk.Users.Users
						Me.cboValues.Items.Add(User.DisplayName)
					Next
				End If

				' Pick list values are added after any type or user entries above, so one field
				' can show both kinds.
				Dim fd As Act.Framework.ComponentModel.DBFieldDescriptor = Me.GetFieldDescriptor(Field)
				If Not fd Is Nothing Then
					Dim pl As Act.Framework.PickLists.PickList = Me.QueryEngine.TableController.ActFwk.PickLists.GetPickList(fd)
					If Not pl Is Nothing Then
						For Each plv As Act.Framework.PickLists.PickListItem In pl.Items
							Me.cboValues.Items.Add(plv.Value)
						Next
					End If
				End If
		End Select

	End Sub

	Private Function GetFieldDescriptor(ByVal Field As Field) As Act.Framework.ComponentModel.DBFieldDescriptor
		Dim arr() As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing

		' The switch uses the upper-cased provider view name. The fallback for custom entities
		' looks the entity up by the table's display name instead.
		Select Case Field.Table.ProviderViewName.ToUpper
			Case "CONTACT"
				arr = Me.QueryEngine.TableController.ActFwk.Contacts.GetFieldDescriptors
			Case "COMPANY"
				arr = Me.QueryEngine.TableController.ActFwk.Companies.GetFieldDescriptors
			Case "GROUP"
				arr = Me.QueryEngine.TableController.ActFwk.Groups.GetFieldDescriptors
			Case "OPPORTUNITY"
				arr = Me.QueryEngine.TableController.ActFwk.Opportunities.GetFieldDescriptors
			Case "HISTORY"
				arr = Me.QueryEngine.TableController.ActFwk.Histories.GetFieldDescriptors
			Case "NOTE"
				arr = Me.QueryEngine.TableController.ActFwk.Notes.GetFieldDescriptors
			Case "ACTIVITY"
				arr = Me.QueryEngine.TableController.ActFwk.Activities.GetFieldDescriptors
			Case "USER"
        arr = Nothing
			Case "CONTACT CONTACT"
        arr = Nothing
      Case Else
        ' Try a custom entity
        Try
          ' Any failure to find a custom entity manager ends the lookup with Nothing, so the
          ' caller adds no pick list values.
          arr = Me.QueryEngine.TableController.ActFwk.CustomEntities.GetSubEntityManager(Of Act.Framework.CustomEntities.CustomSubEntity)(Field.Table.DisplayName).GetFieldDescriptors
        Catch ex As Exception
          Return Nothing
        End Try
    End Select

		If Not arr Is Nothing Then
			For Each f As Act.Framework.ComponentModel.DBFieldDescriptor In arr
				' The first descriptor with the same display name wins; the comparison is case
				' sensitive.
				If f.DisplayName = Field.DisplayName Then
					Return f
				End If
			Next
		End If
		Return Nothing
	End Function

	Private Sub grdQuery_Error(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.ErrorEventArgs) Handles grdQuery.Error
		' Any failed conversion of a cell value is handled here: the grid's own error display is
		' cancelled and one generic message is shown instead.
		If e.ErrorText.Contains("Unable to update the data value:") Then
			' We are entering edit mode, so disable error the typical way
			e.Cancel = True
			MsgBox("An invalid table was selected.  Please select a value from the dropdown.", MsgBoxStyle.Exclamation, "Validation")
		Else
			' Only the exact texts listed below are cancelled with their own message; any other
			' error text keeps the grid's default handling.
			Select Case e.ErrorText
				Case "Unable to update the data value: Unable to convert from 'System.String' to 'WindowsApplication1.Field'"
					' We are entering edit mode, so disable error the typical way
					e.Cancel = True
					MsgBox("An invalid field was selected.  Please select a field from the dropdown.", MsgBoxStyle.Exclamation, "Validation")
				Case "Unable to update the data value: Operator Not Valid"
					' We are entering edit mode, so disable error the typical way
					e.Cancel = True
					MsgBox("An invalid operator was selected.  Please select an operator from the dropdown.", MsgBoxStyle.Exclamation, "Validation")
				Case "Unable to update the data value: This must be AND or OR"
					' We are entering edit mode, so disable error the typical way
					e.Cancel = True
					MsgBox("This must be AND or OR.", MsgBoxStyle.Exclamation, "Validation")

				Case "Unable to update the data value: You must type one or more right parenthesis."
					' We are entering edit mode, so disable error the typical way
					e.Cancel = True
					MsgBox("You must type one or more right parenthesis.", MsgBoxStyle.Exclamation, "Validation")
				Case "Unable to update the data value: You must type one or more left parenthesis."
					' We are entering edit mode, so disable error the typical way
					e.Cancel = True
					MsgBox("You must type one or more left parenthesis.", MsgBoxStyle.Exclamation, "Validation")
			End Select
		End If
	End Sub

	Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
		Try
			Dim oSaveFileDialog As New SaveFileDialog
			' The filter holds two entries, .dashq and .tlq; tlq is added when the user types no
			' extension.
			oSaveFileDialog.Filter = "Dash Query (*.dashq|*.dashq|Dash Query (*.tlq)|*.tlq"
			oSaveFileDialog.DefaultExt = "tlq"
			oSaveFileDialog.AddExtension = True

			If oSaveFileDialog.ShowDialog(Me) = DialogResult.OK Then
				' Serialize the query
				Me.grdQuery.UpdateData()
				Dim txt As String = Me.QueryEngine.SerializeQueryItems(Me.QueryItems)
				' An empty serialization writes nothing, and no existing file is touched.
				If Not String.IsNullOrEmpty(txt) Then
					' This StreamWriter constructor overwrites an existing file and writes UTF-8.
					Dim sr As New System.IO.StreamWriter(oSaveFileDialog.FileName)
					sr.Write(txt)
					sr.Close()
				End If
			End If
		Catch ex As Exception
			MsgBox(ex.ToString)
		End Try
	End Sub

	Private Sub btnLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoad.Click
		Try
			Dim oOpenFileDialog As New OpenFileDialog
			oOpenFileDialog.DefaultExt = "tlq"
			oOpenFileDialog.Filter = "Dash Query (*.dashq, *.tlq)|*.dashq;*.tlq"

			If oOpenFileDialog.ShowDialog(Me) = DialogResult.OK Then
				' Load the query
				Me.QueryItems.Clear()


				Dim qi As QueryItemsList = Nothing
				Try
					qi = Me.QueryEngine.LoadQueryItemsFromFile(oOpenFileDialog.FileName)
				Catch ex As Exception
					MsgBox("There was a problem loading the file.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Loading")
				End Try
				' A read error has already been reported by the Catch, so leaving here shows no
				' further message.
				If qi Is Nothing Then Exit Sub

				Me.cboQueries.DataSource = Nothing
				Me.cboQueries.DataSource = Me.QueryEngine.BaseQueries
				Me.cboQueries.DisplayMember = "Name"

				' Assigned before the search so the name comparison has a base query to use.
				Me.QueryItems.BaseQuery = qi.BaseQuery
				For Each b As BaseQuery In Me.cboQueries.Items
					If b.Name = Me.QueryItems.BaseQuery.Name Then
						' Selecting raises SelectedIndexChanged, which clears the rows and sets
						' BaseQuery to the combo entry. A loaded base query with no matching name
						' leaves the selection as it was.
						Me.cboQueries.SelectedItem = b
					End If
				Next

				' Assigned again after selection so the loaded object, not the combo entry, is
				' kept with the rows.
				Me.QueryItems.BaseQuery = qi.BaseQuery
				' Scan through the values
				For Each QueryItem As QueryItem In qi
					Me.QueryItems.Add(QueryItem)
				Next
				Me.ControlsEnabled(True)

			End If
		Catch ex As Exception
			MsgBox(ex.ToString)
		End Try
	End Sub

	Private Sub mnuMoveUp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuMoveUp.Click
		' Empty rows are removed first, so the neighbour found below is a real condition.
		Me.QueryItems.RemoveEmptyQueryItems()
		Try
			' The top row cannot move up, so index 0 is excluded.
			If Not Me.grdQuery.ActiveRow Is Nothing AndAlso Me.grdQuery.ActiveRow.Index > 0 Then
				Dim CurrentItem As QueryItem = Me.grdQuery.ActiveRow.ListObject
				' The neighbour is found by the item's Index value minus one, not by grid
				' position, so moves follow the Index numbering.
				Dim PreviousItem As QueryItem = Me.QueryItems.GetQueryItem(CurrentItem.Index - 1)

				If Not CurrentItem Is Nothing AndAlso Not PreviousItem Is Nothing Then
					Me.QueryItems.Swap(CurrentItem, PreviousItem)
					Me.SetSort()
				End If

				' Sorting the list again after the swap makes the bound grid show the new order.
				Me.QueryItems.ApplySort(Nothing, System.ComponentModel.ListSortDirection.Ascending)
			End If
		Catch ex As Exception
			MsgBox(ex.ToString)
		End Try
	End Sub

	Private Sub mnuMoveDown_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuMoveDown.Click
		Me.QueryItems.RemoveEmptyQueryItems()
		Try
			If Not Me.grdQuery.ActiveRow Is Nothing AndAlso Me.grdQuery.ActiveRow.Index < Me.grdQuery.Rows.Count Then
				Dim CurrentItem As QueryItem = Me.grdQuery.ActiveRow.ListObject
				' A Nothing result for the last row's Index plus one skips the swap, and the list
				' is only re-sorted.
				Dim NextItem As QueryItem = Me.QueryItems.GetQueryItem(CurrentItem.Index + 1)

				If Not CurrentItem Is Nothing AndAlso Not NextItem Is Nothing Then
					Me.QueryItems.Swap(CurrentItem, NextItem)
					Me.SetSort()
				End If

				Me.QueryItems.ApplySort(Nothing, System.ComponentModel.ListSortDirection.Ascending)
			End If
		Catch ex As Exception
			MsgBox(ex.ToString)
		End Try
	End Sub

	Private Sub mnuDeleteRow_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuDeleteRow.Click
		' True asks the grid to confirm before it deletes; AfterRowsDeleted then refreshes the
		' plain text.
		Me.grdQuery.DeleteSelectedRows(True)
	End Sub

	Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles GetDataBackgroundWorker.DoWork
		' Progress 1 is the signal for ProgressChanged to disable the form and show the progress
		' window; 100, reported at the end, undoes both. ReportProgress needs
		' WorkerReportsProgress enabled on this worker.
		Me.GetDataBackgroundWorker.ReportProgress(1)
		Results = Nothing
		Try
			Dim SQL As String = e.Argument
			' The SQL comes in as the worker argument passed from the preview click.
			Results = Me.QueryEngine.ExecuteSQL(SQL)

		Catch ex As UndefinedColumnNameException
			' The database is missing a column.  Suggest maintenance
			If MsgBox("The query was unable to run.  You may need to perform maintenance in order for this query to run correctly.  You should be sure to make a recent backup of your database before running this maintenance.  Do you want to continue?  (Click No if you do not have a recent backup)", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Question") = MsgBoxResult.Yes Then
				' Run the maintenance
				Try
					Me.QueryEngine.FixKnownCustomTableIssues()
					Me.QueryEngine.RebuildOLEDBObjects()
					MsgBox("The maintenance has finished.  You will need to restart Act! before attempting the query again.", MsgBoxStyle.Information)
				Catch exc As Exception
					MsgBox(exc.Message)
				End Try
			End If
		Catch ex As Exception
			' The message text is compared exactly, so a timeout reported with any other wording
			' gets the generic error box.
			If ex.Message = "Timeout expired" Then
				MsgBox("There query took too long to complete.  Try reindexing your database or increasing your database timeout values.  Contact your Act! administrator for more assistance.", MsgBoxStyle.Exclamation)
			Else
                MsgBox("There was an error executing the statement.  " & ex.Message, MsgBoxStyle.Critical, "Execution")
            End If
		End Try
		' Reported on every path, including failures, so the form is always enabled again.
		Me.GetDataBackgroundWorker.ReportProgress(100)
	End Sub

	Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles GetDataBackgroundWorker.ProgressChanged
		' BackgroundWorker raises this on the UI thread, so form state can be changed here
		' directly.
		If e.ProgressPercentage = 1 Then
			Me.Enabled = False
			Me.ShowUpdatingForm("Retrieving data") = True
		Else
			Me.Enabled = True
			Me.ShowUpdatingForm("") = False
		End If
	End Sub

	Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles GetDataBackgroundWorker.RunWorkerCompleted
		' A Nothing result leaves the grid empty, as preview cleared it before the run.
		If Not Me.Results Is Nothing Then
			Me.grdResults.DataSource = Me.Results
			If Me.grdResults.DisplayLayout.Bands(0).Columns.Count > 0 Then
				' The first result column is hidden.
				Me.grdResults.DisplayLayout.Bands(0).Columns(0).Hidden = True
			End If
			Me.lblNumRecords.Text = Me.Results.Rows.Count
		End If
		Me.lblStatus.Text = "Complete"
		Me.picAnimation.Image = My.Resources.Network64
		Me.AnimateTimer.Enabled = False

	End Sub

	' Show updating
	Public _ShowUpdatingForm As Boolean = False
	''' <summary>
	''' Reads the same flag as the parameterized property below; the polling loop in
	''' tShowUpdatingForm checks it.
	''' </summary>
	ReadOnly Property ShowUpdatingForm() As Boolean
		Get
			Return Me._ShowUpdatingForm
		End Get
	End Property

	Property ShowUpdatingForm(ByVal DisplayText As String) As Boolean
		Get
			Return Me._ShowUpdatingForm
		End Get
		Set(ByVal Value As Boolean)
			' True starts a new thread that shows the progress window. False only clears the flag,
			' and that thread then disposes the window within about 100 ms.
			Me._ShowUpdatingForm = Value
			If Value Then
				Dim t As New System.Threading.Thread(AddressOf tShowUpdatingForm)
				t.Start(DisplayText)
			End If
		End Set
	End Property

	Private Sub tShowUpdatingForm(ByVal DisplayText As String)
		Dim frmUpdating As New Updating(Me)
		frmUpdating.StartPosition = FormStartPosition.Manual
		' Centers over this form. For example, Left 100 and Width 800 with a 300-wide window gives
		' 100 + 400 - 150 = 350.
		frmUpdating.Left = Me.Left + (Me.Width / 2) - (frmUpdating.Width / 2)
		frmUpdating.Top = Me.Top + (Me.Height / 2) - (frmUpdating.Height / 2)
		frmUpdating.DisplayText = DisplayText

		frmUpdating.TopMost = True
		frmUpdating.Show()

		' The window belongs to this thread, so DoEvents is what lets it paint and respond until
		' the flag is cleared.
		Do
			System.Threading.Thread.Sleep(100)
			Application.DoEvents()
		Loop While Me.ShowUpdatingForm
		' Disposed here: Windows drops a thread's windows when it ends, Mono keeps them, and Mono ignores
		' a Close while another modal form (this dialog, shown with ShowDialog) is the active form.
		frmUpdating.Dispose()

	End Sub

	Private Sub btnEditBaseQuery_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEditBaseQuery.Click
		Dim frm As New EditBaseQuery
		frm.BaseQuery = Me.QueryItems.BaseQuery
		' Shown modally with this form as owner; the dialog gets the current base query object.
		frm.ShowDialog(Me)
	End Sub

	Private Sub AnimateTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AnimateTimer.Tick
		' Animate an icon
		Static imagecount As Integer
		' The static counter cycles 1 to 6, so ticks give frames 1, 2, 3, 4, 5, 6, 1 and so on.
		' Frame 5 reuses the second image.
		imagecount += 1
		If imagecount >= 7 Then imagecount = 1
		Select Case imagecount
			Case 1
				Me.picAnimation.Image = My.Resources.Network64_1
			Case 2
				Me.picAnimation.Image = My.Resources.Network64_2
			Case 3
				Me.picAnimation.Image = My.Resources.Network64_3
			Case 4
				Me.picAnimation.Image = My.Resources.Network64_4
			Case 5
				Me.picAnimation.Image = My.Resources.Network64_2
			Case 6
				Me.picAnimation.Image = My.Resources.Network64_5
		End Select
	End Sub

	Private Sub btnPreview2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview2.Click
		' The handler ignores its arguments, so Nothing is passed for both.
		Me.btnPreview_Click(Nothing, Nothing)
	End Sub

	Private Sub btnShowQueryDescription_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		If Me.Panel1.Height = 66 Then
			Me.Panel1.Height = 113
		Else
			Me.Panel1.Height = 66
		End If
	End Sub

	Private Sub btnInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInfo.Click
		Dim aboutbox As New AboutBox(Me.QueryEngine)
        ' The About box gets the assembly that contains this form's type.
        aboutbox.AppEntryAssembly = System.Reflection.Assembly.GetAssembly(Me.GetType)
        aboutbox.ShowDialog(Me)
	End Sub

  Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
    ' Validate query
    ' Only a valid query closes the dialog with OK; otherwise it stays open.
    If QueryItems.IsQueryValid = False Then
      MsgBox("Your query is invalid.  You must fix your query before attempting to click OK.")
    Else
      Me.DialogResult = Windows.Forms.DialogResult.OK
    End If
  End Sub

  Private Sub txtQueryDescription_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQueryDescription.MouseEnter
    If Me.IsQueryDescriptionExpandable Then
      ' After growing, IsQueryDescriptionExpandable compares against the new height. For example,
      ' text measuring 70 pixels is expandable at 55 (70 > 65) but not at 83 (70 > 93 is false),
      ' so the arrow hides.
      Me.txtQueryDescription.Height = 83
    End If
    Me.EnableDisableExpandDownArrow()
  End Sub

  Private Sub txtQueryDescription_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQueryDescription.MouseLeave
    ' Wait a few seconds
    Dim tmr As New Timer With {.Interval = 10000}
    AddHandler tmr.Tick, AddressOf tmrQueryDescriptionFade_Tick
    tmr.Enabled = True
  End Sub
  Private Sub tmrQueryDescriptionFade_Tick(ByVal sender As Object, ByVal e As System.EventArgs)
    Dim tmr As Timer = sender
    ' Each timer stops, unhooks and disposes itself on its first tick, so it fires only once.
    tmr.Enabled = False
    RemoveHandler tmr.Tick, AddressOf tmrQueryDescriptionFade_Tick
    tmr.Dispose()

    ' Return to normal size
    Me.txtQueryDescription.Height = 55
    Me.EnableDisableExpandDownArrow()
  End Sub

  Private Sub txtQueryDescription_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQueryDescription.TextChanged
    Me.EnableDisableExpandDownArrow()
  End Sub

  Private Sub EnableDisableExpandDownArrow()
    Me.picExpandDownArrow.Visible = Me.IsQueryDescriptionExpandable
  End Sub

  Private Function IsQueryDescriptionExpandable() As Boolean
    ' Measure the description text
    Dim size As SizeF
    Using g As Graphics = Me.CreateGraphics()
      ' Measured at the box's width with room for up to 1000 pixels, so the height is that of the
      ' full wrapped text.
      size = g.MeasureString(txtQueryDescription.Text, txtQueryDescription.Font, New SizeF(txtQueryDescription.Width, 1000))
    End Using
    ' Extra height of up to 10 pixels beyond the box does not count as expandable.
    If size.Height > Me.txtQueryDescription.Height + 10 Then
      Return True
    End If
    Return False
  End Function

	Private Sub buttonMoveUp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles buttonMoveUp.Click
		' Same steps as the menu's Move Up handler, for the toolbar button.
		Me.QueryItems.RemoveEmptyQueryItems()
		Try
			If Not Me.grdQuery.ActiveRow Is Nothing AndAlso Me.grdQuery.ActiveRow.Index > 0 Then
				Dim CurrentItem As QueryItem = Me.grdQuery.ActiveRow.ListObject
				Dim PreviousItem As QueryItem = Me.QueryItems.GetQueryItem(CurrentItem.Index - 1)

				If Not CurrentItem Is Nothing AndAlso Not PreviousItem Is Nothing Then
					Me.QueryItems.Swap(CurrentItem, PreviousItem)
					Me.SetSort()
				End If

				Me.QueryItems.ApplySort(Nothing, System.ComponentModel.ListSortDirection.Ascending)
			End If
		Catch ex As Exception
			MsgBox(ex.ToString)
		End Try
	End Sub

	Private Sub buttonMoveDown_Click(ByVal sender As Object, ByVal e As EventArgs) Handles buttonMoveDown.Click
		' Same steps as the menu's Move Down handler, for the toolbar button.
		Me.QueryItems.RemoveEmptyQueryItems()
		Try
			If Not Me.grdQuery.ActiveRow Is Nothing AndAlso Me.grdQuery.ActiveRow.Index < Me.grdQuery.Rows.Count Then
				Dim CurrentItem As QueryItem = Me.grdQuery.ActiveRow.ListObject
				Dim NextItem As QueryItem = Me.QueryItems.GetQueryItem(CurrentItem.Index + 1)

				If Not CurrentItem Is Nothing AndAlso Not NextItem Is Nothing Then
					Me.QueryItems.Swap(CurrentItem, NextItem)
					Me.SetSort()
				End If

				Me.QueryItems.ApplySort(Nothing, System.ComponentModel.ListSortDirection.Ascending)
			End If
		Catch ex As Exception
			MsgBox(ex.ToString)
		End Try
	End Sub

End Class
