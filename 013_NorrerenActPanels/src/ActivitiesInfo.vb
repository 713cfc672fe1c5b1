' Provides two list components, one for history records and one for notes, built on a shared
' entity-component base. Each supplies its name, selectable fields, default columns and graph
' fields, builds filter criteria from the base's date range and user names, and queries the Act
' framework when the base holds no Components. The history component also filters by history type
' and Regarding text and keeps both in its own XML element, written after the base's content. It
' also offers per-type KPIs that count histories per user. Both offer right-click actions that
' work on the ListViewItem tags of the selected rows.
Imports System.Xml
Imports Norreren.Globals
Imports Act.Framework

''' <summary>
''' History query component. Its only state beyond the base is the type list and the Regarding text,
''' and both feed into FilterCriteria each time it is read.
''' </summary>
Public Class HistoryInfo
	Inherits ACTEntityComponent

	''' <summary>
	''' Default history type names, passed as the In list for the type criterion. The whole array is
	''' replaced when a Types element is deserialized.
	''' </summary>
	Private _Types As String() = {"Call Completed", "Meeting Held", "To-do Done", "E-mail Sent", "New Opportunity"}
	''' <summary>
	''' Semicolon-separated text fragments matched against Regarding. Nothing or empty means no
	''' Regarding filter is added.
	''' </summary>
	Private _Regardings As String

