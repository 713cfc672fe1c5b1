' Supplies a dashboard component that lists ACT opportunities matched by a user-built query and
' summarizes them per record manager. The query is edited in the QueryDialog returned by
' PropertiesForm. When that dialog closes with OK, its criteria and XML form are kept in the two
' fields, and Serialize and Deserialize carry the XML so the criteria can be rebuilt later. The
' Components getter runs the stored criteria through the ACT lookup whenever no collection has
' been set through its setter. The right-click actions work on selected list view items whose Tag
' holds an opportunity, while each KPI function walks Components and returns a per-user dictionary
' wrapped in a KPIReturnSet.
Option Strict On
Imports Norreren.AdvancedQuery
Imports Act.Framework.Lookups
Imports Act.Framework
Imports Norreren.Dashboard
Imports Act.Framework.Opportunities
Public Class OpportunityQueryInfo
	Inherits BaseACTComponent
	''' <summary>
	''' Criteria that Components feeds to the lookup; filled either from the dialog's lookup on OK
	''' or rebuilt from the XML in Deserialize, and Nothing until one of those runs.
	''' </summary>
	Dim Criteria() As Criteria
	''' <summary>
	''' The dialog's saved XML form of the query; reloaded into each new dialog, written by
	''' Serialize and read back by Deserialize, and left empty until a query has been accepted or
	''' loaded.
	''' </summary>
	Dim XML As String = ""

#Region " Supported Overrides "

	Public Overrides ReadOnly Property Name() As String
		Get
			Return "Opportunity Query"
		End Get
	End Property

	Public Overrides ReadOnly Property Description() As String
		Get
			Return "Selecting Opportunity Query allows users to view filtered opportunities by a query from any opportunity or contact field."
		End Get
	End Property

	Public Overrides ReadOnly Property DisplayGroup() As String
		Get
			Return "Opportunity"
		End Get
	End Property

	Public Overrides ReadOnly Property ComponentType() As Globals.ComponentTypes
		Get
			Return Globals.ComponentTypes.Opportunity
		End Get
	End Property

	Public Overrides ReadOnly Property IsAllowed() As Boolean
		Get
			' Both conditions must hold, so the component is unavailable when no ACT application
			' object is attached even if the version check passes.
			Return Globals.IsVersionAllowed AndAlso Not Globals.ACTApp Is Nothing
		End Get
	End Property

	Public Overrides Function Print(ByRef e As System.Drawing.Printing.PrintPageEventArgs, ByRef pa As PrintProvider.PrintEventArgs) As Boolean
		' Printing is not handled here; the return value is always False.
		Return False
	End Function


	Public Overrides ReadOnly Property PropertiesForm() As System.Windows.Forms.Form
		Get
			' A new dialog is built on every read of this property, and the handler added below
			' removes itself on close, so handlers do not pile up across reads.
			Dim QL As New QueryDialog(Globals.ACTApp, QueryDialog.LookupComponents.Opportunity)
			QL.LookupComponent = QueryDialog.LookupComponents.Opportunity
			AddHandler QL.Closing, AddressOf QL_Closing
			' The empty-string check skips loading when no query has been accepted or deserialized
			' yet, so the dialog then opens blank.
			If XML <> "" Then QL.LoadFromXML(XML)
			Return QL
		End Get
	End Property

	Private Sub QL_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
		' The handler is detached first, before the OK check, so it is removed even when the user
		' cancels.
		RemoveHandler CType(sender, QueryDialog).Closing, AddressOf QL_Closing
		' On any result other than OK the previous Criteria and XML stay unchanged.
		If CType(sender, QueryDialog).DialogResult <> System.Windows.Forms.DialogResult.OK Then Return
		' The lookup's collection is converted to a typed Criteria array because Components
		' indexes into it and passes it to the ACT lookup.
		Criteria = CType(CType(sender, QueryDialog).Lookup.ToArray(GetType(Act.Framework.Lookups.Criteria)), Act.Framework.Lookups.Criteria())
		XML = CType(sender, QueryDialog).SaveToXML
	End Sub

	Public Overrides ReadOnly Property fdRecordManager() As Norreren.IField
		Get
			' Found by internal field name "Manager", whereas the graph category below uses the
			' display name "Record Manager".
			Return ACTComponentController.GetField(Globals.ComponentTypes.Opportunity, ACTComponentController.FieldNameType.Name, "Manager")
		End Get
	End Property

	Public Overrides ReadOnly Property Fields() As System.Collections.ICollection
		Get
			' Columns can be picked from opportunity, contact, company and activity fields,
			' appended in that order into one list.
			Dim List As New ArrayList
			List.AddRange(ACTComponentController.GetOpportunityFields)
			List.AddRange(ACTComponentController.GetContactFields)
			List.AddRange(ACTComponentController.GetCompanyFields)
			List.AddRange(ACTComponentController.GetActivityFields)
			Return List
		End Get
	End Property

	Public Overrides ReadOnly Property DefaultFields() As System.Collections.ICollection
		Get
			' Seven starting columns, each 100 wide; most are looked up by display name, two by
			' internal name, and one is a contact field rather than an opportunity field.
			Dim List As New ArrayList
			List.Add(New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Opportunity, ACTComponentController.FieldNameType.Name, "EstimatedCloseDate"), 100))
			List.Add(New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Opportunity, ACTComponentController.FieldNameType.DisplayName, "Company"), 100))
			List.Add(New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Opportunity, ACTComponentController.FieldNameType.DisplayName, "Contact"), 100))
			List.Add(New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Opportunity, ACTComponentController.FieldNameType.DisplayName, "Stage"), 100))
			List.Add(New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Opportunity, ACTComponentController.FieldNameType.DisplayName, "Total"), 100))
			List.Add(New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Contact, ACTComponentController.FieldNameType.Name, "TBL_CONTACT.CATEGORY"), 100))
			List.Add(New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Opportunity, ACTComponentController.FieldNameType.DisplayName, "Record Manager"), 100))
			Return List
		End Get
	End Property

	Public Overrides ReadOnly Property DefaultGraphCategoryField() As Norreren.IField
		Get
			Return ACTComponentController.GetField(Globals.ComponentTypes.Opportunity, ACTComponentController.FieldNameType.DisplayName, "Record Manager")
		End Get
	End Property

	Public Overrides ReadOnly Property DefaultGraphGroupField() As Norreren.IField
		Get
			' No default grouping field is offered for graphs.
			Return Nothing
		End Get
	End Property

	Public Overrides Sub Serialize(ByRef xw As System.Xml.XmlWriter)
		xw.WriteStartElement("ACTComponent")
		' The Type attribute records which component kind this element holds, so a reader can tell
		' it apart from other ACTComponent entries.
		xw.WriteAttributeString("Type", CStr(Globals.ComponentTypes.OpportunityQuery))
		xw.WriteStartElement("OpportunityQuery")
		' Only the query XML is stored; Criteria is not written and must be rebuilt from this
		' string on load.
		xw.WriteAttributeString("Data", XML)
		xw.WriteEndElement()
		xw.WriteEndElement()
	End Sub

	Public Overrides Sub Deserialize(ByVal reader As System.Xml.XmlReader)
		' Reads node by node until the reader sits on a node named OpportunityQuery, skipping the
		' ACTComponent wrapper and anything else before it.
		Do
			reader.Read()
			Select Case reader.NodeType
				Case System.Xml.XmlNodeType.Element
					Select Case reader.LocalName
						Case "ACTComponent"
						Case "OpportunityQuery"
							XML = CStr(reader("Data"))
							' Criteria are rebuilt from the stored XML at load time so Components
							' can run the query without the dialog ever being opened.
							Criteria = Query.LoadFromXML(Globals.ACTApp, XML)
					End Select
			End Select
		Loop Until reader.LocalName = "OpportunityQuery"
	End Sub

	Public Overrides Property Components() As System.Collections.ICollection
		Get
			' A collection assigned through the setter takes priority; the lookup result below is
			' returned but not stored, so every read without a set value runs the query again.
			If Not _Components Is Nothing Then
				Return _Components
			Else
				' Every path through the lookup branch raises the completion event after this
				' begin event, including the validation-failure and no-criteria cases.
				onRetrieveDataBegin(Me, New EventArgs())
				' With no criteria, either never set or an empty array, no lookup runs and Nothing
				' is returned.
				If Not Criteria Is Nothing AndAlso Criteria.Length > 0 Then
					' GetRealDates is applied to the criteria before they reach the lookup.
					Dim cri() As Criteria = Query.GetRealDates(Criteria)
					Dim contacts As Act.Framework.Opportunities.OpportunityList
					Try
						' The outer parentheses counts on the first and last criteria are saved
						' before the lookup call so they can be put back if the call changes them.
						Dim intLeft As Byte = cri(0).LeftParentheses
						Dim intRight As Byte = cri(cri.Length - 1).RightParentheses
						' LookupOpportunitiesReplace builds the lookup from the criteria; the
						' opportunities themselves are fetched afterwards with GetOpportunities.
						Dim L As Act.Framework.Lookups.OpportunityLookup = Globals.ACTApp.Lookups.LookupOpportunitiesReplace(cri)
						' Restores the saved leading and trailing parentheses counts on the array
						' when they differ after the lookup call.
						If cri(0).LeftParentheses <> intLeft Then
							cri(0).LeftParentheses = intLeft
						End If
						If cri(cri.Length - 1).RightParentheses <> intRight Then
							cri(cri.Length - 1).RightParentheses = intRight
						End If
						contacts = L.GetOpportunities(Nothing)
						onRetrieveDataComplete(Me, New EventArgs())
					Catch ex As Act.Framework.Lookups.CriteriaValidationException
						onRetrieveDataComplete(Me, New EventArgs())
						Return Nothing
					End Try
					Return contacts
				Else
					onRetrieveDataComplete(Me, New EventArgs())
					Return Nothing
				End If
			End If
		End Get
		Set(ByVal value As System.Collections.ICollection)
			_Components = value
		End Set
	End Property

	Public Overrides Sub DoubleClickAction(ByVal Component As Object)
		' Without an ACT UI object the double-click does nothing; otherwise the component is cast
		' to Opportunity and opened in the opportunity view.
		If Not Globals.ACTUI Is Nothing Then
			Globals.ACTUI.UIOpportunityManager.ShowOpportunity(CType(Component, Act.Framework.Opportunities.Opportunity))
		End If
	End Sub

	Default Public Overrides ReadOnly Property RightClickActions(ByVal SampleData As System.Collections.ICollection) As System.Collections.Generic.List(Of Norreren.RightClickAction)
		Get
			' The five update and delete actions are always offered; the remaining two need the
			' ACT UI because they drive its views.
			Dim R As New Generic.List(Of Norreren.RightClickAction)
			R.Add(New RightClickAction("Update Record Manager", AddressOf UpdateRecordManager))
			R.Add(New RightClickAction("Update Stage", AddressOf UpdateStage))
			R.Add(New RightClickAction("Update Status", AddressOf UpdateStatus))
			R.Add(New RightClickAction("Delete Opportunity", AddressOf DeleteOpportunity))
            R.Add(New RightClickAction("Update Fields", AddressOf UpdateFields))
            If Not Globals.ACTUI Is Nothing Then
                ' Create Follow Up appears only when the sample holds exactly one item, matching
                ' CreateFollowUp, which does nothing for other counts.
                If SampleData.Count = 1 Then
                    R.Add(New RightClickAction("Create Follow Up", AddressOf CreateFollowUp))
                End If
                R.Add(New RightClickAction("Go To Contact", AddressOf GoToContact))
            End If
			Return R
		End Get
	End Property
    ''' <summary>
    ''' Opens the generic field-update dialog on every selected item that has a Tag, with no preset
    ''' field; selection rows without a Tag are skipped.
    ''' </summary>
    Private Sub UpdateFields(ByVal sender As Object, ByVal e As Norreren.RightClickAction.RightClickActionEventArgs)
        Dim Opportunities As New ArrayList
        For Each MyItem As ListViewItem In e.SelectedObjects
            If Not MyItem.Tag Is Nothing Then
                Opportunities.Add(MyItem.Tag)
            End If
        Next
        Dim f As New UpdateFields
        f.Objects = Opportunities
        f.ShowDialog()
        f.Dispose()
    End Sub
	''' <summary>
	''' Same as UpdateFields, except the dialog is preset to the internal field name "Manager".
	''' </summary>
	Private Sub UpdateRecordManager(ByVal sender As Object, ByVal e As Norreren.RightClickAction.RightClickActionEventArgs)
		Dim Opportunities As New ArrayList
		For Each MyItem As ListViewItem In e.SelectedObjects
			If Not MyItem.Tag Is Nothing Then
				Opportunities.Add(MyItem.Tag)
			End If
		Next
		Dim f As New UpdateFields
		f.Objects = Opportunities
		f.DefaultFieldName = "Manager"
		f.ShowDialog()
		f.Dispose()
	End Sub

	Private Sub UpdateStage(ByVal sender As Object, ByVal e As Norreren.RightClickAction.RightClickActionEventArgs)
		' Casts the selection to a list view item collection, so it relies on the caller passing
		' that collection type; the dialog is then preset to "Stage".
		Dim Opportunities As ArrayList = GetSelectedComponents(CType(e.SelectedObjects, System.Windows.Forms.ListView.SelectedListViewItemCollection))
		Dim f As New UpdateFields
		f.Objects = Opportunities
		f.DefaultFieldName = "Stage"
		f.ShowDialog()
		f.Dispose()
	End Sub

	Private Sub UpdateStatus(ByVal sender As Object, ByVal e As Norreren.RightClickAction.RightClickActionEventArgs)
		' Same flow as UpdateStage, with the dialog preset to "Status".
		Dim Opportunities As ArrayList = GetSelectedComponents(CType(e.SelectedObjects, System.Windows.Forms.ListView.SelectedListViewItemCollection))
		Dim f As New UpdateFields
		f.Objects = Opportunities
		f.DefaultFieldName = "Status"
		f.ShowDialog()
		f.Dispose()
	End Sub

	Private Sub CreateFollowUp(ByVal sender As Object, ByVal e As Norreren.RightClickAction.RightClickActionEventArgs)
		Dim Opportunities As ArrayList = GetSelectedComponents(CType(e.SelectedObjects, System.Windows.Forms.ListView.SelectedListViewItemCollection))
		' Acts only when exactly one opportunity is selected; any other count leaves the method
		' without doing anything.
		If Opportunities.Count = 1 Then
			Dim ContactIDs As New ArrayList
			For Each p As Act.Framework.Contacts.Contact In CType(Opportunities(0), Act.Framework.Opportunities.Opportunity).GetContacts(Nothing)
				ContactIDs.Add(p.ID)
			Next
			' Contact IDs are gathered from the opportunity and reloaded into a ContactList, the
			' form ScheduleNewActivity takes.
			Dim Contacts As Act.Framework.Contacts.ContactList = Globals.ACTApp.Contacts.GetContactsByID(Nothing, CType(ContactIDs.ToArray(GetType(Guid)), Guid()))
			' Opens a new Call activity for those contacts with both start and end set to the
			' current moment.
			Globals.ACTUI.UIActivityManager.ScheduleNewActivity(Globals.ACTApp.Activities.GetActivityType(Act.Framework.Activities.StandardActivityType.Call), Now, Now, Contacts)
		End If
	End Sub

	''' <summary>
	''' Returns each selected item's Tag in selection order, skipping items whose Tag is Nothing; an
	''' empty selection gives an empty list.
	''' </summary>
	Protected Overridable Function GetSelectedComponents(ByVal SelectedObjects As System.Windows.Forms.ListView.SelectedListViewItemCollection) As ArrayList
		Dim Opportunities As New ArrayList
		For Each MyItem As ListViewItem In SelectedObjects
			If Not MyItem.Tag Is Nothing Then
				Opportunities.Add(MyItem.Tag)
			End If
		Next
		Return Opportunities
	End Function

	Private Sub DeleteOpportunity(ByVal sender As Object, ByVal e As Norreren.RightClickAction.RightClickActionEventArgs)
		If e.SelectedObjects.Count > 0 Then
			' One confirmation covers the whole selection; any answer other than Yes deletes
			' nothing.
			Dim result As MsgBoxResult = MsgBox("Warning: This will delete all selected opportunities.  Are you sure that you want to continue?", MsgBoxStyle.YesNo)
			If result = MsgBoxResult.Yes Then
				For Each MyItem As ListViewItem In e.SelectedObjects
					If Not MyItem.Tag Is Nothing Then
						' Each deletion has its own Try, so a failure is reported and the loop
						' moves on to the remaining opportunities.
						Try
							Globals.ACTApp.Opportunities.DeleteEntity(CType(MyItem.Tag, Act.Framework.Entities.Entity))
						Catch ex As Exception
							ErrorController.HandleError(ex, "Could not Delete Opportunity")
						End Try
					End If
				Next
			End If
		End If
	End Sub

	Private Sub GoToContact(ByVal sender As Object, ByVal e As Norreren.RightClickAction.RightClickActionEventArgs)
		If e.SelectedObjects.Count > 0 Then
			Dim ContactIDs As New ArrayList
			For Each MyItem As ListViewItem In e.SelectedObjects
				If Not MyItem.Tag Is Nothing Then
					' Contacts of every selected opportunity are collected; a contact linked to
					' several selected opportunities contributes its ID once per opportunity.
					For Each p As Act.Framework.Contacts.Contact In CType(MyItem.Tag, Act.Framework.Opportunities.Opportunity).GetContacts(Nothing)
						ContactIDs.Add(p.ID)
					Next
				End If
			Next
			' Opportunities with no linked contacts leave the list empty, and the view is then
			' left unchanged.
			If ContactIDs.Count = 0 Then Exit Sub
			Dim CL As Act.Framework.Contacts.ContactList = Globals.ACTApp.Contacts.GetContactsByID(Nothing, CType(ContactIDs.ToArray(GetType(Guid)), Guid()))
			Globals.ACTUI.ApplicationState.SetCurrentContactList(CL, Globals.ACTApp.Lookups.LookupContacts(CL))
			' The choice uses the count of collected IDs, not distinct contacts: two selected
			' opportunities sharing one contact give a count of 2 and open the list view.
			If ContactIDs.Count > 1 Then
				Globals.ACTUI.UIContactManager.ShowListView()
			Else
				Globals.ACTUI.UIContactManager.ShowDetailView()
			End If
		End If
	End Sub

	Public Overrides ReadOnly Property KPIs() As System.Collections.Generic.List(Of Norreren.KPI)
		Get
			' Several KPIs share one handler, which tells them apart by substrings of e.KPIName,
			' so renaming an entry changes what it computes.
			Dim K As New Generic.List(Of KPI)
			K.Add(New KPI("# of Opps", AddressOf KPINumOpportunities))
			K.Add(New KPI("# Open Opps", AddressOf KPINumOpportunities))
			K.Add(New KPI("# Won Opps", AddressOf KPINumOpportunities))
			K.Add(New KPI("# Lost Opps", AddressOf KPINumOpportunities))
			K.Add(New KPI("$ Open Opps", True, AddressOf KPIAmtOpportunities))
			K.Add(New KPI("$ Won Opps", True, AddressOf KPIAmtOpportunities))
			K.Add(New KPI("$ Lost Opps", True, AddressOf KPIAmtOpportunities))
			K.Add(New KPI("$ Weighted Open Opps", True, AddressOf KPIAmtOpportunities))
			K.Add(New KPI("$ Weighted Won Opps", True, AddressOf KPIAmtOpportunities))
			K.Add(New KPI("$ Weighted Lost Opps", True, AddressOf KPIAmtOpportunities))
			K.Add(New KPI("Average Sale", True, AddressOf KPIAvgSale))
			K.Add(New KPI("Winning Ratio", False, AddressOf KPIWinningRatio))
			Return K
		End Get
	End Property

