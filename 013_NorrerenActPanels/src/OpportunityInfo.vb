' Exposes Act framework opportunities as a configurable list component. It supplies column and
' graph field choices, a settings form, filtering by process, stages, record managers, status and
' a date range, right-click bulk actions, and per-user KPIs. The ShowOpen, ShowWon and ShowLost
' flags, together with Process and Stages, are the shared state. They are saved and restored by
' InnerSerialize and InnerDeserialize, turned into query criteria by FilterCriteria, and also
' decide which KPIs are offered. Components runs the query built from FilterCriteria, and the KPI
' handlers and right-click actions work from its result or from the list items that
' GetSelectedComponents unwraps.
Imports Act.Framework
Imports Act.Framework.Opportunities
Imports Act.Shared.Collections
Imports Act.Framework.Entities
Imports Act.Framework.Users
Imports Act.Framework.MutableEntities
Imports Act.Framework.Activities
Imports Act.Framework.Contacts
Imports Act.Framework.ComponentModel

Public Class OpportunityInfo
    Inherits ACTEntityComponent
    ''' <summary>
    ''' Name of the opportunity process to filter on. Nothing or empty means no process criterion is
    ''' added and no Process element is saved.
    ''' </summary>
    Private _Process As String
    ''' <summary>
    ''' Backing array for Stages. It may be Nothing, and the Stages getter hides that by returning
    ''' an empty array.
    ''' </summary>
    Private _Stages As String()
    ''' <summary>
    ''' Each true status flag adds that status to the filter and enables the matching KPIs. With all
    ''' three false, the filter still falls back to Open.
    ''' </summary>
    Private _ShowOpen As Boolean
    Private _ShowWon As Boolean
    Private _ShowLost As Boolean


    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Opportunity"
        End Get
    End Property
    Public Overrides ReadOnly Property Description() As String
        Get
            Return "This item is no longer officially supported." & vbNewLine & "Selecting Opportunity allows users to view filtered opportunities."
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayGroup() As String
        Get
            Return "Legacy"
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentType() As Globals.ComponentTypes
        Get
            Return Globals.ComponentTypes.Opportunity
        End Get
    End Property
    ''' <summary>
    ''' Offered only when the version check passes and an Act application object is loaded, because
    ''' FilterCriteria and Components dereference Globals.ACTApp without checking it.
    ''' </summary>
    Public Overrides ReadOnly Property IsAllowed() As Boolean
        Get
            Return Globals.IsVersionAllowed AndAlso Globals.ACTApp IsNot Nothing
        End Get
    End Property

    ''' <summary>
    ''' Builds a new preferences form on every read and binds it to this instance through
    ''' SetComponent. Each caller gets its own form instance.
    ''' </summary>
    Public Overrides ReadOnly Property PropertiesForm() As System.Windows.Forms.Form
        Get
            Dim _form As New OpportunityListPreferences
            _form.SetComponent(Me)
            Return _form
        End Get
    End Property

    ''' <summary>
    ''' The record manager field is resolved by its internal name "Manager", unlike the display-name
    ''' lookups used for most of the columns below.
    ''' </summary>
    Public Overrides ReadOnly Property fdRecordManager() As IField
        Get
            Return ACTComponentController.GetField(Globals.ComponentTypes.Opportunity, ACTComponentController.FieldNameType.Name, "Manager")
        End Get
    End Property