#Region "Object Overrides"
	Public Overrides ReadOnly Property Name() As String
		Get
			Return "History"
		End Get
	End Property
	Public Overrides ReadOnly Property Description() As String
		Get
			Return "This item is no longer officially supported." & ControlChars.CrLf & "Selecting History allows users to query and filter histories in the Act! database and provides data such as cleared activities, incoming and outgoing emails and custom history types."
		End Get
	End Property
	Public Overrides ReadOnly Property DisplayGroup() As String
		Get
			Return "Legacy"
		End Get
	End Property
	Public Overrides ReadOnly Property ComponentType() As ComponentTypes
		Get
			Return ComponentTypes.History
		End Get
	End Property
	''' <summary>
	''' Later members use ACTApp without a null check, so they are only meant to run when this
	''' returns True.
	''' </summary>
	Public Overrides ReadOnly Property IsAllowed() As Boolean
		Get
			Return (IsVersionAllowed AndAlso ACTApp IsNot Nothing)
		End Get
	End Property
	Protected Overrides ReadOnly Property DefaultDateTo() As String
		Get
			Return "Today"
		End Get
	End Property
	''' <summary>
	''' A new preferences form bound to this component is built on every read, so each caller gets
	''' its own instance.
	''' </summary>
	Public Overrides ReadOnly Property PropertiesForm() As Form
		Get
			Dim ahlp As New HistoryListPreferences()
			ahlp.SetComponent(Me)
			Return ahlp
		End Get
	End Property
	Public Overrides ReadOnly Property fdRecordManager As IField
		Get
			Return ACTComponentController.GetField(ComponentTypes.History, ACTComponentController.FieldNameType.Name, "ManageUserName")
		End Get
	End Property
	''' <summary>
	''' Concatenates history, contact, company and group fields in that order. Fields present in
	''' more than one list are not merged.
	''' </summary>
	Public Overrides ReadOnly Property Fields() As System.Collections.ICollection
		Get
			Dim hstFields As ICollection = ACTComponentController.GetHistoryFields()
			Dim contFields As ICollection = ACTComponentController.GetContactFields()
			Dim compFields As ICollection = ACTComponentController.GetCompanyFields()
               Dim grpFields As ICollection = ACTComponentController.GetGroupFields()
               Dim allFields As New ArrayList()
               allFields.AddRange(hstFields)
               allFields.AddRange(contFields)
               allFields.AddRange(compFields)
               allFields.AddRange(grpFields)
               Return allFields
		End Get
	End Property
	''' <summary>
	''' Four history fields come first, then the graph fields of a newly created ContactQueryInfo,
	''' so contact fields can be charted too.
	''' </summary>
	Public Overrides ReadOnly Property GraphShortFieldList As System.Collections.ICollection
		Get
			Dim lfFields As New ArrayList() _
				From {
				 ACTComponentController.GetField(ComponentTypes.History, ACTComponentController.FieldNameType.Name, "StartDate"),
				 ACTComponentController.GetField(ComponentTypes.History, ACTComponentController.FieldNameType.Name, "Duration"),
				 ACTComponentController.GetField(ComponentTypes.History, ACTComponentController.FieldNameType.Name, "ManageUserName"),
				 ACTComponentController.GetField(ComponentTypes.History, ACTComponentController.FieldNameType.Name, "HistoryType")
				 }
			lfFields.AddRange(New ContactQueryInfo().GraphShortFieldList ' to add contact fields
			)
			Return lfFields
		End Get
	End Property
	''' <summary>
	''' Five columns, each 100 wide, shown in this order when the user has chosen no columns.
	''' </summary>
	Public Overrides ReadOnly Property DefaultFields() As System.Collections.ICollection
		Get
			Dim lcStart As New ListColumn(ACTComponentController.GetField(ComponentTypes.History, ACTComponentController.FieldNameType.Name, "StartDate"), 100)
			Dim lcType As New ListColumn(ACTComponentController.GetField(ComponentTypes.History, ACTComponentController.FieldNameType.Name, "HistoryType"), 100)
			Dim lcContact As New ListColumn(ACTComponentController.GetField(ComponentTypes.History, ACTComponentController.FieldNameType.Name, "ContactSummary"), 100)
			Dim lcRegarding As New ListColumn(ACTComponentController.GetField(ComponentTypes.History, ACTComponentController.FieldNameType.Name, "Regarding"), 100)
			Dim lcUserName As New ListColumn(ACTComponentController.GetField(ComponentTypes.History, ACTComponentController.FieldNameType.Name, "ManageUserName"), 100)

			Return New ArrayList() From {lcStart, lcType, lcContact, lcRegarding, lcUserName}
		End Get
	End Property
	''' <summary>
	''' The single field is wrapped in a list and read back at index 0, so the result is simply the
	''' ManageUserName history field.
	''' </summary>
	Public Overrides ReadOnly Property DefaultGraphCategoryField() As IField
		Get
			Dim fieldList As New ArrayList
			fieldList.Add(ACTComponentController.GetField(ComponentTypes.History, ACTComponentController.FieldNameType.Name, "ManageUserName"))
               Return fieldList(0)
		End Get
	End Property

	Public Overrides ReadOnly Property DefaultGraphGroupField As IField
		Get
               Return MyBase.DefaultGraphGroupField
		End Get
	End Property


	''' <summary>
	''' Writes a History element after the base content, for example &lt;History
	''' Regardings="Quote"&gt;&lt;Types&gt;&lt;Type Name="Call
	''' Completed"/&gt;&lt;/Types&gt;&lt;/History&gt;. InnerDeserialize reads exactly this shape, so
	''' the two must change together.
	''' </summary>
	Protected Overrides Sub InnerSerialize(ByRef xw As System.Xml.XmlWriter)
		MyBase.InnerSerialize(xw)

		xw.WriteStartElement("History")
		xw.WriteAttributeString("Regardings", Regardings)
		' With an empty array no Types element is written. On load, Types then keeps whatever
		' value the object already holds.
		If Types.Length > 0 Then
			xw.WriteStartElement("Types")
			For Each aty As String In Types
				xw.WriteStartElement("Type")
				xw.WriteAttributeString("Name", aty)
				xw.WriteEndElement()
			Next
			xw.WriteEndElement()
		End If
		xw.WriteEndElement()
	End Sub
	''' <summary>
	''' Reads what InnerSerialize wrote. One Read moves from the base content onto the History
	''' element. It then scans child nodes until the History end tag, collecting each Type Name
	''' inside Types until the Types end tag.
	''' </summary>
	Protected Overrides Sub InnerDeserialize(ByVal reader As System.Xml.XmlReader)
		MyBase.InnerDeserialize(reader)
		reader.Read()
		' XmlReader.Item returns Nothing when the attribute is absent. That leaves Regardings
		' Nothing, which FilterCriteria treats as no Regarding filter.
		Regardings = reader.Item("Regardings")
		' A self-closing History element has no children and no end tag. Scanning for an end tag
		' would run past it, so the method returns here.
		If reader.IsEmptyElement Then Return

		Do
			reader.Read()

			If reader.NodeType = XmlNodeType.Element Then
				Select Case reader.LocalName
					Case "Types"
						Dim alTypes As New ArrayList()

						Do
							reader.Read()

							Select Case reader.LocalName
								Case "Type"
									alTypes.Add(reader.Item("Name"))
							End Select
						Loop While reader.NodeType <> XmlNodeType.EndElement OrElse reader.LocalName <> "Types"
						' The collected names replace the default types entirely.
						Types = alTypes.ToArray(GetType(String))
				End Select
			End If
		Loop While (reader.NodeType <> XmlNodeType.EndElement OrElse reader.LocalName <> "History")
	End Sub