#Region " KPI "

	''' <summary>
	''' Counts opportunities per manager, filtered by status according to the KPI name.
	''' </summary>
	Private Function KPINumOpportunities(ByVal sender As Object, ByVal e As Norreren.KPI.KPIEventHandlerEventArgs) As Norreren.KPI.KPIReturnSet
		Dim R As New Generic.Dictionary(Of String, Double)
		Dim U As New Generic.Dictionary(Of String, Act.Framework.Users.User)

        ' First pass seeds R with a zero for each distinct Manager value and maps resolved users
        ' by display name into U.
        For Each o As Opportunity In Components
			Dim User As String = o.Manager
			If Not R.ContainsKey(User) Then
                Try
                    ' R gets its zero entry before the user lookup, so a manager whose lookup
                    ' throws still appears in the result with 0 after the error is logged.
                    R.Add(User, 0)
                    U.Add(Globals.ACTApp.Users.GetUser(User).DisplayName, Globals.ACTApp.Users.GetUser(User))
                Catch ex As Exception
                    Logging.WriteToLog("Could not find user " + User, Logging.DiagnosticLevel.ErrorLog, Nothing)
                End Try
			End If
		Next

		Dim fnd As Boolean = False
		Dim fld As Boolean = False
		Dim opn As Boolean = False
		Dim All As Boolean = False
		' Checked in the order Won, Lost, Open; a name with none of them, such as "# of Opps",
		' counts every status.
		If e.KPIName.Contains("Won") Then
			fnd = True
		ElseIf e.KPIName.Contains("Lost") Then
			fld = True
		ElseIf e.KPIName.Contains("Open") Then
			opn = True
		Else
			All = True
		End If

		For Each o As Opportunities.Opportunity In Components
			If All OrElse _
				(fnd AndAlso o.Status = OpportunityStatus.Won) OrElse _
				(fld AndAlso o.Status = OpportunityStatus.Lost) OrElse _
				(opn AndAlso o.Status = OpportunityStatus.Open) Then

				Dim User As String = o.Manager
				' Counting happens only when the Manager value matches a user's display name in U;
				' other opportunities are skipped.
				If U.ContainsKey(User) Then
                    If R.ContainsKey(User) Then
                        R(User) = R(User) + 1
                    Else
                        R.Add(User, 1)
                    End If

				End If
			End If
		Next

		Return New Norreren.KPI.KPIReturnSet(R)
	End Function

	''' <summary>
	''' Computes, per user, won opportunities as a percentage of all that user's opportunities.
	''' </summary>
	Private Function KPIWinningRatio(ByVal sender As Object, ByVal e As Norreren.KPI.KPIEventHandlerEventArgs) As Norreren.KPI.KPIReturnSet
		Dim Won As New Generic.Dictionary(Of String, Double)
		Dim Lost As New Generic.Dictionary(Of String, Double)
		Dim R As New Generic.Dictionary(Of String, Double)
		Dim U As New Generic.Dictionary(Of String, Act.Framework.Users.User)
		' Seeds Won, Lost, R and U together under each resolved user's display name, so every key
		' in Won also exists in Lost.
		For Each MyEntity As Opportunities.Opportunity In Components
            Dim User As String = MyEntity.Manager
			If Not Won.ContainsKey(User) Then
				Dim u1 As Act.Framework.Users.User = Globals.ACTApp.Users.GetUser(User)
				If Not u1 Is Nothing AndAlso Not Won.ContainsKey(u1.DisplayName) Then
					Won.Add(u1.DisplayName, 0)
					Lost.Add(u1.DisplayName, 0)
					R.Add(u1.DisplayName, 0)
					U.Add(u1.DisplayName, u1)
				End If
			End If
		Next

        ' Second pass counts only opportunities whose Manager value matches a seeded display name.
        For Each MyEntity As Opportunities.Opportunity In Components
            Dim User As String = MyEntity.Manager
            If U.ContainsKey(User) Then
                Select Case MyEntity.Status
                    Case OpportunityStatus.Won
                        If Not Won.ContainsKey(User) Then
                            Won.Add(User, 1)
                        Else
                            Won(User) = Won(User) + 1
                        End If
                    ' Every status other than Won, open ones included, counts toward Lost, so the
                    ' ratio is over all opportunities, not just closed ones.
                    Case Else
                        If Not Lost.ContainsKey(User) Then
                            Lost.Add(User, 1)
                        Else
                            Lost(User) = Lost(User) + 1
                        End If
                End Select
            End If
        Next

        For Each s As String In Won.Keys
            ' Example: 3 won, 1 lost and 2 open give 3 / (3 + 3) * 100 = 50; a seeded user with no
            ' counted opportunities gives 0 / 0, which is NaN in Double arithmetic.
            R(s) = Won(s) / (Won(s) + Lost(s)) * 100
        Next

		Return New Norreren.KPI.KPIReturnSet(R)
	End Function

	''' <summary>
	''' Sums product totals, or weighted totals, per manager, filtered by status according to the
	''' KPI name.
	''' </summary>
	Private Function KPIAmtOpportunities(ByVal sender As Object, ByVal e As Norreren.KPI.KPIEventHandlerEventArgs) As Norreren.KPI.KPIReturnSet
		Dim R As New Generic.Dictionary(Of String, Double)
		Dim U As New Generic.Dictionary(Of String, Act.Framework.Users.User)

		For Each o As Opportunity In Components
			Dim User As String = o.Manager
			' R is seeded by Manager value and U by display name, and only when the user lookup
			' returns a user.
			If Not R.ContainsKey(User) Then
				Dim u1 As Act.Framework.Users.User = Globals.ACTApp.Users.GetUser(User)
                If Not u1 Is Nothing AndAlso Not o Is Nothing Then
                    R.Add(User, 0)
                    U.Add(u1.DisplayName, u1)
                End If
			End If
		Next

		Dim fnd As Boolean = False
		Dim fld As Boolean = False
		Dim opn As Boolean = False
		Dim All As Boolean = False
        Dim Wtd As Boolean

		' Every dollar KPI in the list names Won, Lost or Open, so each one filters by a single
		' status; "$ Weighted Open Opps" selects open opportunities.
		If e.KPIName.Contains("Won") Then
			fnd = True
		ElseIf e.KPIName.Contains("Lost") Then
			fld = True
		ElseIf e.KPIName.Contains("Open") Then
			opn = True
		Else
			All = True
		End If
        ' "Weighted" is checked independently of status, so it combines with any of the three
        ' filters.
        If e.KPIName.Contains("Weighted") Then
            Wtd = True
        Else
            Wtd = False
        End If

		For Each o As Opportunities.Opportunity In Components
			If All OrElse _
				(fnd AndAlso o.Status = OpportunityStatus.Won) OrElse _
				(fld AndAlso o.Status = OpportunityStatus.Lost) OrElse _
				(opn AndAlso o.Status = OpportunityStatus.Open) Then

                Dim User As String = o.Manager
                ' Example: two won opportunities for one manager with product totals 100 and 250
                ' give "$ Won Opps" a value of 350 for that manager.
                Dim d As Decimal = o.ProductTotal

                If U.ContainsKey(User) Then
                    If Not R.ContainsKey(User) Then
                        If Wtd Then
                            R.Add(User, CDbl(o.WeightedTotal))
                        Else
                            R.Add(User, CDbl(d))
                        End If
                    Else
                        If Wtd Then
                            R(User) = R(User) + CDbl(o.WeightedTotal)
                        Else
                            R(User) = R(User) + CDbl(d)
                        End If
                    End If
                End If
            End If
        Next

		Return New Norreren.KPI.KPIReturnSet(R)
	End Function

	''' <summary>
	''' Averages the product totals of won opportunities per manager.
	''' </summary>
	Private Function KPIAvgSale(ByVal sender As Object, ByVal e As Norreren.KPI.KPIEventHandlerEventArgs) As Norreren.KPI.KPIReturnSet
		Dim R As New Generic.Dictionary(Of String, Double)
		Dim Opportunities As New Generic.Dictionary(Of String, ArrayList)
		Dim U As New Generic.Dictionary(Of String, Act.Framework.Users.User)

        ' Every distinct Manager value gets a zero in R, resolved or not, while Opportunities and
        ' U are keyed by display name only for resolved users.
        For Each o As Opportunity In Components
            Dim User As String = o.Manager
			If Not R.ContainsKey(User) Then
				Dim user1 As Act.Framework.Users.User = Globals.ACTApp.Users.GetUser(User)
				R.Add(User, 0)
				If Not user1 Is Nothing Then
					Opportunities.Add(user1.DisplayName, New ArrayList)
					U.Add(user1.DisplayName, user1)
				End If
			End If
		Next

        ' Only Won opportunities whose Manager value matches a display name in U are grouped for
        ' the average.
        For Each o As Opportunity In Components
            If o.Status = OpportunityStatus.Won Then
                Dim User As String = o.Manager
                If U.ContainsKey(User) Then
                    If Not Opportunities.ContainsKey(User) Then
                        Dim L As New ArrayList
                        L.Add(o)
                        Opportunities.Add(User, L)
                    Else
                        Opportunities(User).Add(o)
                    End If
                End If
            End If
        Next

		For Each UserName As String In Opportunities.Keys
			If Not R.ContainsKey(UserName) Then
				R.Add(UserName, 0)
			End If
			' Example: won totals of 100 and 300 give (100 + 300) / 2 = 200; a user with no won
			' opportunities keeps 0 instead of dividing by zero.
			If Opportunities(UserName).Count > 0 Then
				R(UserName) = GetOpportunitiesTotal(Opportunities(UserName)) / Opportunities(UserName).Count
			Else
				R(UserName) = 0
			End If
		Next

		Return New Norreren.KPI.KPIReturnSet(R)
	End Function

	''' <summary>
	''' Adds up ProductTotal of each element, each of which must be an Opportunity; an empty
	''' collection gives 0.
	''' </summary>
	Public Shared Function GetOpportunitiesTotal(ByVal Components As System.Collections.ICollection) As Double
		Dim Total As Double = 0
        For Each o As Opportunity In Components
            Total += CDbl(o.ProductTotal)
        Next

		Return Total
	End Function

#End Region
	Public Overrides ReadOnly Property IsDepricated() As Boolean
		Get
			' Always True, marking this component as deprecated to the framework.
			Return True
		End Get
	End Property

#End Region

End Class