#Region " Grid Columns "
    ''' <summary>
    ''' Offers every opportunity, contact, company and activity field as a possible column. The
    ''' margin fields are added only when either of the two named custom options is on. A new list
    ''' is built on each read.
    ''' </summary>
    Public Overrides ReadOnly Property Fields() As System.Collections.ICollection
        Get
            Dim fieldList As New ArrayList
            fieldList.AddRange(ACTComponentController.GetOpportunityFields)
            fieldList.AddRange(ACTComponentController.GetContactFields)        'Because getting contacts is probably needed
            fieldList.AddRange(ACTComponentController.GetCompanyFields)
            fieldList.AddRange(ACTComponentController.GetActivityFields)
            If Globals.CheckCustomOption("Icon") OrElse Globals.CheckCustomOption("Norreren") Then
                fieldList.AddRange(ACTComponentController.GetBraraLorMarginFields)
            End If
            Return fieldList
        End Get
    End Property

    ''' <summary>
    ''' Seven starting columns, each built with 100 as its second argument. All but the category
    ''' column come from the opportunity entity, and the lookups mix internal names
    ''' (EstimatedCloseDate, TBL_CONTACT.CATEGORY) with display names.
    ''' </summary>
    Public Overrides ReadOnly Property DefaultFields() As System.Collections.ICollection
        Get
            Return New ArrayList( _
                {New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Opportunity, ACTComponentController.FieldNameType.Name, "EstimatedCloseDate"), 100), _
                   New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Opportunity, ACTComponentController.FieldNameType.DisplayName, "Company"), 100), _
                   New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Opportunity, ACTComponentController.FieldNameType.DisplayName, "Contact"), 100), _
                   New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Opportunity, ACTComponentController.FieldNameType.DisplayName, "Stage"), 100), _
                   New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Opportunity, ACTComponentController.FieldNameType.DisplayName, "Total"), 100), _
                   New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Contact, ACTComponentController.FieldNameType.Name, "TBL_CONTACT.CATEGORY"), 100), _
                   New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Opportunity, ACTComponentController.FieldNameType.DisplayName, "Record Manager"), 100)})
        End Get
    End Property
    ''' <summary>
    ''' Eight opportunity fields offered for graphing, followed by the contact query component's own
    ''' short list. That list is taken from a ContactQueryInfo instance created just for this call.
    ''' </summary>
    Public Overrides ReadOnly Property GraphShortFieldList() As System.Collections.ICollection
        Get
            Dim flist As New ArrayList
            flist.AddRange(New Object() _
             {ACTComponentController.GetField(Globals.ComponentTypes.Opportunity, ACTComponentController.FieldNameType.DisplayName, "Actual Close Date"), _
              ACTComponentController.GetField(Globals.ComponentTypes.Opportunity, ACTComponentController.FieldNameType.DisplayName, "Competitor"), _
              ACTComponentController.GetField(Globals.ComponentTypes.Opportunity, ACTComponentController.FieldNameType.DisplayName, "Create Date"), _
              ACTComponentController.GetField(Globals.ComponentTypes.Opportunity, ACTComponentController.FieldNameType.DisplayName, "Estimated Close Date"), _
              ACTComponentController.GetField(Globals.ComponentTypes.Opportunity, ACTComponentController.FieldNameType.DisplayName, "Record Manager"), _
              ACTComponentController.GetField(Globals.ComponentTypes.Opportunity, ACTComponentController.FieldNameType.DisplayName, "Process"), _
              ACTComponentController.GetField(Globals.ComponentTypes.Opportunity, ACTComponentController.FieldNameType.DisplayName, "Stage"), _
              ACTComponentController.GetField(Globals.ComponentTypes.Opportunity, ACTComponentController.FieldNameType.DisplayName, "Status")})
            flist.AddRange(New ContactQueryInfo().GraphShortFieldList)
            Return flist
        End Get
    End Property

    ''' <summary>
    ''' By default, graphs use the record manager as the category and plot Total as the value, which
    ''' gives the same per-manager shape as the KPIs.
    ''' </summary>
    Public Overrides ReadOnly Property DefaultGraphCategoryField As IField
        Get
            Return ACTComponentController.GetField(Globals.ComponentTypes.Opportunity, ACTComponentController.FieldNameType.DisplayName, "Record Manager")
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultGraphGroupField As IField
        Get
            Return MyBase.DefaultGraphGroupField
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultGraphValueField As IField
        Get
            Return ACTComponentController.GetField(Globals.ComponentTypes.Opportunity, ACTComponentController.FieldNameType.DisplayName, "Total")
        End Get
    End Property


#End Region