#End Region

#Region "Properties"
	''' <summary>
	''' Falls back to the StartDate history field when no date field has been chosen. Components
	''' casts this field's descriptor to a history descriptor.
	''' </summary>
	Public Overrides ReadOnly Property DateField() As ACTField
		Get
               If _DateField Is Nothing Then Return CType(ACTComponentController.GetField(ComponentTypes.History, ACTComponentController.FieldNameType.Name, "StartDate"), ACTField)
               Return _DateField
           End Get
	End Property
	Public Property Types() As String()
		Get
			Return _Types
		End Get
           Set(value As String())
               _Types = value
           End Set
       End Property
	Public Property Regardings As String
		Get
               Return _Regardings
           End Get
           Set(value As String)
               _Regardings = value
           End Set
	End Property
	''' <summary>
	''' Resolves GroupID to a group, falling back to the All Contacts group when GroupID is empty or
	''' matches nothing. A non-empty GroupID must be GUID text, since New Guid throws a
	''' FormatException otherwise.
	''' </summary>
	Public Overrides ReadOnly Property Group() As Groups.Group
		Get

			Dim grp As Groups.Group = Nothing
               If GroupID <> "" Then
                   Dim grpList As Groups.GroupList = ACTApp.Groups.GetGroupsByID(Nothing, New Guid(GroupID))

                   If grpList.Count > 0 Then
                       grp = grpList(0)
                   End If
                   If grp Is Nothing Then
                       grp = GetAllContactsGroup()
                   End If
               Else
                   grp = GetAllContactsGroup()
               End If


               Return grp
		End Get
	End Property
	''' <summary>
	''' Rebuilt on every read into the shared _FilterCriteria field. The order is: the Regarding OR
	''' clause if present, then date range, users, and types. DateFrom and DateTo must be text that
	''' CDate can convert.
	''' </summary>
	Public NotOverridable Overrides ReadOnly Property FilterCriteria() As IFilterCriteria()
		Get
			_FilterCriteria = New ArrayList
			Dim dcDate As New DateFilterCriteria(DateField.FieldDescriptor, CDate(DateFrom), CDate(DateTo))
			Dim icUsers As New InFilterCriteria(New Histories.HistoryFieldDescriptor(Histories.HistoryField.ManageUserName), UserNames)
			Dim icTypes As New InFilterCriteria(New Histories.HistoryFieldDescriptor(Histories.HistoryField.Type), Types)

			If Regardings IsNot Nothing AndAlso Regardings <> "" Then
				Dim alRegs As New ArrayList()
				' For "Quote;Follow up" this builds "H1.Regarding like '%Quote%'" and
				' "H1.Regarding like '%Follow up%'", joined by OR. A trailing semicolon yields an
				' empty piece, giving '%%'.
				For Each areg As String In Regardings.Split(";"c)
					' The text goes into the query as is, so single quotes are doubled: O'Neil
					' becomes '%O''Neil%'.
					Dim rclreg As New StaticTextFilterCriteria("H1.Regarding like '%" & areg.Replace("'", "''") & "%'")
					alRegs.Add(rclreg)
				Next
				Dim fcRegclause As New FilterClause(alRegs.ToArray(GetType(StaticTextFilterCriteria)), FilterClause.LogicalConnector.OR)
				_FilterCriteria.Add(fcRegclause)
			End If

			_FilterCriteria.Add(dcDate)
			_FilterCriteria.Add(icUsers)
			_FilterCriteria.Add(icTypes)

			Return CType(_FilterCriteria.ToArray(GetType(IFilterCriteria)), IFilterCriteria())
		End Get
	End Property
	''' <summary>
	''' Returns the base's Components when set. Otherwise it raises the begin event, queries
	''' histories newest first by DateField, then raises the complete event. Nothing here stores the
	''' result, so every read queries again until a caller assigns Components.
	''' </summary>
	Public Overrides Property Components() As System.Collections.ICollection
		Get
			If MyBase.Components IsNot Nothing Then
				Return MyBase.Components
			End If

			onRetrieveDataBegin(Me, New EventArgs)
			Dim hlHistories As Histories.HistoryList = Nothing
			Dim hstSort As Histories.HistorySortCriteria() = {New Histories.HistorySortCriteria(CType(DateField.FieldDescriptor, Histories.HistoryFieldDescriptor), System.ComponentModel.ListSortDirection.Descending)}

			Try
				' Group and FilterCriteria are both evaluated here, so the current GroupID, dates,
				' users, types and Regardings all apply to this query.
				hlHistories = ACTApp.Histories.GetHistories(hstSort, Group, AggregationType.None, FilterCriteria, False)
			Catch ex As SqlClient.SqlException
				' On any caught SQL or out-of-memory error, hlHistories stays Nothing. The
				' complete event still fires and Nothing is returned.
				If IsErrorATimeoutMessage(ex) Then
					ShowTimeoutError(ex, "HistoryInfo")
				Else
					ErrorController.HandleError(ex, "There was an error retrieving history")
				End If
			Catch ex As OutOfMemoryException
				Logging.WriteToLog("There was too much data for Act! to return.  Please refine your filters to show less data", Logging.DiagnosticLevel.ErrorLog, ex)
			End Try

			onRetrieveDataComplete(Me, New EventArgs)
			Return hlHistories
		End Get
           Set(value As System.Collections.ICollection)
               MyBase.Components = value
           End Set
       End Property
	Public Overrides Sub DoubleClickAction(activity As Object)
		Dim tmpACTUI = ACTUI
	End Sub
	''' <summary>
	''' One KPI per history type in the database, named "# " plus the type name. KPICountTypes
	''' relies on that two-character prefix to recover the type.
	''' </summary>
	Public Overrides ReadOnly Property KPIs() As List(Of KPI)
		Get
			Dim aklist As New List(Of KPI)
			For Each aty As Histories.HistoryType In ACTApp.Histories.GetHistoryTypes
				aklist.Add(New KPI("# " & aty.Name, AddressOf KPICountTypes))
			Next
			Return aklist
		End Get
	End Property
	''' <summary>
	''' Starts every user at zero, then counts matching histories by ManageUserName, adding unseen
	''' names at 1. For "# Call Completed" with two such histories for A and one for B, A gives 2, B
	''' gives 1, and the rest 0.
	''' </summary>
	Private Function KPICountTypes(ByVal sender As System.Object, ByVal e As KPI.KPIEventHandlerEventArgs) As KPI.KPIReturnSet
		Dim rtnset As New Dictionary(Of String, Double)
		For Each auser As Users.User In Users
			rtnset.Add(auser.DisplayName, 0)
		Next

		' A failed query makes Components return Nothing, and that case is counted as an empty
		' list.
		For Each ahist As Histories.History In If(Components, New ArrayList)
			If ahist.HistoryType.Name = e.KPIName.Substring(2) Then
				If Not rtnset.ContainsKey(ahist.ManageUserName) Then
					rtnset.Add(ahist.ManageUserName, 1)
				Else
					rtnset(ahist.ManageUserName) += 1
				End If
			End If
		Next
		Return New KPI.KPIReturnSet(rtnset)
	End Function
