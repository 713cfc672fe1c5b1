' A Windows Forms dialog for browsing and managing the tables of an Act! database and the fields
' on each, built around one shared MetaDataManager. Loading the form locks the database and
' suspends schema change notification. Closing resumes notification, unlocks, refreshes the schema
' and each custom table's field lists. After the form has closed, the metadata is saved. The table
' combo drives the rest: each selection rebinds the grid through UpdateFields and recomputes which
' links are enabled from CustomTable.CanI, and grid selection then narrows the field links. Child
' dialogs receive the same MetadataManager, and the list or grid is rebuilt after they return.
Imports Infragistics.Win.UltraWinGrid
Imports Act.Shared
Imports TeldaFen.Scripting

Public Class DefineFields
	''' <summary>
	''' Set once in the constructor and handed to every child dialog this form opens.
	''' </summary>
	Private _MetadataManager As MetaDataManager
	''' <summary>
	''' Holds the selected entity's complete FieldDescriptors list, related entity fields included,
	''' while the grid shows a filtered copy; only UpdateFields assigns it.
	''' </summary>
	Private _Fields As List(Of Field)

	''' <summary>
	''' LoadTableList runs here, before Load, so the first table is already selected and the grid
	''' bound before the database is locked.
	''' </summary>
	Public Sub New(ByVal MetadataManager As MetaDataManager)
		' This call is required by the Windows Form Designer.
		InitializeComponent()

		_MetadataManager = MetadataManager

		LoadTableList()
		ShowCancelButton = False

		' ModifierKeys is read when the form is constructed, so the lock link appears only if
		' Control is held while the form opens; LoadTableList uses the same gesture to add
		' built-in entities.
		If ModifierKeys = Keys.Control Then
			lnkLockTable.Visible = True
		Else
			lnkLockTable.Visible = False
		End If
	End Sub

	Private ReadOnly Property MetadataManager As MetaDataManager
		Get
			Return _MetadataManager
		End Get
	End Property

	Private Property Fields As List(Of Field)
		Get
			Return _Fields
		End Get
		Set(ByVal value As List(Of Field))
			_Fields = value
		End Set
	End Property

	''' <summary>
	''' Lock then suspend here, matched in Closing by resume then unlock; the opening event is
	''' raised before the license check disables the add, import and export links.
	''' </summary>
	Private Sub DefineFields_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
		OnEntityManagerOpening(Me, New EventArgs)

		If Not MetadataManager.IsLicenseUnlocked Then
			lnkAddTable.Enabled = False
			lnkImportSchema.Enabled = False
			lnkExportSchema.Enabled = False
		End If

		'Lock the database
		MetadataManager.ActFwk.Database.LockDatabase(Act.Framework.DatabaseLockReason.CustomTool)

		'Prevent Act! from refreshing its table list until we're done
		'with design time tasks.
		MetadataManager.ActFwk.Fields.SuspendSchemaChangeNotification()
	End Sub

	''' <summary>
	''' Closed follows Closing, so the metadata is saved only after the schema and field lists have
	''' been refreshed there.
	''' </summary>
	Private Sub DefineFields_Closed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Closed
		Try
			MetadataManager.Save(MetadataManager.MetadataFile, "AutoSave")
		Catch ex As Exception
			' Errors whose stack trace passes through OnSchemaChanged are dropped silently, others
			' are logged; either way the closed event below is still raised.
			If Not ex.StackTrace.Contains("OnSchemaChanged") Then Log.WriteToLog("Error Refreshing Schema", ex, Log.DiagnosticLevel.ErrorLog)
		End Try

		OnEntityManagerClosed(Me, New EventArgs)
	End Sub

	''' <summary>
	''' The catch swallows every exception, so ShowUpdatingForm is always reset to False at the end.
	''' </summary>
	Private Sub DefineFields_Closing(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closing
		ShowUpdatingForm = True

		' The inner Finally unlocks the database even when resuming notification throws; in that
		' case the outer catch skips RefreshSchema and the per-table refresh.
		Try
			'Allow Act! to refresh its table list now that we're done
			'with design time tasks.
			Try
				MetadataManager.ActFwk.Fields.ResumeSchemaChangeNotification()
			Finally
				'Unlock the database
				MetadataManager.ActFwk.Database.UnlockDatabase()
			End Try

			'Refresh the schema
			MetadataManager.ActFwk.Fields.RefreshSchema(True)

			' Each custom table rebuilds its field lists and related fields after the schema
			' refresh, so cached descriptors match the changes made while the form was open.
			For Each ct As CustomTable In MetadataManager.CTM.CustomTables
				ct.RefreshFieldsLists(False)
				ct.RefreshRelatedFields()
			Next
		Catch ex As Exception
			If Not ex.StackTrace.Contains("OnSchemaChanged") Then Log.WriteToLog("Error Refreshing Schema", ex, Log.DiagnosticLevel.ErrorLog)
		End Try

		ShowUpdatingForm = False
	End Sub

	''' <summary>
	''' Rebuilds the combo from scratch, which resets the selection to the first entry; it is called
	''' again after a table is added, edited or deleted.
	''' </summary>
	Private Sub LoadTableList()
		cboTable.DisplayMember = "EntityName"

		cboTable.Items.Clear()

		' ModifierKeys is read again on every call, so a later reload includes built-in entities
		' only if Control is held at that moment; they are added before custom tables and so take
		' index 0.
		If ModifierKeys = Keys.Control Then
			For Each lTable As ACTEntity In MetadataManager.ATM.ACTMainEntities
				cboTable.Items.Add(lTable)
			Next
		End If

		For Each lTable As ACTEntity In MetadataManager.CTM.CustomTables
			cboTable.Items.Add(lTable)
		Next

		' Setting index 0 raises SelectedIndexChanged, which binds the grid and sets the link
		' states; with no tables the grid is simply unbound.
		If cboTable.Items.Count > 0 Then
			cboTable.SelectedIndex = 0
		Else
			grdFields.DataSource = Nothing
			grdFields.DataBind()
		End If

		' These run after the selection handler, so they override what it enabled; the three field
		' links stay disabled until the grid selection changes.
		lnkDeleteField.Enabled = False
		lnkEditField.Enabled = False
		lnkFieldSecurity.Enabled = False
	End Sub

	''' <summary>
	''' Builds a layout band whose column keys match Field property names; only Display Name, Field
	''' Type, Alias and Full Name are visible, at positions 1 to 4, and every other column is
	''' hidden.
	''' </summary>
	Private Sub SetColumns()
		Dim band0 As New UltraGridBand("FieldDescriptors", -1)

		Dim ColumnCustTable As New UltraGridColumn("CustomTable")

		Dim ColumnFieldDescriptor As New UltraGridColumn("FieldDescriptor")
		Dim ColumnField As New UltraGridColumn("Field")
		Dim ColumnRelationship As New UltraGridColumn("Relationship")
		Dim ColumnLookupTableName As New UltraGridColumn("LookupTableName")
		Dim ColumnFieldAlias As New UltraGridColumn("FieldAlias")
		Dim ColumnIsCustomField As New UltraGridColumn("IsCustomField")
		Dim ColumnName As New UltraGridColumn("Name")
		Dim ColumnDisplayName As New UltraGridColumn("DisplayName")
		Dim ColumnACTFieldType As New UltraGridColumn("ACTFieldType")

		Dim ColumnIsLookupField As New UltraGridColumn("IsLookupField")
		Dim ColumnIsMemoField As New UltraGridColumn("IsMemoField")
		Dim ColumnIsBooleanField As New UltraGridColumn("IsBooleanField")
		Dim ColumnIsContactField As New UltraGridColumn("IsContactField")
		Dim ColumnIsCompanyField As New UltraGridColumn("IsCompanyField")
		Dim ColumnIsGroupField As New UltraGridColumn("IsGroupField")
		Dim ColumnIsActivityField As New UltraGridColumn("IsActivityField")
		Dim ColumnDropdownAttribute As New UltraGridColumn("DropdownAttribute")
		Dim ColumnHasDropdown As New UltraGridColumn("HasDropdown")
		Dim ColumnMaxLength As New UltraGridColumn("MaxLength")
		Dim ColumnDefaultValue As New UltraGridColumn("DefaultValue")
		Dim ColumnPrecisionLeft As New UltraGridColumn("PrecisionLeft")
		Dim ColumnPrecisionRight As New UltraGridColumn("PrecisionRight")
		Dim ColumnComponentType As New UltraGridColumn("ComponentType")
		Dim ColumnIsReadOnly As New UltraGridColumn("IsReadOnly")
		Dim ColumnPropertyType As New UltraGridColumn("PropertyType")
		Dim ColumnConverter As New UltraGridColumn("Converter")
		Dim ColumnIsLocalizable As New UltraGridColumn("IsLocalizable")
		Dim ColumnSerializationVisibility As New UltraGridColumn("SerializationVisibility")
		Dim ColumnSupportsChangeEvents As New UltraGridColumn("SupportsChangeEvents")
		Dim ColumnAttributes As New UltraGridColumn("Attributes")
		Dim ColumnCategory As New UltraGridColumn("Category")
		Dim ColumnDescription As New UltraGridColumn("Description")
		Dim ColumnIsBrowsable As New UltraGridColumn("IsBrowsable")
		Dim ColumnDesignTimeOnly As New UltraGridColumn("DesignTimeOnly")
		Dim ColumnScript As New UltraGridColumn("Script")

		Dim ColumnEntity As New UltraGridColumn("Entity")
		Dim ColumnAllowBlank As New UltraGridColumn("AllowBlank")
		Dim ColumnIsTracked As New UltraGridColumn("IsTracked")
		Dim ColumnIsOpportunityField As New UltraGridColumn("IsOpportunityField")
		Dim ColumnParentEntityname As New UltraGridColumn("ParentEntityname")
		Dim ColumnIsRelatedEntityField As New UltraGridColumn("IsRelatedEntityField")
		Dim ColumnFullDisplayName As New UltraGridColumn("FullDisplayName")
		Dim ColumnIsIdField As New UltraGridColumn("IsIdField")

		' The hidden CustomTable column takes position 0, so the first visible column is Display
		' Name at 1.
		ColumnCustTable.Header.VisiblePosition = 0
		ColumnCustTable.Hidden = True

		ColumnFieldDescriptor.Header.VisiblePosition = 5
		ColumnFieldDescriptor.Hidden = True

		ColumnField.Header.VisiblePosition = 6
		ColumnField.Hidden = True

		ColumnRelationship.Header.VisiblePosition = 7
		ColumnRelationship.Hidden = True

		ColumnLookupTableName.Header.VisiblePosition = 8
		ColumnLookupTableName.Hidden = True

		ColumnFieldAlias.Header.VisiblePosition = 3
		ColumnFieldAlias.Width = 147
		ColumnFieldAlias.Header.Caption = "Alias"

		ColumnIsCustomField.Header.VisiblePosition = 9
		ColumnIsCustomField.Hidden = True

		ColumnName.Header.VisiblePosition = 4
		ColumnName.Width = 200
		ColumnName.Header.Caption = "Full Name"

		ColumnDisplayName.Header.VisiblePosition = 1
		ColumnDisplayName.Width = 134
		ColumnDisplayName.Header.Caption = "Display Name"
		' UpdateFields looks this column up by the key "DisplayName" to sort, so the key must stay
		' in step with it.
		ColumnDisplayName.Key = "DisplayName"

		ColumnACTFieldType.Header.VisiblePosition = 2
		ColumnACTFieldType.Header.Caption = "Field Type"

		ColumnIsLookupField.Header.VisiblePosition = 10
		ColumnIsLookupField.Hidden = True

		ColumnIsMemoField.Header.VisiblePosition = 11
		ColumnIsMemoField.Hidden = True

		ColumnIsBooleanField.Header.VisiblePosition = 12
		ColumnIsBooleanField.Hidden = True

		ColumnIsContactField.Header.VisiblePosition = 13
		ColumnIsContactField.Hidden = True

		ColumnIsCompanyField.Header.VisiblePosition = 14
		ColumnIsCompanyField.Hidden = True

		ColumnIsGroupField.Header.VisiblePosition = 15
		ColumnIsGroupField.Hidden = True

		ColumnIsActivityField.Header.VisiblePosition = 16
		ColumnIsActivityField.Hidden = True

		ColumnDropdownAttribute.Header.VisiblePosition = 17
		ColumnDropdownAttribute.Hidden = True

		ColumnHasDropdown.Header.VisiblePosition = 18
		ColumnHasDropdown.Hidden = True

		ColumnMaxLength.Header.VisiblePosition = 19
		ColumnMaxLength.Hidden = True

		ColumnDefaultValue.Header.VisiblePosition = 20
		ColumnDefaultValue.Hidden = True

		ColumnPrecisionLeft.Header.VisiblePosition = 21
		ColumnPrecisionLeft.Hidden = True

		ColumnPrecisionRight.Header.VisiblePosition = 22
		ColumnPrecisionRight.Hidden = True

		ColumnComponentType.Header.VisiblePosition = 23
		ColumnComponentType.Hidden = True

		ColumnIsReadOnly.Header.VisiblePosition = 24
		ColumnIsReadOnly.Hidden = True

		ColumnPropertyType.Header.VisiblePosition = 25
		ColumnPropertyType.Hidden = True

		ColumnConverter.Header.VisiblePosition = 26
		ColumnConverter.Hidden = True

		ColumnIsLocalizable.Header.VisiblePosition = 27
		ColumnIsLocalizable.Hidden = True

		ColumnSerializationVisibility.Header.VisiblePosition = 28
		ColumnSerializationVisibility.Hidden = True

		ColumnSupportsChangeEvents.Header.VisiblePosition = 29
		ColumnSupportsChangeEvents.Hidden = True

		ColumnAttributes.Header.VisiblePosition = 30
		ColumnAttributes.Hidden = True

		ColumnCategory.Header.VisiblePosition = 31
		ColumnCategory.Hidden = True

		ColumnDescription.Header.VisiblePosition = 32
		ColumnDescription.Hidden = True

		ColumnIsBrowsable.Header.VisiblePosition = 33
		ColumnIsBrowsable.Hidden = True

		ColumnDesignTimeOnly.Header.VisiblePosition = 34
		ColumnDesignTimeOnly.Hidden = True

		ColumnScript.Header.VisiblePosition = 35
		ColumnScript.Hidden = True

		ColumnEntity.Header.VisiblePosition = 36
		ColumnEntity.Hidden = True

		ColumnAllowBlank.Header.VisiblePosition = 37
		ColumnAllowBlank.Hidden = True

		ColumnIsTracked.Header.VisiblePosition = 38
		ColumnIsTracked.Hidden = True

		ColumnIsOpportunityField.Header.VisiblePosition = 39
		ColumnIsOpportunityField.Hidden = True

		ColumnParentEntityname.Header.VisiblePosition = 40
		ColumnParentEntityname.Hidden = True

		ColumnIsRelatedEntityField.Header.VisiblePosition = 41
		ColumnIsRelatedEntityField.Hidden = True

		ColumnFullDisplayName.Header.VisiblePosition = 42
		ColumnFullDisplayName.Hidden = True

		ColumnIsIdField.Header.VisiblePosition = 43
		ColumnIsIdField.Hidden = True

		band0.Columns.AddRange(New Object() {ColumnCustTable, ColumnFieldDescriptor, ColumnField, ColumnRelationship, ColumnLookupTableName, _
							   ColumnFieldAlias, ColumnIsCustomField, ColumnName, ColumnDisplayName, ColumnACTFieldType, ColumnIsLookupField, ColumnIsMemoField, _
							   ColumnIsBooleanField, ColumnIsContactField, ColumnIsCompanyField, ColumnIsGroupField, ColumnIsActivityField, ColumnDropdownAttribute, _
							   ColumnHasDropdown, ColumnMaxLength, ColumnDefaultValue, ColumnPrecisionLeft, ColumnPrecisionRight, ColumnComponentType, ColumnIsReadOnly, _
							   ColumnPropertyType, ColumnConverter, ColumnIsLocalizable, ColumnSerializationVisibility, ColumnSupportsChangeEvents, ColumnAttributes, _
							   ColumnCategory, ColumnDescription, ColumnIsBrowsable, ColumnDesignTimeOnly, ColumnScript, ColumnEntity, ColumnAllowBlank, ColumnIsTracked, _
							   ColumnIsOpportunityField, ColumnParentEntityname, ColumnIsRelatedEntityField, ColumnFullDisplayName, ColumnIsIdField})

		' The band is registered with the layout before the grid is bound; UpdateFields calls this
		' each time, just ahead of DataBind.
		grdFields.DisplayLayout.BandsSerializer.Add(band0)
	End Sub

	''' <summary>
	''' Rebinds the grid for the selected table, or disables the six table and field links when
	''' nothing is selected.
	''' </summary>
	Private Sub UpdateFields()
		If cboTable.SelectedIndex > -1 Then
			SetColumns()

			' A custom table without ViewEntity permission shows an empty list; built-in entities
			' have no CustomTable and are always shown.
			If CustomTable IsNot Nothing AndAlso Not CustomTable.CanI(MetaDataManager.EntityPermissions.ViewEntity) Then
				grdFields.DataSource = New List(Of Field)
				grdFields.DataBind()
			Else
				Fields = DirectCast(cboTable.SelectedItem, ACTEntity).FieldDescriptors
				Dim UIFields As New List(Of Field)

				' For example, five descriptors with two related entity fields leave three rows in
				' the grid, while Fields keeps all five.
				For Each lField As Field In Fields
					'Do not display related entity fields on the UI
					If Not lField.IsRelatedEntityField Then
						UIFields.Add(lField)
					End If
				Next

				grdFields.DataSource = UIFields
				grdFields.DataBind()
			End If

			' Sorts ascending on the DisplayName column without grouping.
			grdFields.DisplayLayout.Bands(0).SortedColumns.Add( _
				grdFields.DisplayLayout.Bands(0).Columns("DisplayName"), False, False)
		Else
			lnkAddField.Enabled = False
			lnkEditField.Enabled = False
			lnkDeleteField.Enabled = False
			lnkFieldSecurity.Enabled = False
			lnkEditTable.Enabled = False
			lnkDeleteTable.Enabled = False
		End If
	End Sub

	''' <summary>
	''' Also called directly with Nothing arguments after the relationship and lock dialogs, to
	''' refresh the grid and links.
	''' </summary>
	Private Sub cboTable_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTable.SelectedIndexChanged
		' UpdateFields runs first so the grid is bound before the first row is selected further
		' down.
		UpdateFields()

		If cboTable.SelectedItem Is Nothing Then Exit Sub

		' The exit field script link is enabled only for the four entities named here, compared by
		' DisplayName.
		Select Case CType(cboTable.SelectedItem, ACTEntity).DisplayName
			Case "Contact", "Company", "Group", "Opportunity"
				lnkExitFieldScript.Enabled = True
			Case Else
				lnkExitFieldScript.Enabled = False
		End Select

		' The type name check disables adding fields to built-in tables; for a custom table the
		' permission check below replaces this value.
		If cboTable.SelectedItem.GetType.Name = "ACTTable" Then
			lnkAddField.Enabled = False
		Else
			lnkAddField.Enabled = True
		End If


		' The help text is reset on every selection and replaced below only when the custom table
		' is disabled.
		lblInfo.Text = "Create a new field or double click on a field from the list to edit."

		' Only custom tables change the table links here, so after a built-in entity they keep
		' their previous state.
		If CustomTable IsNot Nothing Then
			lnkAddField.Enabled = CustomTable.CanI(MetaDataManager.EntityPermissions.CreateField)
			lnkEditField.Enabled = CustomTable.CanI(MetaDataManager.EntityPermissions.EditField)
			lnkDeleteField.Enabled = CustomTable.CanI(MetaDataManager.EntityPermissions.DeleteField)

			lnkEditTable.Enabled = CustomTable.CanI(MetaDataManager.EntityPermissions.EditTable)
			lnkDeleteTable.Enabled = CustomTable.CanI(MetaDataManager.EntityPermissions.DeleteTable)
			lnkDefineRelationships.Enabled = CustomTable.CanI(MetaDataManager.EntityPermissions.EditRelationship)
		End If

		'Select the first field
		If grdFields.Rows.Count > 0 Then
			grdFields.Rows(0).Selected = True
		End If

		If cboTable.SelectedItem.GetType.Name <> "ACTTable" Then
			Dim lTable As CustomTable = DirectCast(ACTEntity, CustomTable)

			If lTable.IsDisabled Then
				lblInfo.Text = "This item is disabled.  The reason given is: " & lTable.DisabledReason
			End If
		End If
	End Sub

	''' <summary>
	''' The getter returns the combo's current item; the setter selects the first item whose
	''' DisplayName matches and leaves the selection unchanged when none does.
	''' </summary>
	Public Property ACTEntity() As ACTEntity
		Get
			Return DirectCast(cboTable.SelectedItem, ACTEntity)
		End Get
		Set(ByVal value As ACTEntity)
			For Each lEntity As ACTEntity In cboTable.Items
				If value.DisplayName = lEntity.DisplayName Then
					cboTable.SelectedItem = lEntity
					Exit For
				End If
			Next
		End Set
	End Property

	''' <summary>
	''' The exact type comparison returns Nothing for built-in entities, and callers treat Nothing
	''' as "no permission checks apply".
	''' </summary>
	Public Property CustomTable() As CustomTable
		Get
			If cboTable.SelectedItem.GetType Is GetType(CustomTable) Then
				Return DirectCast(cboTable.SelectedItem, CustomTable)
			Else
				Return Nothing
			End If
		End Get
		Set(ByVal value As CustomTable)
			' Built-in entries are skipped by type name, so a built-in table sharing a custom
			' table's display name is never chosen.
			For Each lEntity As ACTEntity In cboTable.Items
				If lEntity.GetType.Name <> "ACTTable" Then
					If value.DisplayName = lEntity.DisplayName Then
						cboTable.SelectedItem = lEntity
						Exit For
					End If
				End If
			Next
		End Set
	End Property

	''' <summary>
	''' Returns the first selected row's Field, or Nothing when no row is selected; with several
	''' rows selected, only the first counts.
	''' </summary>
	Private ReadOnly Property Field() As Field
		Get
			If grdFields.Selected.Rows.Count > 0 Then
				Return DirectCast(grdFields.Selected.Rows(0).ListObject, Field)
			Else
				Return Nothing
			End If
		End Get
	End Property

	Private Sub grdFields_AfterSelectChange(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.AfterSelectChangeEventArgs) Handles grdFields.AfterSelectChange
		' Field links are enabled only for rows with an underlying field and no relationship; for
		' built-in entities the links keep their previous state.
		If Field IsNot Nothing AndAlso Field.Field IsNot Nothing AndAlso Field.Relationship Is Nothing Then
			If CustomTable IsNot Nothing Then
				lnkEditField.Enabled = CustomTable.CanI(MetaDataManager.EntityPermissions.EditField)
				lnkDeleteField.Enabled = CustomTable.CanI(MetaDataManager.EntityPermissions.DeleteField)
				lnkFieldSecurity.Enabled = CustomTable.CanI(MetaDataManager.EntityPermissions.EditField)
			End If
		Else
			lnkEditField.Enabled = False
			lnkDeleteField.Enabled = False
			lnkFieldSecurity.Enabled = False
		End If
	End Sub

	''' <summary>
	''' Edit is also reached from lnkEditField with Nothing arguments, which works because neither
	''' argument is read.
	''' </summary>
	Private Sub grdFields_DoubleClickRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles grdFields.DoubleClickRow
		If CustomTable IsNot Nothing AndAlso CustomTable.CanI(MetaDataManager.EntityPermissions.EditField) Then
			' Activity and Opportunity field types are not opened in the wizard even when
			' EditField is granted.
			If Field IsNot Nothing AndAlso Field.Field IsNot Nothing AndAlso Field.ACTFieldType <> MetaDataManager.FieldDataTypes.Activity AndAlso Field.ACTFieldType <> MetaDataManager.FieldDataTypes.Opportunity Then
				Dim lEditWindow As New FieldWizard(MetadataManager)

				If cboTable.SelectedItem.GetType Is GetType(CustomTable) Then
					lEditWindow.CustomTable = DirectCast(cboTable.SelectedItem, CustomTable)
					lEditWindow.Field = DirectCast(grdFields.Selected.Rows(0).ListObject, Field)
					lEditWindow.ShowDialog(Me)
					' Rebinds the same list object, so changes made to existing fields show, but
					' the list itself is not rebuilt as it is after an add.
					grdFields.DataBind()
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' The selection handler disables this link for built-in tables, so the selected item is a
	''' custom table here; the grid is rebuilt whatever the wizard returns.
	''' </summary>
	Private Sub lnkAddField_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAddField.LinkClicked
		Dim lFieldWizard As New FieldWizard(MetadataManager)
		lFieldWizard.CustomTable = DirectCast(cboTable.SelectedItem, CustomTable)
		lFieldWizard.ShowDialog(Me)
		UpdateFields()
	End Sub

	Private Sub lnkDeleteField_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDeleteField.LinkClicked
		' The field is deleted through its own CustomTable, not the combo's selection, and the
		' grid is rebuilt afterwards.
		If MsgBox("This action cannot be undone.  Are you sure you want to delete this field?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
			ShowUpdatingForm = True
			Field.CustomTable.DeleteField(Field)
			UpdateFields()
			ShowUpdatingForm = False
		End If
	End Sub

	''' <summary>
	''' Opens security settings for the underlying field object, and only when a row with one is
	''' selected.
	''' </summary>
	Private Sub lnkFieldSecurity_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkFieldSecurity.LinkClicked
		If grdFields.Selected.Rows.Count > 0 Then
			If grdFields.Selected.Rows(0).ListObject IsNot Nothing Then
				Dim lField As Field = DirectCast(grdFields.Selected.Rows(0).ListObject, Field)
				If lField.Field IsNot Nothing Then
					Dim lFieldSecurity As New FieldSecurity(MetadataManager)
					lFieldSecurity.Field = lField.Field
					lFieldSecurity.ShowDialog(Me)
				End If
			End If
		End If
	End Sub

	Private Sub lnkExitFieldScript_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkExitFieldScript.LinkClicked
		' Without the scripting feature the user is told it is unavailable and no editor opens.
		If Not MetadataManager.ContainsFeature(Features.Scripting) Then
			FeatureNotAvailable()
			Exit Sub
		End If

		If grdFields.Selected.Rows.Count > 0 Then
			If grdFields.Selected.Rows(0).ListObject IsNot Nothing Then
				Dim lField As Field = DirectCast(grdFields.Selected.Rows(0).ListObject, Field)
				Dim lEditor As New ScriptEditor(MetadataManager)

				' A field without a script gets a new exit field script that is added to the
				' ScriptManager before the editor opens, so the editor works on the registered
				' instance.
				If lField.Script Is Nothing Then

					Dim lScript As New Scripting.Script(MetadataManager)
					lScript.Field = lField
					lScript.TriggerEvent = ScriptManager.Events.ExitField
					MetadataManager.ScriptManager.AddScript(lScript)
					lEditor.Script = lScript
				Else
					lEditor.Script = lField.Script
				End If
				lEditor.ShowDialog(Me)
			End If
		End If
	End Sub

	''' <summary>
	''' The list is reloaded only when the wizard returns OK; reloading moves the selection back to
	''' the first entry.
	''' </summary>
	Private Sub lnkAddTable_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAddTable.LinkClicked
		Dim lAddTable As New TableWizard(MetadataManager)
		If lAddTable.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
			LoadTableList()
		End If
	End Sub

	''' <summary>
	''' Two confirmations are required; the form is disabled while the table is deleted by Name and
	''' the list reloads, which selects the first entry.
	''' </summary>
	Private Sub lnkDeleteTable_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDeleteTable.LinkClicked
		Dim lTable As CustomTable = TryCast(ACTEntity, CustomTable)
		If lTable IsNot Nothing Then
			If MsgBox("WARNING: Deleting this table (" & lTable.DisplayName & ") will also erase all data stored in this table along with all calculations, relationships and screens associated with this table.  This process cannot be undone.  Are you sure that you want to delete this table?", MsgBoxStyle.YesNo + MsgBoxStyle.Critical) = MsgBoxResult.Yes Then
				If MsgBox("This action cannot be undone.  Are you sure you want to continue?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
					ShowUpdatingForm = True
					Me.Enabled = False
					MetadataManager.CTM.DeleteTable(lTable.Name)
					LoadTableList()
					Me.Enabled = True
					ShowUpdatingForm = False
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' Only custom tables can be edited; an OK result reloads the list, which resets the selection
	''' to the first entry.
	''' </summary>
	Private Sub lnkEditTable_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkEditTable.LinkClicked
		If Not TypeOf ACTEntity Is CustomTable Then Return
		Dim lEditTable As New TableWizard(MetadataManager)
		lEditTable.CustomTable = DirectCast(ACTEntity, CustomTable)
		If lEditTable.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
			LoadTableList()
		End If
	End Sub

	Private Sub lnkEditField_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkEditField.LinkClicked
		grdFields_DoubleClickRow(Nothing, Nothing)
	End Sub

	''' <summary>
	''' This form closes before the screens designer opens, so its Closing and Closed steps run
	''' first; DoEvents lets pending window messages be processed in between.
	''' </summary>
	Private Sub lnkDesignScreens_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDesignScreens.LinkClicked
		Me.Visible = False
		Me.Close()
		Application.DoEvents()

		Dim lDefineScreens As New DefineScreens(MetadataManager)
		' The selected table's name is passed on only when it is a custom table; otherwise the
		' designer opens without a preset table.
		If cboTable.SelectedItem IsNot Nothing AndAlso cboTable.SelectedItem.GetType Is GetType(CustomTable) Then
			lDefineScreens.SetTable(DirectCast(cboTable.SelectedItem, CustomTable).Name)
		End If
		lDefineScreens.ShowDialog()

	End Sub

	''' <summary>
	''' After the dialog, the selection handler reruns so the grid and permission-based links
	''' reflect any relationship changes.
	''' </summary>
	Private Sub lnkDefineRelationships_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDefineRelationships.LinkClicked
		Dim lDialog As New DefineRelationships(MetadataManager)

		If cboTable.SelectedItem IsNot Nothing AndAlso cboTable.SelectedItem.GetType Is GetType(CustomTable) Then
			lDialog.SetTable(DirectCast(cboTable.SelectedItem, CustomTable).Name)
		End If

		lDialog.ShowDialog(Me)
		cboTable_SelectedIndexChanged(Nothing, Nothing)
	End Sub

	Private Sub lnkImportSchema_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkImportSchema.LinkClicked
		' Schema import is handed to UIHelper with the shared MetadataManager; this form's table
		' list is not reloaded afterwards.
		Dim lUIHelper As New UIHelper(MetadataManager)
		lUIHelper.ImportSchema()
	End Sub

	Private Sub lnkExportSchema_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkExportSchema.LinkClicked
		' Export and tabs and views each open modally with the shared MetadataManager and need no
		' refresh here.
		Dim lExportSchemaDialog As New ExportSchema(MetadataManager)
		lExportSchemaDialog.ShowDialog(Me)
	End Sub

	Private Sub lnkTabsViews_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkTabsViews.LinkClicked
		Dim lTabsAndViews As New QuickView(MetadataManager)
		lTabsAndViews.ShowDialog(Me)
	End Sub

	''' <summary>
	''' Reached only through the link shown when Control was held at construction; an OK result
	''' reruns the selection handler to refresh the grid and links.
	''' </summary>
	Private Sub lnkLockTable_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkLockTable.LinkClicked
		Dim lDialog As New LockItem

		lDialog.Item = ACTEntity

		If lDialog.ShowDialog = System.Windows.Forms.DialogResult.OK Then
			cboTable_SelectedIndexChanged(Nothing, Nothing)
		End If
	End Sub
End Class