#Region " Serialization "
    ''' <summary>
    ''' Writes one Opportunity element after the base data. The Boolean flags go through implicit
    ''' string conversion, giving True or False, which CBool reads back in InnerDeserialize.
    ''' Example: Process "Sales" with stages A and B produces Opportunity, then Process Name=Sales,
    ''' then Stages, then Stage Name=A and Stage Name=B.
    ''' </summary>
    Protected Overrides Sub InnerSerialize(ByRef xw As System.Xml.XmlWriter)
        MyBase.InnerSerialize(xw)

        xw.WriteStartElement("Opportunity")
        xw.WriteAttributeString("ShowOpen", ShowOpen)
        xw.WriteAttributeString("ShowWon", ShowWon)
        xw.WriteAttributeString("ShowLost", ShowLost)
        ' In Visual Basic a Nothing Process compares equal to "", so an unset process and an empty
        ' one both omit the Process element. Stages are saved only under a process.
        If Process <> "" Then
            xw.WriteStartElement("Process")
            xw.WriteAttributeString("Name", Process)
            ' Stages is never Nothing here because its getter substitutes an empty array, so
            ' Length is safe to read.
            If Stages.Length > 0 Then
                xw.WriteStartElement("Stages")
                For Each s As String In Stages
                    xw.WriteStartElement("Stage")
                    xw.WriteAttributeString("Name", s)
                    xw.WriteEndElement()
                Next
                xw.WriteEndElement()
            End If
            xw.WriteEndElement()
        End If
        xw.WriteEndElement()

    End Sub

    ''' <summary>
    ''' Reads forward from the reader's position, handles Opportunity and Process elements by name,
    ''' and ignores everything else until the end of Opportunity. The exit test also accepts an
    ''' empty Opportunity element. When no Process was written, the writer closes Opportunity as a
    ''' self-closing tag, which produces no EndElement node.
    ''' </summary>
    Protected Overrides Sub InnerDeserialize(ByVal reader As System.Xml.XmlReader)
        MyBase.InnerDeserialize(reader)
        Do
            reader.Read()
            If reader.NodeType = Xml.XmlNodeType.Element Then
                Select Case reader.LocalName
                    Case "Opportunity"
                        ShowOpen = CBool(reader("ShowOpen"))
                        ShowWon = CBool(reader("ShowWon"))
                        ShowLost = CBool(reader("ShowLost"))
                    ' Stage names are gathered until the Process end tag. A self-closing Process,
                    ' written when there were no stages, is skipped so the inner loop does not run
                    ' past it. In that case Stages ends up as an empty array rather than Nothing.
                    Case "Process"
                        Process = reader("Name")
                        Dim stageList As New ArrayList
                        If Not reader.IsEmptyElement Then
                            Do
                                reader.Read()
                                Select Case reader.LocalName
                                    Case "Stage"
                                        stageList.Add(reader("Name"))
                                End Select
                            Loop Until reader.NodeType = Xml.XmlNodeType.EndElement AndAlso reader.LocalName = "Process"
                        End If
                        Stages = stageList.ToArray(GetType(String))
                End Select
            End If
        Loop Until reader.LocalName = "Opportunity" AndAlso (reader.NodeType = Xml.XmlNodeType.EndElement OrElse reader.IsEmptyElement)

    End Sub

    Protected Overrides ReadOnly Property DefaultDateFrom() As String
        Get
            Return "Today"
        End Get
    End Property

    ''' <summary>
    ''' When no date field has been chosen, dates are filtered on EstimatedCloseDate, the same field
    ''' that DefaultFields shows first.
    ''' </summary>
    Public Overrides ReadOnly Property DateField() As ACTField
        Get
            If _DateField Is Nothing Then
                Return ACTComponentController.GetField(Globals.ComponentTypes.Opportunity, ACTComponentController.FieldNameType.Name, "EstimatedCloseDate")
            End If
            Return _DateField
        End Get
    End Property

#End Region


    Public Property Process() As String
        Get
            Return _Process
        End Get
        Set(ByVal value As String)
            _Process = value
        End Set
    End Property

    Public Property ShowOpen() As Boolean
        Get
            Return _ShowOpen
        End Get
        Set(ByVal value As Boolean)
            _ShowOpen = value
        End Set
    End Property

    Public Property ShowWon() As Boolean
        Get
            Return _ShowWon
        End Get
        Set(ByVal value As Boolean)
            _ShowWon = value
        End Set
    End Property

    Public Property ShowLost() As Boolean
        Get
            Return _ShowLost
        End Get
        Set(ByVal value As Boolean)
            _ShowLost = value
        End Set
    End Property
    ''' <summary>
    ''' Never returns Nothing: an unset array reads as empty, so InnerSerialize and FilterCriteria
    ''' can test Length directly.
    ''' </summary>
    Public Property Stages As String()
        Get
            If _Stages Is Nothing Then
                Return New String() {}
            End If
            Return _Stages
        End Get
        Set(ByVal value As String())
            _Stages = value
        End Set
    End Property