#End Region

#Region "Right Click Actions"
	''' <summary>
	''' Go To Contact changes the application's UI state, so it is offered only when ACTUI exists.
	''' </summary>
	Public Overrides ReadOnly Property RightClickActions(SampleData As System.Collections.ICollection) As List(Of RightClickAction)
		Get
			Dim lra As New List(Of RightClickAction)

			lra.Add(New RightClickAction("Email History", New RightClickAction.RightClickActionEventHandler(AddressOf SendEmail)))
			lra.Add(New RightClickAction("Delete History", New RightClickAction.RightClickActionEventHandler(AddressOf DeleteHistory)))
			lra.Add(New RightClickAction("Update Fields", New RightClickAction.RightClickActionEventHandler(AddressOf UpdateFields)))
			If ACTUI IsNot Nothing Then
				lra.Add(New RightClickAction("Go To Contact", New RightClickAction.RightClickActionEventHandler(AddressOf GoToContact)))
			End If
			Return lra
		End Get
	End Property
	''' <summary>
	''' Builds a plain-text body with one "date - regarding" line, the details and a blank line for
	''' each selected history, then sends it. Items whose tag fails to cast or read are logged and
	''' skipped.
	''' </summary>
	Private Sub SendEmail(ByVal sender As System.Object, ByVal e As RightClickAction.RightClickActionEventArgs)
		Cursor.Current = Cursors.WaitCursor
		If e.SelectedObjects.Count > 0 Then
			Dim tmpRTB As New RichTextBox
			Dim strBody As String = ""
			For Each lvi As ListViewItem In e.SelectedObjects
				If lvi.Tag IsNot Nothing Then
					Try
						Dim tmpNote As Act.Framework.Histories.History = CType(lvi.Tag, Act.Framework.Histories.History)
						' The length check keeps Substring in range. A leading "{\" is taken as
						' RTF and turned into plain text through the RichTextBox.
						If tmpNote.Details.Length > 2 AndAlso tmpNote.Details.Substring(0, 2) = "{\" Then
							tmpRTB.Rtf = tmpNote.Details
							strBody &= GetFormattedDateString(tmpNote.StartTime) & " - " & tmpNote.Regarding & vbCrLf & tmpRTB.Text & vbCrLf & vbCrLf
						Else
							strBody &= GetFormattedDateString(tmpNote.StartTime) & " - " & tmpNote.Regarding & vbCrLf & tmpNote.Details & vbCrLf & vbCrLf
						End If
					Catch ex As Exception
						Logging.WriteToLog("Could not add history to email.", Logging.DiagnosticLevel.ErrorLog, ex)

					End Try
				End If
			Next
			' A single hidden RichTextBox serves every item and is disposed before sending.
			tmpRTB.Dispose()
			SendEmailViaOutlook("", "Act! Dashboard History", strBody)
		End If
		Cursor.Current = Cursors.Default
	End Sub

	''' <summary>
	''' Passes the tags of every selected row, without checking their type, to a modal UpdateFields
	''' dialog. The dialog is disposed when it closes.
	''' </summary>
	Private Sub UpdateFields(ByVal sender As System.Object, ByVal e As RightClickAction.RightClickActionEventArgs)
		Dim objects As New ArrayList
		For Each lvi As ListViewItem In e.SelectedObjects
			If lvi.Tag IsNot Nothing Then
				objects.Add(lvi.Tag)
			End If
		Next
		Dim uif As New UpdateFields With {.Objects = objects}

		uif.ShowDialog()
		uif.Dispose()
	End Sub
	''' <summary>
	''' Asks once for the whole selection. The typed ToArray throws if any tag is not a History;
	''' that error is reported through HandleError and nothing is deleted.
	''' </summary>
	Private Sub DeleteHistory(ByVal sender As System.Object, ByVal e As RightClickAction.RightClickActionEventArgs)
		If e.SelectedObjects.Count > 0 AndAlso _
		MsgBox("Warning: This will delete all selected history.  Are you sure that you want to continue?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
			Cursor.Current = Cursors.WaitCursor
			Dim histories As New ArrayList()
			For Each lvi As ListViewItem In e.SelectedObjects
				If lvi.Tag IsNot Nothing Then
					Try
						histories.Add(lvi.Tag)
					Catch ex As Exception
						Logging.WriteToLog("Could not get history.", Logging.DiagnosticLevel.ErrorLog, ex)
					End Try
				End If
			Next

			If histories.Count > 0 Then
				Try
					ACTApp.Histories.DeleteHistories(CType(histories.ToArray(GetType(Act.Framework.Histories.History)), Histories.History()))
				Catch ex As Exception
					ErrorController.HandleError(ex, "There was an error deleting history")
				End Try
			End If
			Cursor.Current = Cursors.Default

		End If
	End Sub
	''' <summary>
	''' Collects the ID of every contact linked to each selected history and makes those contacts
	''' the current list. For one history with three contacts the list view opens; a single ID opens
	''' the detail view.
	''' </summary>
	Private Sub GoToContact(ByVal sender As System.Object, ByVal e As RightClickAction.RightClickActionEventArgs)
		If e.SelectedObjects.Count > 0 Then
			Dim guidList As New ArrayList
			For Each lvi As ListViewItem In e.SelectedObjects
				If lvi.Tag IsNot Nothing Then
					For Each acont As Contacts.Contact In CType(lvi.Tag, Act.Framework.Histories.History).ContactList
						guidList.Add(acont.ID)
					Next
				End If
			Next
			If guidList.Count = 0 Then Exit Sub
			Dim cl As Contacts.ContactList = ACTApp.Contacts.GetContactsByID(Nothing, CType(guidList.ToArray(GetType(System.Guid)), Guid()))
			ACTUI.ApplicationState.SetCurrentContactList(cl, ACTApp.Lookups.LookupContacts(cl))

			' The count is of collected IDs, not distinct contacts. With no linked contacts
			' nothing changes.
			If guidList.Count > 1 Then
				ACTUI.UIContactManager.ShowListView()
			Else
				ACTUI.UIContactManager.ShowDetailView()
			End If
		End If
	End Sub
#End Region
End Class
''' <summary>
''' Note list component with the same structure as HistoryInfo but no extra filters or state of its
''' own.
''' </summary>
Public Class NoteInfo
	Inherits ACTEntityComponent

#Region "Object Overrides"
	Public Overrides ReadOnly Property Name() As String
		Get
			Return "Note"
		End Get
	End Property
	Public Overrides ReadOnly Property Description() As String
		Get
			Return "This item is no longer officially supported." & ControlChars.CrLf & "Selecting Note allows users to view all Notes in the Act! database within a specified date range."
		End Get
	End Property
	Public Overrides ReadOnly Property DisplayGroup() As String
		Get
			Return "Legacy"
		End Get
	End Property
	Public Overrides ReadOnly Property ComponentType() As ComponentTypes
		Get
			Return ComponentTypes.Note
		End Get
	End Property
	Public Overrides ReadOnly Property IsAllowed() As Boolean
		Get
			Return (IsVersionAllowed AndAlso ACTApp IsNot Nothing)
		End Get
	End Property
	Protected Overrides ReadOnly Property DefaultDateTo() As String
		Get
			Return "Today"
		End Get
	End Property
	Public Overrides ReadOnly Property PropertiesForm() As Form
		Get
			Dim nlp As New NoteListPreferences()
			nlp.SetComponent(Me)
			Return nlp
		End Get
	End Property
       Public Overrides ReadOnly Property fdRecordManager As IField
           Get
               Return ACTComponentController.GetField(ComponentTypes.Note, ACTComponentController.FieldNameType.Name, "ManageUserName")
           End Get
       End Property
       Public Overrides ReadOnly Property Fields() As System.Collections.ICollection
           Get
               Dim notFields As ICollection = ACTComponentController.GetNoteFields()
               Dim contFields As ICollection = ACTComponentController.GetContactFields()
               Dim compFields As ICollection = ACTComponentController.GetCompanyFields()
               Dim allFields As New ArrayList()
               allFields.AddRange(notFields)
               allFields.AddRange(contFields)
               allFields.AddRange(compFields)
               Return allFields
           End Get
       End Property
	''' <summary>
	''' Two note fields followed by the contact query component's graph fields.
	''' </summary>
	Public Overrides ReadOnly Property GraphShortFieldList As System.Collections.ICollection
		Get
			Dim lfFields As New ArrayList() _
				From {
				 ACTComponentController.GetField(ComponentTypes.Note, ACTComponentController.FieldNameType.Name, "DisplayDate"),
				 ACTComponentController.GetField(ComponentTypes.Note, ACTComponentController.FieldNameType.Name, "ManageUserName")
				 }
			lfFields.AddRange(New ContactQueryInfo().GraphShortFieldList ' to add contact fields
			)
			Return lfFields
		End Get
	End Property
	''' <summary>
	''' Three default columns, each 100 wide.
	''' </summary>
	Public Overrides ReadOnly Property DefaultFields() As System.Collections.ICollection
		Get
			Dim lcDate As New ListColumn(ACTComponentController.GetField(ComponentTypes.Note, ACTComponentController.FieldNameType.Name, "DisplayDate"), 100)
			Dim lcContact As New ListColumn(ACTComponentController.GetField(ComponentTypes.Note, ACTComponentController.FieldNameType.Name, "ContactSummary"), 100)
			Dim lcText As New ListColumn(ACTComponentController.GetField(ComponentTypes.Note, ACTComponentController.FieldNameType.Name, "NoteText"), 100)

			Return New ArrayList() From {lcDate, lcContact, lcText}
		End Get
	End Property
       Public Overrides ReadOnly Property DefaultGraphCategoryField() As IField
           Get
               Return ACTComponentController.GetField(ComponentTypes.Note, ACTComponentController.FieldNameType.Name, "ManageUserName")
           End Get
       End Property

       Public Overrides ReadOnly Property DefaultGraphGroupField As IField
		Get
               Return MyBase.DefaultGraphGroupField
		End Get
	End Property

	''' <summary>
	''' Nothing beyond the base content is written or read, so no Note element exists in the XML.
	''' </summary>
	Protected Overrides Sub InnerSerialize(ByRef xw As System.Xml.XmlWriter)
		MyBase.InnerSerialize(xw)
	End Sub
	Protected Overrides Sub InnerDeserialize(ByVal reader As System.Xml.XmlReader)
		MyBase.InnerDeserialize(reader)
	End Sub

#End Region

#Region "Properties"
	''' <summary>
	''' Falls back to the DisplayDate note field when no date field has been chosen.
	''' </summary>
	Public Overrides ReadOnly Property DateField() As ACTField
		Get
               If _DateField Is Nothing Then Return CType(ACTComponentController.GetField(ComponentTypes.Note, ACTComponentController.FieldNameType.Name, "DisplayDate"), ACTField)
               Return _DateField
           End Get
	End Property
	''' <summary>
	''' Same resolution as in HistoryInfo: the first matching group, or All Contacts when GroupID is
	''' empty or matches nothing.
	''' </summary>
	Public Overrides ReadOnly Property Group() As Groups.Group
		Get

			Dim grp As Groups.Group = Nothing

               If GroupID <> "" Then
                   Dim grpList As Groups.GroupList = ACTApp.Groups.GetGroupsByID(Nothing, New Guid(GroupID))

                   If grpList.Count > 0 Then
                       grp = grpList(0)
                   Else
                       grp = GetAllContactsGroup()
                   End If
               Else
                   grp = GetAllContactsGroup()
               End If


               Return grp
		End Get
	End Property
	''' <summary>
	''' Only the date range and user names are filtered; notes have no type or text criteria.
	''' </summary>
	Public NotOverridable Overrides ReadOnly Property FilterCriteria() As IFilterCriteria()
		Get
			_FilterCriteria = New ArrayList
			Dim dcDate As New DateFilterCriteria(DateField.FieldDescriptor, CDate(DateFrom), CDate(DateTo))
			Dim icUsers As New InFilterCriteria(New Notes.NoteFieldDescriptor(Notes.NoteField.ManageUserName), UserNames)

			_FilterCriteria.Add(dcDate)
               _FilterCriteria.Add(icUsers)

			Return CType(_FilterCriteria.ToArray(GetType(IFilterCriteria)), IFilterCriteria())
		End Get
	End Property
	''' <summary>
	''' Returns the base's Components when set, otherwise queries notes. The sort is always
	''' ManageDate descending and does not follow DateField.
	''' </summary>
	Public Overrides Property Components() As System.Collections.ICollection
		Get
			If MyBase.Components IsNot Nothing Then
				Return MyBase.Components
			End If

			onRetrieveDataBegin(Me, New EventArgs)
			Dim nlNotes As Notes.NoteList = Nothing
			Dim noteSort As Notes.NoteSortCriteria() = {New Notes.NoteSortCriteria(New Notes.NoteFieldDescriptor(Act.Framework.Notes.NoteField.ManageDate), System.ComponentModel.ListSortDirection.Descending)}

			Try
				nlNotes = ACTApp.Notes.GetNotes(noteSort, Group, AggregationType.None, FilterCriteria, False)
			Catch ex As SqlClient.SqlException
				' A timeout raises the complete event and returns Nothing. Out-of-memory also ends
				' with Nothing, after the complete event.
				If IsErrorATimeoutMessage(ex) Then
					ShowTimeoutError(ex, "ActivitiesList - No Group")
					onRetrieveDataComplete(Me, New EventArgs)
					Return Nothing
				Else
					' The SqlException is kept as the InnerException of the new exception. The
					' complete event is not raised on this path.
					Throw New Exception("", ex)
				End If
			Catch ex As OutOfMemoryException
				Logging.WriteToLog("There was too much data for Act! to return.  Please refine your filters to show less data", Logging.DiagnosticLevel.ErrorLog, ex)
			End Try
			onRetrieveDataComplete(Me, New EventArgs)
			Return nlNotes
		End Get
           Set(value As System.Collections.ICollection)
               MyBase.Components = value
           End Set
       End Property
	Public Overrides Sub DoubleClickAction(Note As Object)
		Dim tmpACTUI = ACTUI
	End Sub
#End Region

#Region "Right Click Actions"
	Public Overrides ReadOnly Property RightClickActions(SampleData As System.Collections.ICollection) As List(Of RightClickAction)
		Get
			Dim lra As New List(Of RightClickAction)

			lra.Add(New RightClickAction("Delete Note", New RightClickAction.RightClickActionEventHandler(AddressOf DeleteNote)))
			If ACTUI IsNot Nothing Then
				lra.Add(New RightClickAction("Go To Contact", New RightClickAction.RightClickActionEventHandler(AddressOf GoToContact)))
			End If
			Return lra
		End Get
	End Property
	''' <summary>
	''' Asks once for the whole selection. The typed ToArray throws if any tag is not a Note; that
	''' error is reported and nothing is deleted.
	''' </summary>
	Private Sub DeleteNote(ByVal sender As System.Object, ByVal e As RightClickAction.RightClickActionEventArgs)
		If e.SelectedObjects.Count > 0 AndAlso _
			MsgBox("Warning: This will delete all selected notes.  Are you sure that you want to continue?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
			Dim notes As New ArrayList()
			For Each lvi As ListViewItem In e.SelectedObjects
				If lvi.Tag IsNot Nothing Then
					Try
						notes.Add(lvi.Tag)
					Catch ex As Exception
						Logging.WriteToLog("Could not get note", Logging.DiagnosticLevel.ErrorLog, ex)
					End Try
				End If
			Next

			If notes.Count > 0 Then
				Try
					ACTApp.Notes.DeleteNotes(CType(notes.ToArray(GetType(Act.Framework.Notes.Note)), Notes.Note()))
				Catch ex As Exception
					ErrorController.HandleError(ex, "There was an error deleting notes")
				End Try
			End If
		End If
	End Sub
	''' <summary>
	''' Same as the history version, but each tag is cast to Note to read its linked contacts.
	''' </summary>
	Private Sub GoToContact(ByVal sender As System.Object, ByVal e As RightClickAction.RightClickActionEventArgs)
		If e.SelectedObjects.Count > 0 Then
			Dim guidList As New ArrayList
			For Each lvi As ListViewItem In e.SelectedObjects
				If lvi.Tag IsNot Nothing Then
					For Each acont As Contacts.Contact In CType(lvi.Tag, Act.Framework.Notes.Note).ContactList
						guidList.Add(acont.ID)
					Next
				End If
			Next
               If guidList.Count = 0 Then Exit Sub
               Dim cl As Contacts.ContactList = ACTApp.Contacts.GetContactsByID(Nothing, CType(guidList.ToArray(GetType(System.Guid)), Guid()))
               ACTUI.ApplicationState.SetCurrentContactList(cl, ACTApp.Lookups.LookupContacts(cl))

               ' With no linked contacts nothing changes.
               If guidList.Count > 1 Then
                   ACTUI.UIContactManager.ShowListView()
               Else
                   ACTUI.UIContactManager.ShowDetailView()
               End If
           End If
	End Sub
#End Region


End Class
