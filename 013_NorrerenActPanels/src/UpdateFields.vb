''' <summary>
''' Dialog that applies one field change to every record in Objects, whose kind (activity,
''' opportunity or history) is taken from the first item's runtime type. On load it lists that
''' kind's writable character, date and lookup field descriptors, drops a per-kind deny list, and
''' preselects DefaultFieldName. Choosing a field shows one of three editor groups, stacked at the
''' same spot (character, date or users), and fills it with fixed statuses, stages, priorities,
''' users or pick list items. OK walks Objects, writes the value according to whichever group is
''' visible, then saves each record, catching errors per object so the batch continues.
''' </summary>
Public Class UpdateFields
	Inherits Norreren.BaseDialog

	''' <summary>
	''' Backing store; the Objects getter creates an empty list on demand, so callers and the load
	''' check never get Nothing.
	''' </summary>
	Private _Objects As ArrayList
	Property Objects() As ArrayList
		Get
			If _Objects Is Nothing Then _Objects = New ArrayList
			Return _Objects
		End Get
		Set(ByVal Value As ArrayList)
			_Objects = Value
		End Set
	End Property
	''' <summary>
	''' Empty means no preselection; otherwise it is compared with each listed descriptor's Name,
	''' not its DisplayName.
	''' </summary>
	Private _DefaultFieldName As String = ""
	Property DefaultFieldName() As String
		Get
			Return _DefaultFieldName
		End Get
		Set(ByVal Value As String)
			_DefaultFieldName = Value
		End Set
	End Property

	Private Sub UpdateFields_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		grpCharacter.Top = 6
		grpCharacter.Left = 189
		grpDate.Top = 6
		grpDate.Left = 189
		grpUsers.Top = 6
		grpUsers.Left = 189
		lstFields.Sorted = True

		' An empty list leaves the dialog blank; GetObjectType reads Objects(0) and would throw on
		' an empty list.
		If Objects IsNot Nothing AndAlso Objects.Count > 0 Then
			'Try and figure out the fields to show
			Dim fds As Act.Framework.ComponentModel.DBFieldDescriptor() = Nothing
			If GetObjectType() = Globals.ComponentTypes.Activity Then
				fds = Globals.ACTApp.Activities.GetFieldDescriptors()
			ElseIf GetObjectType() = Globals.ComponentTypes.Opportunity Then
				fds = Globals.ACTApp.Opportunities.GetFieldDescriptors()
			ElseIf GetObjectType() = Globals.ComponentTypes.History Then
				fds = Globals.ACTApp.Histories.GetFieldDescriptors()
			Else
				' Unknown kinds leave lstFields empty, so GetSelectedField stays Nothing and OK
				' changes nothing.
				Return
			End If

			If fds IsNot Nothing Then
				'Loop through the descriptors and figure out which ones will work
				lstFields.DisplayMember = "DisplayName"
				For Each fd As Act.Framework.ComponentModel.DBFieldDescriptor In fds
					'Only show character or date fields
					If fd.DisplayName <> "" Then
						' The stage field is admitted although read-only because OK writes it
						' through Opportunity.Stage rather than the descriptor's SetValue; the
						' type test below then admits only Character, DateTime, TrackedDateTime,
						' TrackedCharacter and AutoLookup.
						If Not fd.IsReadOnly OrElse fd.Name = "VWT_OPPORTUNITY_STAGE_PROCESS.STAGE" Then
							'just used to verify that it is an available type
							If fd.ACTFieldType = Act.Framework.Database.FieldDataType.Character OrElse fd.ACTFieldType = Act.Framework.Database.FieldDataType.DateTime OrElse fd.ACTFieldType = Act.Framework.Database.FieldDataType.TrackedDateTime OrElse fd.ACTFieldType = Act.Framework.Database.FieldDataType.TrackedCharacter OrElse fd.ACTFieldType = Act.Framework.Database.FieldDataType.AutoLookup Then
								If Not IsOnForbiddenList(fd) Then
									lstFields.Items.Add(fd)
								End If
							End If
						End If
					End If
				Next
			End If

			'If there is a DefaultFieldName property specified then try and select that field
			If DefaultFieldName <> "" Then
				' Setting SelectedItem raises SelectedIndexChanged, so the matching editor appears
				' at once; if no Name matches, nothing is selected and every group stays hidden.
				For Each fd As Act.Framework.ComponentModel.DBFieldDescriptor In lstFields.Items
					If fd.Name = DefaultFieldName Then
						lstFields.SelectedItem = fd
						Return
					End If
				Next
			End If
		End If
	End Sub

	''' <summary>
	''' Activity and Opportunity entries match on the internal Name, but History entries match on
	''' DisplayName, so a change to a History display label changes what is hidden.
	''' </summary>
	Private Function IsOnForbiddenList(ByVal fd As Act.Framework.ComponentModel.DBFieldDescriptor) As Boolean
		Select Case GetObjectType()
			Case Globals.ComponentTypes.Activity
				'Some of the fields that look writable are not able to be written to properly.
				Select Case fd.Name
					Case "OccurEndTime", "OccurTime", "StartTime", "Type"
						Return True
				End Select

			Case Globals.ComponentTypes.Opportunity

				'Some of the fields that look writable are not able to be written to properly
				Select Case fd.Name
					Case "Contact", "Company", "Source", "Creator", "CreateDate", "EditDate", "ProductTotal", "WeightedTotal", "Associates", "GrossMargin", "ProductNames", "ProcessName"
						Return True
				End Select

			Case Globals.ComponentTypes.History
				Select Case fd.DisplayName
					'Some of the fields that look writable are not able to be written to properly
					Case "Group/Company", "Contact", "Edited by", "Edit Date", "Created By", "Creation Date", "Regarding & Details", "File Extension", "File Type", "Name", "Path", "Date Modified", "HistoryTypeID", "Attachment"

						Return True
				End Select
		End Select
		Return False
	End Function

	''' <summary>
	''' Exact type equality on the first object only; a subclass or any other type falls to Case
	''' Else and is returned as -1 cast to the enum. Every later cast of each object assumes the
	''' whole list shares this kind.
	''' </summary>
	Private Function GetObjectType() As Globals.ComponentTypes
		Select Case Objects(0).GetType()
			Case GetType(Act.Framework.Activities.Activity)
				Return Globals.ComponentTypes.Activity
			Case GetType(Act.Framework.Opportunities.Opportunity)
				Return Globals.ComponentTypes.Opportunity
			Case GetType(Act.Framework.Histories.History)
				Return Globals.ComponentTypes.History
			Case Else
				Return CType(-1, Globals.ComponentTypes)
		End Select
	End Function

	''' <summary>
	''' Wraps a stage so the combo box shows "process - stage" text through ToString, e.g. stage
	''' Qualify in process Standard shows "Standard - Qualify", and OK gets the stage back through
	''' Value.
	''' </summary>
	Private Class Stage
		Private _Stage As Act.Framework.Opportunities.Stage
		Public Sub New(ByVal stage As Act.Framework.Opportunities.Stage)
			_Stage = stage
		End Sub
		ReadOnly Property Value() As Act.Framework.Opportunities.Stage
			Get
				Return _Stage
			End Get
		End Property
		Overrides Function ToString() As String
			If _Stage IsNot Nothing Then
				Return _Stage.Process.Name & " - " & _Stage.Name
			Else
				Return ""
			End If
		End Function
	End Class

	''' <summary>
	''' Besides visibility, resets Add/Remove/Replace to enabled and allows free text, so each
	''' selection starts editable before a special case restricts it.
	''' </summary>
	Private Sub SetCharacterGroupVisible(ByVal Visible As Boolean)
		grpCharacter.Visible = Visible
		optCharAdd.Enabled = True
		optCharRemove.Enabled = True
		optCharReplace.Enabled = True
		txtCharText.DropDownStyle = ComboBoxStyle.DropDown
	End Sub

	''' <summary>
	''' Rebuilds the editor for the newly selected field: hides all groups, then shows the one for
	''' the field. Name-based special cases are tested before the general pick-list path, so their
	''' order decides which editor a field gets.
	''' </summary>
	Private Sub lstFields_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstFields.SelectedIndexChanged
		SetCharacterGroupVisible(False)
		grpDate.Visible = False
		grpUsers.Visible = False
		' Reset here; only the priority and pick-list branches set it again.
		txtCharText.DisplayMember = ""

		' Opportunity Status enters this branch even when its type is not Character.
		If GetSelectedField.ACTFieldType = Act.Framework.Database.FieldDataType.Character OrElse (GetObjectType() = Globals.ComponentTypes.Opportunity AndAlso GetSelectedField.DisplayName = "Status") Then
			If GetObjectType() = Globals.ComponentTypes.Opportunity AndAlso GetSelectedField.Name = "Manager" Then
				'Add users to select from
				If lstUsers.Items.Count = 0 Then
					lstUsers.DisplayMember = "DisplayName"
					For Each usr As Act.Framework.Users.User In Globals.ACTUsers
						lstUsers.Items.Add(usr)
					Next
				End If
				grpUsers.Visible = True
			ElseIf GetObjectType() = Globals.ComponentTypes.Opportunity AndAlso GetSelectedField.DisplayName = "Status" Then
				'Add the status values
				txtCharText.Items.Clear()
				' OK casts the selected index of these four entries straight to OpportunityStatus,
				' so their order is the mapping: Open is 0, Inactive is 3.
				txtCharText.Items.Add("Open")
				txtCharText.Items.Add("Won")
				txtCharText.Items.Add("Lost")
				txtCharText.Items.Add("Inactive")
				SetCharacterGroupVisible(True)
				' Add and Remove are disabled and typing is blocked, so only a listed value can be
				' chosen.
				optCharAdd.Enabled = False
				optCharRemove.Enabled = False
				txtCharText.DropDownStyle = ComboBoxStyle.DropDownList
			ElseIf GetObjectType() = Globals.ComponentTypes.Opportunity AndAlso (GetSelectedField.Name = "Stage" OrElse GetSelectedField.Name = "VWT_OPPORTUNITY_STAGE_PROCESS.STAGE") Then
				'Add stages
				txtCharText.Items.Clear()
				' Stages of every process go into one list, so equal stage names under different
				' processes are told apart by the wrapper's process prefix.
				For Each p As Act.Framework.Opportunities.Process In Globals.ACTApp.StageManager.Processes
					For Each stg As Act.Framework.Opportunities.Stage In p.Stages
						txtCharText.Items.Add(New Stage(stg))
					Next
				Next
				SetCharacterGroupVisible(True)
				optCharAdd.Enabled = False
				optCharRemove.Enabled = False
				txtCharText.DropDownStyle = ComboBoxStyle.DropDownList
			ElseIf GetObjectType() = Globals.ComponentTypes.History AndAlso GetSelectedField.DisplayName = "Record Manager" Then
				'Add users to select from
				If lstUsers.Items.Count = 0 Then
					lstUsers.DisplayMember = "DisplayName"
					For Each usr As Act.Framework.Users.User In Globals.ACTUsers
						lstUsers.Items.Add(usr)
					Next
				End If
				grpUsers.Visible = True
			ElseIf GetObjectType() = Globals.ComponentTypes.Activity AndAlso GetSelectedField.Name = "Priority" Then
				'Add the priorities
				txtCharText.Items.Clear()
				txtCharText.DisplayMember = "Name"
				' Items are the priority objects themselves, which OK assigns directly to
				' Activity.Priority.
				For Each priority As Act.Framework.Activities.ActivityPriority In Globals.ACTApp.Activities.GetActivityPriorities(True)
					txtCharText.Items.Add(priority)
				Next
				SetCharacterGroupVisible(True)
				optCharAdd.Enabled = False
				optCharRemove.Enabled = False
				txtCharText.DropDownStyle = ComboBoxStyle.DropDownList
			Else
				'Figure out if this field has a PickList
				Dim pl As Act.Framework.PickLists.PickList = Globals.ACTApp.PickLists.GetPickList(GetSelectedField)
				txtCharText.Items.Clear()
				If pl IsNot Nothing Then
					txtCharText.DisplayMember = "Value"
					'Add the pick list values
					For Each item As Act.Framework.PickLists.PickListItem In pl.Items
						txtCharText.Items.Add(item)
					Next
				End If
				' If the field has no PickListAttribute, CType yields Nothing and reading
				' IsLimitToList throws; the catch swallows it and the already visible group stays
				' free text.
				Try
					SetCharacterGroupVisible(True)
					'set the data grid column style to be a combo box
					If pl IsNot Nothing AndAlso GetSelectedField IsNot Nothing AndAlso CType(GetSelectedField.Attributes(GetType(Act.Framework.Database.PickListAttribute)), Act.Framework.Database.PickListAttribute).IsLimitToList Then
						txtCharText.DropDownStyle = ComboBoxStyle.DropDownList
					End If
				Catch
				End Try
			End If

		Else
			SetCharacterGroupVisible(False)
		End If

		' Date and character types don't overlap, so at most one group is visible, which is what
		' OK's If chain relies on.
		If GetSelectedField.ACTFieldType = Act.Framework.Database.FieldDataType.DateTime Or GetSelectedField.ACTFieldType = Act.Framework.Database.FieldDataType.TrackedDateTime Then
			grpDate.Visible = True
		Else
			grpDate.Visible = False
		End If
	End Sub

	''' <summary>
	''' Edits then saves each object in turn. One flag is shared by date and save errors, so
	''' answering Yes to either box silences both kinds for the rest of the batch.
	''' </summary>
	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
		Dim stopshowingdateupdateerror As Boolean
		'this is the amount of time in to the start time to add to the end time on an activity
		Dim timetoadd As New TimeSpan

		'only need to do this if rows are selected
		If Not Objects.Count <= 0 AndAlso GetSelectedField() IsNot Nothing Then
			'Now get all the selected rows and update the active view
			For Each Obj As Object In Objects
				' The visible group decides the edit kind, checked in the order character, date,
				' users.
				If grpCharacter.Visible Then 'ie: if it was a character field
					If GetObjectType() = Globals.ComponentTypes.Opportunity AndAlso GetSelectedField.DisplayName = "Status" Then
						If txtCharText.SelectedIndex >= 0 Then
							CType(Obj, Act.Framework.Opportunities.Opportunity).Status = CType(txtCharText.SelectedIndex, Act.Framework.Opportunities.OpportunityStatus)
						End If
					ElseIf GetObjectType() = Globals.ComponentTypes.Opportunity AndAlso (GetSelectedField.Name = "Stage" OrElse GetSelectedField.Name = "VWT_OPPORTUNITY_STAGE_PROCESS.STAGE") Then
						With CType(Obj, Act.Framework.Opportunities.Opportunity)
							If txtCharText.SelectedItem IsNot Nothing Then
								' Stage changes are saved right away, and the save step below
								' saves the opportunity again.
								.Stage = CType(txtCharText.SelectedItem, Stage).Value
								.Update()
							End If
						End With
					ElseIf GetObjectType() = Globals.ComponentTypes.Activity AndAlso GetSelectedField.Name = "Priority" Then
						If txtCharText.SelectedItem IsNot Nothing Then
							CType(Obj, Act.Framework.Activities.Activity).Priority = CType(txtCharText.SelectedItem, Act.Framework.Activities.ActivityPriority)
						End If
					Else
						'set the property
						If optCharReplace.Checked Then
							'replace
							GetSelectedField.SetValue(Obj, txtCharText.Text)
						ElseIf optCharAdd.Checked Then
							'add
							GetSelectedField.SetValue(Obj, GetSelectedField.GetValue(Obj) & txtCharText.Text)
						ElseIf optCharRemove.Checked Then
							'remove
							Dim val As String = Convert.ToString(GetSelectedField.GetValue(Obj)).Replace(txtCharText.Text, "")
							' Add appends, so "abc" plus "x" gives "abcx"; Remove deletes every
							' occurrence, so "a-b-c" without "-" gives "abc".
							GetSelectedField.SetValue(Obj, val)
						End If
					End If

				ElseIf grpDate.Visible Then 'ie: if it was a date field
					If GetObjectType() = Globals.ComponentTypes.Activity Then
						' The duration is captured before the edit so the save step can keep it:
						' an activity from 9:00 to 10:30 moved to start at 11:00 ends at 12:30.
						timetoadd = CType(Obj, Act.Framework.Activities.Activity).EndTime.Subtract(CType(Obj, Act.Framework.Activities.Activity).StartTime)
					End If
					If optRelative.Checked Then
						'add a relative amount
						If IsNumeric(txtAmount.Text) Then
							Try
								Dim _date As DateTime = CType(GetSelectedField.GetValue(Obj), Date)
								Dim newdate As DateTime
								If optHour.Checked Then
									' Hours and days accept fractions, so 1.5 days adds 36 hours;
									' months need an Integer, and the conversion rounds to nearest
									' with ties to even, so 1.5 becomes 2 and 2.5 becomes 2.
									newdate = _date.AddHours(CType(txtAmount.Text, Double))
								ElseIf optDay.Checked Then
									newdate = _date.AddDays(CType(txtAmount.Text, Double))
								ElseIf optMonth.Checked Then
									newdate = _date.AddMonths(CType(txtAmount.Text, Integer))
								End If
								GetSelectedField.SetValue(Obj, newdate)
							Catch ex As Exception
								If Not stopshowingdateupdateerror Then
									If MsgBox("An error occurred while trying to update the date.  Do you want to suppress future errors?", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then stopshowingdateupdateerror = True
								End If
							End Try
						Else
							MsgBox("There is an invalid value in the Amount field.", MsgBoxStyle.OkOnly)
							' The amount is the same for every object, so this fires on the first
							' one before anything is changed, and DialogResult None keeps the
							' dialog open for correction.
							Me.DialogResult = System.Windows.Forms.DialogResult.None
							Return
						End If
					ElseIf optFixedDate.Checked Then
						'change to a fixed date
						Try
							Dim _date As DateTime = CType(GetSelectedField.GetValue(Obj), Date)
							' Only the calendar's date is taken; hour, minute and second come from
							' the old value, so a 14:30 value stays 14:30 on the picked day.
							GetSelectedField.SetValue(Obj, New DateTime(Calendar.SelectionStart.Year, Calendar.SelectionStart.Month, Calendar.SelectionStart.Day, _date.Hour, _date.Minute, _date.Second))
						Catch ex As Exception
							If Not stopshowingdateupdateerror Then
								If MsgBox("An error occurred while trying to update the date.  Do you want to suppress future errors?", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then stopshowingdateupdateerror = True
							End If
						End Try
					End If
				ElseIf grpUsers.Visible Then
					'user update
					Select Case GetObjectType()
						Case Globals.ComponentTypes.Opportunity
							Select Case GetSelectedField.Name
								Case "Manager"
									If lstUsers.SelectedItem IsNot Nothing Then
										' The manager is set through SetRecordManager; saving
										' happens in the step below.
										CType(Obj, Act.Framework.Opportunities.Opportunity).SetRecordManager(CType(lstUsers.SelectedItem, Act.Framework.Users.User))
									End If
							End Select
						Case Globals.ComponentTypes.History
							Select Case GetSelectedField.DisplayName
								Case "Record Manager"
									If lstUsers.SelectedItem IsNot Nothing Then
										' History stores the user's ID and saves here, then saves
										' again below.
										CType(Obj, Act.Framework.Histories.History).ManageUserID = CType(lstUsers.SelectedItem, Act.Framework.Users.User).ID
										CType(Obj, Act.Framework.Histories.History).Update()
									End If
							End Select
					End Select
				End If

				' Runs for every object whichever group was used, including when no change was
				' made.
				Try
					'now update the database with the changed value
					Select Case GetObjectType()
						Case Globals.ComponentTypes.Activity
							' For date edits other than OccurEndDate, EndTime is rebuilt from the
							' possibly moved StartTime plus the captured duration.
							If grpDate.Visible AndAlso GetSelectedField.Name <> "OccurEndDate" Then
								With CType(Obj, Act.Framework.Activities.Activity)
									'if the start time has been changed, then change the end time also
									.EndTime = .StartTime.Add(timetoadd)
								End With
							End If

							CType(Obj, Act.Framework.Activities.Activity).Update()

						Case Globals.ComponentTypes.Opportunity
							'this is a hack since they just protected the update method...
							Dim dm As System.Reflection.MethodInfo
							' Looks up a non-public instance Update on Opportunity and invokes it
							' if found; the public Update after it runs with any exception
							' discarded.
							dm = GetType(Act.Framework.Opportunities.Opportunity).GetMethod("Update", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic)
							If dm IsNot Nothing Then dm.Invoke(Obj, New Object() {})
							Try
								'Hack to catch errors that are being raised after the data
								'source has been updated
								CType(Obj, Act.Framework.Opportunities.Opportunity).Update()
							Catch
							End Try

						Case Globals.ComponentTypes.History
							CType(Obj, Act.Framework.Histories.History).Update()

					End Select
				Catch ex As Exception
					If Not stopshowingdateupdateerror Then
						' Shows the full exception text; Yes sets the flag the date errors share
						' as well.
						If MsgBox("An error occurred while trying to update the object.  Do you want to suppress future errors?" & vbCrLf & vbCrLf & ex.ToString, MsgBoxStyle.Critical Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then stopshowingdateupdateerror = True
					End If
				End Try
			Next
		End If
	End Sub

	''' <summary>
	''' Nothing when no field is selected; SelectedItem is converted to the descriptor type
	''' implicitly.
	''' </summary>
	Private Function GetSelectedField() As Act.Framework.ComponentModel.DBFieldDescriptor
		Return lstFields.SelectedItem
	End Function

	''' <summary>
	''' Relative mode disables the calendar and enables the amount box, the day and month options
	''' and their panel.
	''' </summary>
	Private Sub optRelative_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optRelative.CheckedChanged
		Calendar.Enabled = False
		optDay.Enabled = True
		optMonth.Enabled = True
		txtAmount.Enabled = True
		pnlRelative.Visible = True
	End Sub

	''' <summary>
	''' Fixed-date mode reverses the relative settings, so only the calendar supplies the new date.
	''' </summary>
	Private Sub optFixedDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optFixedDate.CheckedChanged
		optDay.Enabled = False
		optMonth.Enabled = False
		txtAmount.Enabled = False
		Calendar.Enabled = True
		pnlRelative.Visible = False
	End Sub

End Class