#Region " Filter Criteria "

    ''' <summary>
    ''' Rebuilds the criteria list from the current settings on each read and discards any earlier
    ''' _FilterCriteria. Process, stage and record-manager criteria are added only when they are
    ''' set, while the status and date criteria are always present. Example: with ShowWon and
    ''' ShowLost true, no process and two user names, the result is a record-manager In criterion, a
    ''' status In criterion for Won and Lost, and the date criterion.
    ''' </summary>
    Public Overrides ReadOnly Property FilterCriteria() As Act.Framework.IFilterCriteria()
        Get
            _FilterCriteria = New ArrayList
            'Status
            Dim alStatus As New ArrayList
            If ShowOpen Then alStatus.Add(OpportunityStatus.Open)
            If ShowWon Then alStatus.Add(OpportunityStatus.Won)
            If ShowLost Then alStatus.Add(OpportunityStatus.Lost)
            ' With no status ticked, the query still restricts to Open instead of dropping the
            ' status criterion.
            If alStatus.Count = 0 Then alStatus.Add(OpportunityStatus.Open)

            Dim fdProcess As DBFieldDescriptor = Globals.ACTApp.Opportunities.GetProcessFieldDescriptor
            Dim fdStatus As DBFieldDescriptor = Globals.ACTApp.Opportunities.GetStatusFieldDescriptor
            Dim fdDate As DBFieldDescriptor = DateField.FieldDescriptor
            Dim fdStage As DBFieldDescriptor = Globals.ACTApp.Opportunities.GetStageFieldDescriptor(False)
            Dim fdRecordManager As DBFieldDescriptor = Globals.ACTApp.Opportunities.GetRecordManagerFieldDescriptor

            If Not String.IsNullOrEmpty(Process) Then _FilterCriteria.Add(New ComparisonFilterCriteria(fdProcess, ComparisonFilterCriteria.Operation.Equals, Process))
            ' Length is converted to Boolean here, so any non-zero count adds the criterion.
            If Stages.Length Then _FilterCriteria.Add(New InFilterCriteria(fdStage, Stages))
            If UserNames.Length Then _FilterCriteria.Add(New InFilterCriteria(fdRecordManager, UserNames))
            _FilterCriteria.Add(New InFilterCriteria(fdStatus, alStatus.ToArray(GetType(Integer))))
            ' DateFrom and DateTo come from the base class and are converted with CDate at this
            ' point, so their values must be convertible to dates when the criteria are built.
            _FilterCriteria.Add(New DateFilterCriteria(fdDate, CDate(DateFrom), CDate(DateTo)))
            Return _FilterCriteria.ToArray(GetType(Act.Framework.IFilterCriteria))
        End Get
    End Property
#End Region

#Region " Components "

    ''' <summary>
    ''' Returns the base collection when one is already set. Otherwise it queries opportunities
    ''' using FilterCriteria, wrapped by the retrieve-begin and retrieve-complete notifications.
    ''' Without a Group, all opportunities matching the criteria are fetched; with one, only those
    ''' tied to the group's contacts. The result is not stored, so every read with an empty base
    ''' collection runs the query again.
    ''' </summary>
    Public Overrides Property Components() As System.Collections.ICollection
        Get
            If MyBase.Components IsNot Nothing Then Return MyBase.Components
            onRetrieveDataBegin(Me, New EventArgs)
            Dim ol As OpportunityList = Nothing
            If Group Is Nothing Then
                Try
                    ol = Globals.ACTApp.Opportunities.GetOpportunities(Nothing, FilterCriteria)
                Catch exOpp As InvalidOperationException
                    ' A collection-modified error is retried by re-entering this getter. The
                    ' complete notification is raised first, so begin and complete stay paired
                    ' across the retry. Other InvalidOperationException messages fall through, and
                    ' the getter returns Nothing.
                    If exOpp.Message.Contains("Collection was modified") Then
                        onRetrieveDataComplete(Me, New EventArgs)
                        Return Me.Components
                    End If

                Catch ex As Data.SqlClient.SqlException
                    ' SQL errors are reported through the timeout handler and the getter returns
                    ' Nothing. The KPI handlers replace Nothing with an empty list.
                    Globals.ShowTimeoutError(ex, "OpportunityInfo - No Group")
                End Try
            Else
                Try
                    ol = Globals.ACTApp.Opportunities.GetOpportunitiesByGroupContacts(Group, Nothing, FilterCriteria)
                Catch ex As Data.SqlClient.SqlException
                    Globals.ShowTimeoutError(ex, "OpportunityInfo - Group")
                End Try
            End If
            onRetrieveDataComplete(Me, New EventArgs)
            Return ol
        End Get
        Set(ByVal value As System.Collections.ICollection)
            MyBase.Components = value
        End Set
    End Property

    ''' <summary>
    ''' Opens the opportunity only when the Act UI object is present.
    ''' </summary>
    Public Overrides Sub DoubleClickAction(ByVal Opportunity As Object)
        If Globals.ACTUI IsNot Nothing Then
            Globals.ACTUI.UIOpportunityManager.ShowOpportunity(Opportunity)
        End If
    End Sub

    ''' <summary>
    ''' Five actions are always offered. The two that need the Act UI are added only when it is
    ''' present, and Create Follow Up only when exactly one sample item is passed, which matches the
    ''' single-opportunity check in CreateFollowUp.
    ''' </summary>
    Public Overrides ReadOnly Property RightClickActions(ByVal SampleData As System.Collections.ICollection) As System.Collections.Generic.List(Of RightClickAction)
        Get
            Dim rca As New List(Of RightClickAction)
            rca.Add(New RightClickAction("Update Record Manager", AddressOf UpdateRecordManager))
            rca.Add(New RightClickAction("Update Stage", AddressOf UpdateStage))
            rca.Add(New RightClickAction("Update Status", AddressOf UpdateStatus))
            rca.Add(New RightClickAction("Delete Opportunity", AddressOf DeleteOpportunity))
            rca.Add(New RightClickAction("Update Fields", AddressOf UpdateFields))
            If Globals.ACTUI IsNot Nothing Then
                If SampleData.Count = 1 Then
                    rca.Add(New RightClickAction("Create Follow Up", AddressOf CreateFollowUp))
                End If
                rca.Add(New RightClickAction("Go To Contact", AddressOf GoToContact))
            End If
            Return rca
        End Get
    End Property
    ''' <summary>
    ''' Each Update action opens the same UpdateFields dialog over the selected opportunities,
    ''' differing only in the preselected field. The dialog is modal, so it can be disposed as soon
    ''' as ShowDialog returns.
    ''' </summary>
    Private Sub UpdateFields(ByVal sender As Object, ByVal e As RightClickAction.RightClickActionEventArgs)
        Dim objects As ArrayList = GetSelectedComponents(e.SelectedObjects)
        Dim frm As New UpdateFields With {.Objects = objects, .DefaultFieldName = "EstimatedCloseDate"}
        frm.ShowDialog()
        frm.Dispose()
    End Sub
    Private Sub UpdateRecordManager(ByVal sender As Object, ByVal e As RightClickAction.RightClickActionEventArgs)

        Dim objects As ArrayList = GetSelectedComponents(e.SelectedObjects)
        Dim frm As New UpdateFields With {.Objects = objects, .DefaultFieldName = "Manager"}
        frm.ShowDialog()
        frm.Dispose()

    End Sub

    Private Sub UpdateStage(ByVal sender As Object, ByVal e As RightClickAction.RightClickActionEventArgs)
        Dim objects As ArrayList = GetSelectedComponents(e.SelectedObjects)
        Dim frm As New UpdateFields With {.Objects = objects, .DefaultFieldName = "Stage"}
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    Private Sub UpdateStatus(ByVal sender As Object, ByVal e As RightClickAction.RightClickActionEventArgs)
        Dim objects As ArrayList = GetSelectedComponents(e.SelectedObjects)
        Dim frm As New UpdateFields With {.Objects = objects, .DefaultFieldName = "Status"}
        frm.ShowDialog()
        frm.Dispose()

    End Sub
    ''' <summary>
    ''' Schedules a Call activity that starts and ends now, for all contacts linked to the one
    ''' selected opportunity. The contacts are fetched again by ID to get the ContactList type the
    ''' scheduler takes.
    ''' </summary>
    Private Sub CreateFollowUp(ByVal sender As Object, ByVal e As RightClickAction.RightClickActionEventArgs)
        Dim objects As ArrayList = GetSelectedComponents(e.SelectedObjects)
        If objects.Count <> 1 Then Return 'Only allow for one opportunity at a time.

        Dim alContactIDs As ArrayList
        Dim cc As ContactList

        alContactIDs = New ArrayList
        For Each cnt As Contact In CType(objects(0), Opportunity).GetContacts(Nothing)
            alContactIDs.Add(cnt.ID)
        Next
        cc = Globals.ACTApp.Contacts.GetContactsByID(Nothing, alContactIDs.ToArray(GetType(Guid)))
        Globals.ACTUI.UIActivityManager.ScheduleNewActivity(Globals.ACTApp.Activities.GetActivityType(StandardActivityType.Call), Now, Now, cc)

    End Sub

    ''' <summary>
    ''' Asks for confirmation only when something is selected. It then deletes each opportunity
    ''' separately, so a failure on one is reported and the remaining ones are still attempted.
    ''' </summary>
    Private Sub DeleteOpportunity(ByVal sender As Object, ByVal e As RightClickAction.RightClickActionEventArgs)
        If GetSelectedComponents(e.SelectedObjects).Count > 0 AndAlso MsgBox("Warning: This will delete all selected opportunities.  Are you sure that you want to continue?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            For Each oppty As Opportunity In GetSelectedComponents(e.SelectedObjects)
                If oppty IsNot Nothing Then
                    Try
                        Globals.ACTApp.Opportunities.DeleteEntity(oppty)
                    Catch ex As Exception
                        ErrorController.HandleError(ex, "Could not Delete Opportunity")
                    End Try
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Collects the contact IDs of every selected opportunity and makes them the UI's current
    ''' contact list. The view is chosen by the number of IDs gathered, not by distinct contacts.
    ''' For example, two opportunities sharing one contact give a count of 2 and open the list view,
    ''' while a single ID, or none, opens the detail view.
    ''' </summary>
    Private Sub GoToContact(ByVal sender As Object, ByVal e As RightClickAction.RightClickActionEventArgs)
        Dim cc As ContactList
        Dim alContactIDs As ArrayList

        If GetSelectedComponents(e.SelectedObjects).Count > 0 Then
            alContactIDs = New ArrayList
            For Each oppty As Opportunity In GetSelectedComponents(e.SelectedObjects)
                If oppty IsNot Nothing Then
                    For Each cnt As Contact In oppty.GetContacts(Nothing)
                        alContactIDs.Add(cnt.ID)
                    Next
                End If
            Next
            cc = Globals.ACTApp.Contacts.GetContactsByID(Nothing, alContactIDs.ToArray(GetType(Guid)))
            Globals.ACTUI.ApplicationState.SetCurrentContactList(cc, Globals.ACTApp.Lookups.LookupContacts(cc))
            If alContactIDs.Count > 1 Then
                Globals.ACTUI.UIContactManager.ShowListView()
            Else
                Globals.ACTUI.UIContactManager.ShowDetailView()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Selected objects are expected to be ListViewItems whose Tag holds the opportunity. Untagged
    ''' items are skipped, so the result can be shorter than the selection. Any element that is not
    ''' a ListViewItem makes the For Each cast fail.
    ''' </summary>
    Protected Overridable Function GetSelectedComponents(ByVal SelectedObjects As ICollection) As ArrayList
        Dim alObjects As New ArrayList
        For Each lvi As ListViewItem In SelectedObjects
            If lvi.Tag IsNot Nothing Then
                alObjects.Add(lvi.Tag)
            End If
        Next
        Return alObjects
    End Function

#End Region

#Region " KPIs "

    ''' <summary>
    ''' KPI names also act as instructions: the shared handlers look for Won, Lost, Open and
    ''' Weighted in the name, so renaming a KPI changes what it computes. "# of Opps" contains none
    ''' of the status words and counts every opportunity. Winning Ratio needs both won and lost to
    ''' be shown.
    ''' </summary>
    Public Overrides ReadOnly Property KPIs() As System.Collections.Generic.List(Of KPI)
        Get
            Dim alk As New List(Of KPI)
            alk.Add(New KPI("# of Opps", AddressOf KPINumOpportunities))
            If ShowOpen Then alk.Add(New KPI("# Open Opps", AddressOf KPINumOpportunities))
            If ShowWon Then alk.Add(New KPI("# Won Opps", AddressOf KPINumOpportunities))
            If ShowLost Then alk.Add(New KPI("# Lost Opps", AddressOf KPINumOpportunities))
            If ShowOpen Then alk.Add(New KPI("$ Open Opps", True, AddressOf KPIAmtOpportunities))
            If ShowWon Then alk.Add(New KPI("$ Won Opps", True, AddressOf KPIAmtOpportunities))
            If ShowLost Then alk.Add(New KPI("$ Lost Opps", True, AddressOf KPIAmtOpportunities))
            If ShowOpen Then alk.Add(New KPI("$ Weighted Open Opps", True, AddressOf KPIAmtOpportunities))
            If ShowWon Then alk.Add(New KPI("$ Weighted Won Opps", True, AddressOf KPIAmtOpportunities))
            If ShowLost Then alk.Add(New KPI("$ Weighted Lost Opps", True, AddressOf KPIAmtOpportunities))
            If ShowWon Then alk.Add(New KPI("Average Sale", True, AddressOf KPIAvgSale))
            If ShowWon AndAlso ShowLost Then alk.Add(New KPI("Winning Ratio", False, AddressOf KPIWinningRatio))
            Return alk
        End Get
    End Property

    ''' <summary>
    ''' Counts opportunities per record manager, keyed by user display name. Every user starts at 0,
    ''' so users with no matches still appear, and opportunities whose Manager is not a user display
    ''' name are ignored. Two users with the same display name would make Dictionary.Add throw.
    ''' </summary>
    Private Function KPINumOpportunities(ByVal sender As Object, ByVal e As KPI.KPIEventHandlerEventArgs) As KPI.KPIReturnSet
        Dim alUsers As New Dictionary(Of String, User)
        Dim alKPI As New Dictionary(Of String, Double)
        For Each usr As User In Users
            alKPI.Add(usr.DisplayName, 0)
            alUsers.Add(usr.DisplayName, usr)
        Next
        Dim bWon, bLost, bOpen, bBoth As Boolean
        ' The checks run in the order Won, Lost, Open, so a name is classified by the first word
        ' found. "# Won Opps" counts only Won, and "# of Opps" falls to the Else branch and counts
        ' all.
        If e.KPIName.Contains("Won") Then
            bWon = True
        ElseIf e.KPIName.Contains("Lost") Then
            bLost = True
        ElseIf e.KPIName.Contains("Open") Then
            bOpen = True
        Else
            bBoth = True
        End If

        ' Reading Components may run the query. If() substitutes an empty list when it returns
        ' Nothing, for example after an SQL error.
        For Each oppty As Opportunity In If(Components, New ArrayList)
            If bBoth OrElse (bWon AndAlso oppty.Status = OpportunityStatus.Won) OrElse (bLost AndAlso oppty.Status = OpportunityStatus.Lost) OrElse (bOpen AndAlso oppty.Status = OpportunityStatus.Open) Then
                If alUsers.ContainsKey(oppty.Manager) Then
                    If Not alKPI.ContainsKey(oppty.Manager) Then
                        alKPI.Add(oppty.Manager, 1)
                    Else
                        alKPI(oppty.Manager) += 1
                    End If
                End If
            End If

        Next
        Return New KPI.KPIReturnSet(alKPI)
    End Function

    ''' <summary>
    ''' Percentage of won opportunities per record manager, rounded to two decimal places. Every
    ''' status other than Won, including Open, goes into the lost tally. Example: 3 won and 1 other
    ''' gives 3 / 4 * 100 = 75.00. A user with no opportunities gets 0 instead of a division by
    ''' zero.
    ''' </summary>
    Private Function KPIWinningRatio(ByVal sender As Object, ByVal e As KPI.KPIEventHandlerEventArgs) As KPI.KPIReturnSet
        Dim alWon As New Dictionary(Of String, Double)
        Dim alLost As New Dictionary(Of String, Double)
        Dim alRatio As New Dictionary(Of String, Double)
        Dim alUsers As New Dictionary(Of String, User)
        For Each usr As User In Users
            alWon.Add(usr.DisplayName, 0)
            alLost.Add(usr.DisplayName, 0)
            alRatio.Add(usr.DisplayName, 0)
            alUsers.Add(usr.DisplayName, usr)
        Next
        For Each opp As Opportunity In If(Components, New ArrayList)
            Dim sUser As String = opp.Manager
            If alUsers.ContainsKey(sUser) Then
                If opp.Status = OpportunityStatus.Won Then
                    If Not alWon.ContainsKey(sUser) Then
                        alWon.Add(sUser, 1)
                    Else
                        alWon(sUser) += 1
                    End If
                Else
                    If Not alLost.ContainsKey(sUser) Then
                        alLost.Add(sUser, 1)
                    Else
                        alLost(sUser) += 1
                    End If
                End If
            End If

        Next
        For Each key As String In alWon.Keys
            ' alLost(key) exists for every key in alWon, because both dictionaries are seeded from
            ' the same users and only ever receive keys already present in alUsers.
            Dim d As Decimal = CDec(alWon(key) + alLost(key))
            If d <> 0 Then
                alRatio(key) = Math.Round(alWon(key) / CDbl(d) * 100, 2)
            Else
                alRatio(key) = 0
            End If
        Next

        Return New KPI.KPIReturnSet(alRatio)
    End Function

    ''' <summary>
    ''' Sums ProductTotal per record manager over opportunities of the status named in the KPI,
    ''' using WeightedTotal instead when the name contains Weighted. Example: "$ Weighted Lost Opps"
    ''' sets bLost and bWeighted, so each lost opportunity adds its WeightedTotal to its manager's
    ''' sum.
    ''' </summary>
    Private Function KPIAmtOpportunities(ByVal sender As Object, ByVal e As KPI.KPIEventHandlerEventArgs) As KPI.KPIReturnSet
        Dim alUsers As New Dictionary(Of String, User)
        Dim alKPI As New Dictionary(Of String, Double)
        For Each usr As User In Users
            alKPI.Add(usr.DisplayName, 0)
            alUsers.Add(usr.DisplayName, usr)
        Next
        Dim bWon, bLost, bOpen, bBoth, bWeighted As Boolean
        If e.KPIName.Contains("Won") Then
            bWon = True
        ElseIf e.KPIName.Contains("Lost") Then
            bLost = True
        ElseIf e.KPIName.Contains("Open") Then
            bOpen = True
        Else
            bBoth = True
        End If
        If e.KPIName.Contains("Weighted") Then
            bWeighted = True
        Else
            bWeighted = False
        End If

        For Each oppty As Opportunity In If(Components, New ArrayList)
            If bBoth OrElse (bWon AndAlso oppty.Status = OpportunityStatus.Won) OrElse (bLost AndAlso oppty.Status = OpportunityStatus.Lost) OrElse (bOpen AndAlso oppty.Status = OpportunityStatus.Open) Then
                Dim sUser As String = oppty.Manager
                ' ProductTotal is read before the user check even when the weighted total is the
                ' one added.
                Dim total As Decimal = oppty.ProductTotal
                If alUsers.ContainsKey(sUser) Then
                    If Not alKPI.ContainsKey(sUser) Then
                        If bWeighted Then
                            alKPI.Add(sUser, CDbl(oppty.WeightedTotal))
                        Else
                            alKPI.Add(sUser, CDbl(total))
                        End If
                    Else
                        If bWeighted Then
                            alKPI(sUser) += CDbl(oppty.WeightedTotal)
                        Else
                            alKPI(sUser) += CDbl(total)
                        End If
                    End If
                End If
            End If

        Next
        Return New KPI.KPIReturnSet(alKPI)
    End Function

    ''' <summary>
    ''' Average ProductTotal of won opportunities per record manager. Example: won totals of 1000
    ''' and 500 give 1500 / 2 = 750. A user with no won opportunities stays at 0.
    ''' </summary>
    Private Function KPIAvgSale(ByVal sender As Object, ByVal e As KPI.KPIEventHandlerEventArgs) As KPI.KPIReturnSet
        Dim alAvg As New Dictionary(Of String, Double)
        Dim alAvgOpp As New Dictionary(Of String, ArrayList)
        Dim alUsers As New Dictionary(Of String, User)
        For Each usr As User In Users
            alAvg.Add(usr.DisplayName, 0)
            alAvgOpp.Add(usr.DisplayName, New ArrayList)
            alUsers.Add(usr.DisplayName, usr)
        Next

        For Each oppty As Opportunity In If(Components, New ArrayList)
            If oppty.Status = OpportunityStatus.Won Then
                Dim sUser As String = oppty.Manager
                If alUsers.ContainsKey(sUser) Then
                    If Not alAvgOpp.ContainsKey(sUser) Then
                        Dim alSubList As New ArrayList
                        alSubList.Add(oppty)
                        alAvgOpp.Add(sUser, alSubList)
                    Else
                        alAvgOpp(sUser).Add(oppty)
                    End If
                End If
            End If
        Next
        For Each key As String In alAvgOpp.Keys
            If Not alAvg.ContainsKey(key) Then
                alAvg.Add(key, 0)
            End If
            If alAvgOpp(key).Count > 0 Then
                ' The sum comes from GetOpportunitiesTotal, which converts each ProductTotal to
                ' Double before adding it.
                alAvg(key) = GetOpportunitiesTotal(alAvgOpp(key)) / alAvgOpp(key).Count
            Else
                alAvg(key) = 0
            End If
        Next
        Return New KPI.KPIReturnSet(alAvg)
    End Function

    ''' <summary>
    ''' Shared helper that sums ProductTotal over any collection of opportunities. An empty
    ''' collection returns 0, and every element must be an Opportunity or the For Each cast fails.
    ''' </summary>
    Public Shared Function GetOpportunitiesTotal(ByVal Components As ICollection) As Double
        Dim total As Double = 0
        For Each oppty As Act.Framework.Opportunities.Opportunity In Components
            total += CDbl(oppty.ProductTotal)
        Next
        Return total
    End Function

#End Region

End Class
