' Supplies an Act! activity data source for the panel framework. It builds filter criteria from
' its settings, queries activities, and offers list columns, graph fields, KPIs and context-menu
' actions over the results. FilterCriteria turns Types, Priorities, Status, Regardings and the
' component's Users into Act filter objects. The Components getter passes those filters to one of
' three activity queries, chosen by whether a Group is set and by ShowActivitiesForGroup. It
' raises onRetrieveDataBegin before querying and onRetrieveDataComplete on each path that returns
' after querying. InnerSerialize and InnerDeserialize persist the settings as an Activity element
' after the base data, and the right-click handlers act on the Activity objects stored in the Tag
' of selected ListViewItems.
Imports System.Windows
Imports Act.Framework.Users
Imports Act.Framework.Activities
Imports Act.Framework.ActivityResources
Imports System.Xml
Imports Act.Shared
Imports Act.Shared.Collections
Imports Act.Framework
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports Act.Framework.Contacts
Imports Act.Framework.Companies
Imports Act.Framework.ActivityAccessors

Public Class ActivityInfo
    Inherits ACTEntityComponent

    Public Sub New()
    End Sub


    Public Overloads Overrides ReadOnly Property Name() As String
        Get
            Return "Activity"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "This item is no longer officially supported." & vbCrLf & "Selecting Activity allows users to find and filter activities in the Act! database.  Select Activity to retrieve information regarding future activities and cleared activities."
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayGroup() As String
        Get
            Return "Legacy"
        End Get
    End Property

    ''' <summary>
    ''' Offered only when the version check passes and an Act! application object exists, since
    ''' every query below goes through ACTApp.
    ''' </summary>
    Public Overrides ReadOnly Property IsAllowed() As Boolean
        Get
            Return Globals.IsVersionAllowed AndAlso Globals.ACTApp IsNot Nothing
        End Get
    End Property

    ''' <summary>
    ''' A collection assigned through the setter takes precedence. Otherwise the getter queries Act!
    ''' on each read and does not store the result, so repeated reads repeat the query.
    ''' </summary>
    Public Overrides Property Components As ICollection
        Get
            If MyBase.Components IsNot Nothing Then
                Return MyBase.Components
            End If

            ' Begin is raised only on the query path, and each return after this point raises
            ' onRetrieveDataComplete first, so listeners see a matching pair. Exceptions other
            ' than the handled SqlException and OutOfMemoryException cases propagate without the
            ' complete event.
            onRetrieveDataBegin(Me, New EventArgs())
            Dim actList As ActivityList = Nothing
            Dim returnItems As New ArrayList

            Try
                'Check to see if there is a Group.  
                If Me.Group Is Nothing Then
                    Try
                        ' With the Wellspring option, FirstOnly is used in place of
                        ' FirstOnlyIfScheduler. Both calls sort by priority ascending and apply
                        ' the same FilterCriteria and a DateFrom to DateTo range parsed with
                        ' DateTime.Parse.
                        If CheckCustomOption("Wellspring") = True Then
                            actList = ACTApp.Activities.GetTaskListItems(New ActivitySortCriteria(New ActivityFieldDescriptor(ActivityField.Priority), System.ComponentModel.ListSortDirection.Ascending), FilterCriteria, DateTime.Parse(DateFrom), DateTime.Parse(DateTo), FirstInstanceRestriction.FirstOnly, False)
                        Else
                            actList = ACTApp.Activities.GetTaskListItems(New ActivitySortCriteria(New ActivityFieldDescriptor(ActivityField.Priority), System.ComponentModel.ListSortDirection.Ascending), FilterCriteria, DateTime.Parse(DateFrom), DateTime.Parse(DateTo), FirstInstanceRestriction.FirstOnlyIfScheduler, False)
                        End If
                    Catch ex As SqlException
                        ' A timeout is reported to the user and ends the read with Nothing. Any
                        ' other SqlException is wrapped in a plain Exception, which the outer
                        ' SqlException handler does not catch, so it reaches the caller.
                        If IsErrorATimeoutMessage(ex) Then
                            ShowTimeoutError(ex, "ActivitiesList - No Group")
                            onRetrieveDataComplete(Me, New EventArgs)
                            Return Nothing
                        Else
                            Throw (New Exception("", ex))
                        End If
                    End Try
                Else  'There is a Group
                    ' Group queries sort by priority descending, the reverse of the no-group path,
                    ' and pass True as the final argument where the no-group calls pass False.
                    Dim activitySortCriteria As New ActivitySortCriteria(New ActivityFieldDescriptor(ActivityField.Priority), System.ComponentModel.ListSortDirection.Descending)

                    Try
                        ' ShowActivitiesForGroup picks between activities attached to the group
                        ' itself and those of all the group's contacts.
                        If Me.ShowActivitiesForGroup = True Then
                            actList = ACTApp.Activities.GetActivitiesForGroups(activitySortCriteria, FilterCriteria, Me.Group, DateTime.Parse(DateFrom), DateTime.Parse(DateTo), FirstInstanceRestriction.FirstOnlyIfScheduler, True)
                        Else
                            actList = ACTApp.Activities.GetActivitiesForAllGroupContacts(activitySortCriteria, FilterCriteria, Group, DateTime.Parse(DateFrom), DateTime.Parse(DateTo), FirstInstanceRestriction.FirstOnlyIfScheduler, True)
                        End If
                    Catch ex As SqlException
                        If IsErrorATimeoutMessage(ex) Then
                            ShowTimeoutError(ex, "ActivitiesList - No Group")
                            onRetrieveDataComplete(Me, New EventArgs)
                            Return Nothing
                        Else
                            Throw (New Exception("", ex))
                        End If
                        'catch out of memory issue and log it
                    Catch ex As OutOfMemoryException
                        ' After this is logged, actList stays Nothing, so the read ends through
                        ' the Nothing branch below with onRetrieveDataComplete raised.
                        WriteToLog("There was too much data for Act! to return.  Please refine your filters to show less data", DiagnosticLevel.InfoLog, ex)
                    End Try

                End If
            Catch ex As SqlException
                ' Handles SqlExceptions raised outside the inner Try blocks, with the same timeout
                ' handling.
                If IsErrorATimeoutMessage(ex) Then
                    ShowTimeoutError(ex, "ActivitiesList - No Group")
                    onRetrieveDataComplete(Me, New EventArgs)
                    Return Nothing
                Else
                    Throw (New Exception("", ex))
                End If
            End Try

            ' Rows are filtered again in memory. Null entries and activities whose accessor name
            ' matches an Act! resource are dropped, and when Status is "Cleared" only cleared
            ' activities are kept.
            If actList IsNot Nothing Then
                For Each a As Activity In actList
                    If a IsNot Nothing Then
                        If IsResource(a.AccessorName) = False Then
                            ' With Status "Active", for example, ShowCleared is False, so both
                            ' open and cleared rows pass here; the IsCleared criterion built in
                            ' FilterCriteria is what excludes cleared ones.
                            If ShowCleared Then
                                If a.IsCleared Then
                                    returnItems.Add(a)
                                End If
                            Else
                                returnItems.Add(a)
                            End If
                        End If
                    End If
                Next
                onRetrieveDataComplete(Me, New EventArgs)
                Return returnItems
            Else
                ' Reached when the query logged an OutOfMemoryException or returned no list.
                onRetrieveDataComplete(Me, New EventArgs)
                Return Nothing
            End If


        End Get
        Set(ByVal value As System.Collections.ICollection)
            MyBase.Components = value

        End Set
    End Property

    ''' <summary>
    ''' Uppercases both sides and reports True when any user's display name occurs anywhere inside
    ''' itemToFind, so "SALES REP" matches "CALL WITH SALES REP". A user with an empty display name
    ''' matches every string, because IndexOf of an empty string returns 0.
    ''' </summary>
    Private Shared Function ContainsUser(Items() As Act.Framework.Users.User, itemToFind As String) As Boolean

        For Each item In Items

            If UCase(itemToFind).IndexOf(UCase(item.DisplayName)) <> -1 Then
                Return True
            End If
        Next
        Return False

    End Function

    ''' <summary>
    ''' Loaded on the first IsResource call and then reused for the life of this instance, so
    ''' resources added later are not seen.
    ''' </summary>
    Private Dim Resources As ActivityResourceCollection
    Private Function IsResource(ByVal Name As String) As Boolean
        If Resources Is Nothing Then
            Resources = ACTApp.ActivityResources.GetResources
        End If

        ' Linear scan comparing the accessor name with each resource name using the = operator.
        For Each r As ActivityResource In Resources
            If r.Name = Name Then
                Return True
            End If
        Next


        Return False

    End Function

    Public Overrides Sub DoubleClickAction(Activity As Object)
        ' startEdit = false will cause the form to be read only - no need to check permissions
        Me.Clone()
        ' The edit form opens only when the Act! UI object is present, and the argument must be an
        ' Activity or DirectCast throws.
        If ACTUI IsNot Nothing Then
            ACTUI.UIActivityManager.EditActivity(DirectCast(Activity, Act.Framework.Activities.Activity), False)
        End If

    End Sub

#Region "KPIs"
    ''' <summary>
    ''' One KPI per active activity type, named "# " plus the type name. KPICountTypes relies on
    ''' this two-character prefix to recover the type name.
    ''' </summary>
    Public Overrides ReadOnly Property KPIs As List(Of KPI)
        Get
            Dim returnValue As New List(Of KPI)
            Dim aTypes() As Act.Framework.Activities.ActivityType = ACTApp.Activities.GetActivityTypes
            For Each at As Act.Framework.Activities.ActivityType In aTypes
                If at.IsActive Then
                    returnValue.Add(New KPI("# " & at.Name, AddressOf KPICountTypes))
                End If
            Next

            Return returnValue
        End Get
    End Property

    ''' <summary>
    ''' Counts the current Components rows whose type matches the KPI, grouped by the display name
    ''' of the user whose ID equals the activity's AccessorID. Activities whose accessor is not
    ''' among Users are ignored.
    ''' </summary>
    Private Function KPICountTypes(sender As Object, e As KPI.KPIEventHandlerEventArgs) As KPI.KPIReturnSet
        Dim returnValue As New Dictionary(Of String, Double)
        Dim usersInfo As New Dictionary(Of String, Act.Framework.Users.User)

        ' Every user is seeded with a count of zero so users with no matching activity still
        ' appear. Display names are the dictionary keys, so two users sharing a display name share
        ' one count.
        For Each the_user As Act.Framework.Users.User In Users
            'NOTE: We want every user in the returnValue dictionary in case there isn't an entry for everyone in the reportee.
            returnValue(the_user.DisplayName) = 0
            ' Keyed by the ID text; Add throws if Users holds the same ID twice.
            usersInfo.Add(the_user.ID.ToString, the_user)
        Next

        ' Reads Components, which may run the full activity query; a Nothing result is treated as
        ' an empty list.
        For Each activity As Act.Framework.Activities.Activity In If(Components, New ArrayList)
            ' Substring(2) drops the "# " prefix, so "# Call" becomes "Call", which is matched
            ' exactly against activity.Type.Name.
            If activity.Type.Name = e.KPIName.Substring(2) Then
                If usersInfo.ContainsKey(activity.AccessorID.ToString) Then
                    ' Every user in usersInfo was seeded into returnValue above, so this lookup
                    ' finds the name and the increment on the Else branch is the one that runs.
                    If Not returnValue.ContainsKey(usersInfo.Item(activity.AccessorID.ToString).DisplayName) Then
                        returnValue.Add(usersInfo.Item(activity.AccessorID.ToString).DisplayName, 1)
                    Else
                        returnValue(usersInfo.Item(activity.AccessorID.ToString).DisplayName) += 1
                    End If
                End If

            End If
        Next

        Return New KPI.KPIReturnSet(returnValue)
    End Function
#End Region

#Region "xml"
    ''' <summary>
    ''' Writes an Activity element after the base data. Types and Priorities become child lists only
    ''' when non-empty, so an empty array is written the same way as Nothing.
    ''' </summary>
    Protected Overrides Sub InnerSerialize(ByRef xw As System.Xml.XmlWriter)
        MyBase.InnerSerialize(xw)

        xw.WriteStartElement("Activity")
        xw.WriteAttributeString("Status", Status)
        xw.WriteAttributeString("Regardings", Regardings)
        ' The Boolean is written through its string form, True or False, which Boolean.TryParse
        ' reads back in InnerDeserialize.
        xw.WriteAttributeString("ShowActivitiesForGroup", ShowActivitiesForGroup)

        If Types IsNot Nothing AndAlso Types.Length > 0 Then
            xw.WriteStartElement("Types")
            'Loop through types, adding each one as a XmlElement named Type
            'Also include the name attribute
            For Each t As String In Types
                xw.WriteStartElement("Type")
                xw.WriteAttributeString("Name", t)
                xw.WriteEndElement()
            Next
            xw.WriteEndElement()

        End If

        If Priorities IsNot Nothing AndAlso Priorities.Length > 0 Then
            xw.WriteStartElement("Priorities")
            'Loop through priorities, adding each one as a XmlElement named Priority
            'Also include the name attribute
            For Each p As String In Priorities
                xw.WriteStartElement("Priority")
                xw.WriteAttributeString("Name", p)
                xw.WriteEndElement()
            Next
            xw.WriteEndElement()
        End If

        xw.WriteEndElement()

    End Sub

    ''' <summary>
    ''' Reads forward to the end of the Activity element, filling settings from the Activity
    ''' attributes and from the Types and Priorities child lists written by InnerSerialize.
    ''' </summary>
    Protected Overrides Sub InnerDeserialize(ByVal reader As XmlReader)
        MyBase.InnerDeserialize(reader)

        ' An Activity element written with no children is self-closing and has no end tag, so the
        ' loop also stops at an empty Activity element once its attributes are read.
        Do
            reader.Read()
            If reader.NodeType = XmlNodeType.Element Then
                Select Case reader.LocalName
                    Case "Activity"
                        Status = reader.Item("Status")
                        Regardings = reader.Item("Regardings")
                        ' VB copies the property in and back out around the ByRef call, so a
                        ' missing or unparseable attribute sets ShowActivitiesForGroup to False.
                        Boolean.TryParse(reader.Item("ShowActivitiesForGroup"), ShowActivitiesForGroup)
                    Case "Types"
                        'Loop through Types items and add to ArrayList
                        Dim items As New ArrayList
                        ' Collects each Type's Name until the closing Types tag. InnerSerialize
                        ' writes this element with children only, so the end tag is always present
                        ' in its own output.
                        Do
                            reader.Read()
                            If reader.LocalName = "Type" Then
                                items.Add(reader.Item("Name"))
                            End If
                        Loop Until reader.NodeType = XmlNodeType.EndElement AndAlso reader.LocalName = "Types"
                        ' Replaces the array wholesale, so a Types element with no Type children
                        ' yields an empty array rather than keeping old values.
                        Types = (DirectCast(items.ToArray(GetType(String)), String()))
                    Case "Priorities"
                        'Loop through Priorities items and add to ArrayList
                        Dim items As New ArrayList
                        Do
                            reader.Read()
                            If reader.LocalName = "Priority" Then
                                items.Add(reader.Item("Name"))
                            End If
                        Loop Until reader.NodeType = XmlNodeType.EndElement AndAlso reader.LocalName = "Priorities"
                        Priorities = (DirectCast(items.ToArray(GetType(String)), String()))
                End Select
            End If

        Loop Until (reader.NodeType = XmlNodeType.EndElement OrElse reader.IsEmptyElement) AndAlso reader.LocalName = "Activity"

    End Sub
#End Region

    Public Overrides ReadOnly Property DateField() As ACTField
        Get
            ' Date ranges for this component apply to the activity OccurDate field.
            Return New ACTField(ACTApp.Activities.GetFieldDescriptor("OccurDate"), Globals.ComponentTypes.Activity)
        End Get
    End Property

    'Shows cleared activities if true.
    'Shows active activities if false
    Public ReadOnly Property ShowCleared() As Boolean
        Get
            Return (Status = "Cleared")
        End Get
    End Property

    'Shows Active, Cleared, Both
    Dim _Status As String
    ''' <summary>
    ''' Only "Cleared" and "Both" are tested by the code. Any other value, including "Active",
    ''' Nothing or an empty string, yields a filter for activities that are not cleared.
    ''' </summary>
    Public Property Status() As String
        Get
            Return _Status
        End Get
        Set(ByVal Value As String)
            _Status = Value
        End Set
    End Property

    Dim _Regardings As String
    ''' <summary>
    ''' Semicolon-separated phrases matched against the activity Regarding text by FilterCriteria.
    ''' </summary>
    Public Property Regardings() As String
        Get
            Return _Regardings
        End Get
        Set(ByVal Value As String)
            _Regardings = Value
        End Set
    End Property

    'Shows activities of the following types (Call, E-Mail, etc)
    'Type = Call; E-Mail
    Dim _Types() As String
    ''' <summary>
    ''' Passed to GetActivityTypeFilterCriteria and serialized as Type children; Nothing or an empty
    ''' array means no type filter.
    ''' </summary>
    Public Property Types() As String()
        Get
            Return _Types
        End Get
        Set(ByVal Value As String())
            _Types = Value
        End Set
    End Property

    'Shows activities of the following Priorities (High, Low, etc)
    'Priority = High; Medium
    Dim _Priorities() As String
    ''' <summary>
    ''' Passed to GetActivityPriorityFilterCriteria and serialized as Priority children; Nothing or
    ''' an empty array means no priority filter.
    ''' </summary>
    Public Property Priorities() As String()
        Get
            Return _Priorities
        End Get
        Set(ByVal Value As String())
            _Priorities = Value
        End Set
    End Property

    Dim _InvitationStatus As Act.Framework.Activities.ActivityInvitationStatus
    Public Property InvitationStatus() As Act.Framework.Activities.ActivityInvitationStatus
        Get
            Return _InvitationStatus
        End Get
        Set(ByVal Value As Act.Framework.Activities.ActivityInvitationStatus)
            _InvitationStatus = Value
        End Set
    End Property

    Dim _ShowActivitiesForGroup As Boolean
    ''' <summary>
    ''' Consulted only when a Group is set, where it chooses between the two group queries in
    ''' Components.
    ''' </summary>
    Public Property ShowActivitiesForGroup() As Boolean
        Get
            Return _ShowActivitiesForGroup
        End Get
        Set(ByVal Value As Boolean)
            _ShowActivitiesForGroup = Value
        End Set
    End Property

    'Build Filter Criteria from component values
    Public Overrides ReadOnly Property FilterCriteria() As Act.Framework.IFilterCriteria()
        Get
            ' Rebuilt from the current settings on each read and stored in _FilterCriteria, so
            ' changed settings take effect on the next query without any reset.
            _FilterCriteria = New ArrayList

            'Create filter criteria to get only the selected types
            If Types IsNot Nothing AndAlso Types.Length <> 0 Then
                Dim atfc As ActivityInFilterCriteria = GetActivityTypeFilterCriteria(ACTApp, Types)
                _FilterCriteria.Add(atfc)
            End If

            'Create filter criteria to get only the selected priorities
            If Priorities IsNot Nothing AndAlso Priorities.Length <> 0 Then
                Dim apfc As ActivityInFilterCriteria = GetActivityPriorityFilterCriteria(ACTApp, Priorities)
                _FilterCriteria.Add(apfc)
            End If


            ' With Status "Cleared" this adds IsCleared Equals True, and with "Active" it adds
            ' IsCleared Equals False. With "Both" no cleared criterion is added, so both states
            ' come back.
            If Status IsNot Nothing OrElse Status = "" Then

                If Status <> "Both" Then
                    Dim acfc As New ActivityComparisonFilterCriteria(New ActivityFieldDescriptor(ActivityField.IsCleared), ComparisonFilterCriteria.Operation.Equals, ShowCleared)
                    _FilterCriteria.Add(acfc)
                End If
            End If

            'If Regardings is not empty then filter the regardings list by all the words in the list
            If Regardings IsNot Nothing AndAlso Regardings <> "" Then
                Dim acfc As ArrayList = New ArrayList

                ' Each semicolon-separated phrase becomes its own LIKE test, and the tests are
                ' joined with Or, so "demo;renewal" matches a Regarding containing either word.
                ' Only single quotes are doubled, so % and _ inside a phrase still act as
                ' wildcards. Empty segments, such as one after a trailing ";", are skipped.
                For Each R As String In Regardings.Split(";")
                    If R = "" Then Continue For
                    Dim ast As New Act.Framework.Activities.ActivityStaticTextFilterCriteria("A.Regarding like '%" & R.Replace("'", "''") & "%'")
                    acfc.Add(ast)
                Next

                If acfc.Count > 0 Then
                    ' The LIKE tests are wrapped in one clause so the Or connector applies only
                    ' among them.
                    Dim afc = New Act.Framework.Activities.ActivityFilterClause(acfc.ToArray(GetType(IActivityFilterCriteria)), FilterClause.LogicalConnector.Or)

                    _FilterCriteria.Add(afc)
                End If
            End If

            'Scheduled By Owner filter
            Dim selectedResourceUsersList As New ArrayList
            ' The scheduled-by criterion is added on every read, restricting results to activities
            ' whose ScheduledByID is one of the non-null Users. The IDs are typed as Guid for the
            ' In comparison.
            For Each u In Users
                If u IsNot Nothing Then
                    selectedResourceUsersList.Add(u.ID)
                End If
            Next

            _FilterCriteria.Add(New ActivityInFilterCriteria(New ActivityFieldDescriptor(ActivityField.ScheduledByID), selectedResourceUsersList.ToArray(GetType(Guid))))


            ' Every entry added above must implement IActivityFilterCriteria, or ArrayList.ToArray
            ' throws an InvalidCastException.
            Return _FilterCriteria.ToArray(GetType(IActivityFilterCriteria))

        End Get
    End Property

    ''' <summary>
    ''' Nine activity fields are followed by the contact graph fields of a new ContactQueryInfo, so
    ''' activity charts can also group or measure by contact data.
    ''' </summary>
    Public Overrides ReadOnly Property GraphShortFieldList() As System.Collections.ICollection
        Get
            Dim returnValue As New ArrayList
            returnValue.AddRange( _
                         {GetField(ComponentTypes.Activity, FieldNameType.Name, "CreateDate"), _
                          GetField(ComponentTypes.Activity, FieldNameType.Name, "DurationHours"), _
                          GetField(ComponentTypes.Activity, FieldNameType.Name, "EditDate"), _
                          GetField(ComponentTypes.Activity, FieldNameType.Name, "IsCleared"), _
                          GetField(ComponentTypes.Activity, FieldNameType.Name, "PriorityName"), _
                          GetField(ComponentTypes.Activity, FieldNameType.Name, "ScheduledBy"), _
                          GetField(ComponentTypes.Activity, FieldNameType.Name, "ScheduledFor"), _
                          GetField(ComponentTypes.Activity, FieldNameType.Name, "ScheduledContacts"), _
                          GetField(ComponentTypes.Activity, FieldNameType.Name, "Type")
                         }
                         )
            returnValue.AddRange(New ContactQueryInfo().GraphShortFieldList)
            Return returnValue
        End Get
    End Property

    'Get default fields that would show up in a ListView
    Public Overrides ReadOnly Property DefaultFields() As System.Collections.ICollection
        Get
            ' Six columns, each 100 wide, in the order shown.
            Dim returnValue As New ArrayList
            returnValue.AddRange({New ListColumn(GetField(ComponentTypes.Activity, FieldNameType.Name, "Type"), 100), _
                                  New ListColumn(GetField(ComponentTypes.Activity, FieldNameType.Name, "OccurDate"), 100), _
                                  New ListColumn(GetField(ComponentTypes.Activity, FieldNameType.Name, "Duration"), 100), _
                                  New ListColumn(GetField(ComponentTypes.Activity, FieldNameType.Name, "ScheduledContacts"), 100), _
                                  New ListColumn(GetField(ComponentTypes.Activity, FieldNameType.Name, "Details"), 100), _
                                  New ListColumn(GetField(ComponentTypes.Activity, FieldNameType.Name, "ScheduledFor"), 100)})

            Return returnValue
        End Get
    End Property

    'No Category Field named added, use the manager.
    'This will allow you to create contact categories from the manager's name.
    'For example, Joe Salesperson will have a chart catagory of Joe Salesperson
    Public Overrides ReadOnly Property DefaultGraphCategoryField As Norreren.IField
        Get
            Return GetField(ComponentTypes.Contact, FieldNameType.Name, "TBL_CONTACT.MANAGERUSERNAME")
        End Get
    End Property

    'This will set a default graph group
    Public Overrides ReadOnly Property DefaultGraphGroupField As Norreren.IField
        Get
            Return MyBase.DefaultGraphGroupField
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentType() As Globals.ComponentTypes
        Get
            Return Globals.ComponentTypes.Activity
        End Get
    End Property

#Region "Menu Actions"
    ''' <summary>
    ''' Reschedule and Update Fields are always offered. The other four entries are added only when
    ''' ACTUI is present, because their handlers call into it.
    ''' </summary>
    Public Overrides ReadOnly Property RightClickActions(ByVal SampleData As ICollection) As List(Of RightClickAction)
        Get
            Dim returnValue As New List(Of RightClickAction)

            'Menu should offer ability to reschedule
            returnValue.Add(New RightClickAction("Reschedule Activity", AddressOf Reschedule))
            returnValue.Add(New RightClickAction("Update Fields", AddressOf UpdateFields))
            If ACTUI IsNot Nothing Then
                returnValue.Add(New RightClickAction("Clear Activity", AddressOf ClearActivity))
                returnValue.Add(New RightClickAction("Delete Activity", AddressOf DeleteActivity))
                returnValue.Add(New RightClickAction("Go To Contact", AddressOf GoToContact))
                returnValue.Add(New RightClickAction("Go To Company", AddressOf GoToCompany))
            End If

            Return returnValue
        End Get
    End Property

    ''' <summary>
    ''' Collects the Activity objects stored in the Tag of each selected row, skipping rows without
    ''' one, and hands them to the modal UpdateFields dialog.
    ''' </summary>
    Private Sub UpdateFields(ByVal sender As Object, ByVal e As RightClickAction.RightClickActionEventArgs)
        Dim activities As New ArrayList

        For Each l As ListViewItem In e.SelectedObjects
            If l.Tag IsNot Nothing Then
                activities.Add(l.Tag)
            End If
        Next

        Dim uf As New UpdateFields
        uf.Objects = activities
        uf.ShowDialog()
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
        uf.Dispose()
    End Sub

    Private Sub Reschedule(ByVal sender As Object, ByVal e As RightClickAction.RightClickActionEventArgs)
        Dim activities As New ArrayList

        For Each l As ListViewItem In e.SelectedObjects
            If l.Tag IsNot Nothing Then
                activities.Add(l.Tag)
            End If
        Next
        Dim uf As New UpdateFields
        uf.Objects = activities
        ' Same as Update Fields, but preselects the OccurDate field so the dialog opens on the
        ' activity date.
        uf.DefaultFieldName = "OccurDate"
        uf.ShowDialog()
        uf.Dispose()

    End Sub

    Private Sub ClearActivity(ByVal sender As Object, ByVal e As RightClickAction.RightClickActionEventArgs)
        If e.SelectedObjects.Count > 0 Then
            For Each l As ListViewItem In e.SelectedObjects
                If l.Tag IsNot Nothing Then
                    ' Each tagged row must hold an Activity or DirectCast throws, which ends the
                    ' loop for the remaining rows.
                    ACTUI.UIActivityManager.ClearActivity(DirectCast(l.Tag, Activity))

                End If
            Next
        End If

    End Sub

    Private Sub DeleteActivity(ByVal sender As Object, ByVal e As RightClickAction.RightClickActionEventArgs)
        If e.SelectedObjects.Count > 0 Then
            ' One confirmation covers the whole selection. The per-row Try swallows failures so
            ' that one failing row does not stop the rest.
            If MsgBox("Are you sure you want to delete these activities?", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                For Each l As ListViewItem In e.SelectedObjects
                    Try
                        If l.Tag IsNot Nothing Then
                            Dim act As Activity = l.Tag
                            ' The accessor passed to DeleteActivity is built from the activity's
                            ' own accessor ID and name.
                            Dim aa As New ActivityAccessor(act.AccessorId, act.AccessorName, Nothing)

                            'Can't delete activities if they are cleared
                            If act.IsCleared Then
                                Try
                                    ' If unclearing fails, the delete is still attempted, and any
                                    ' error from it is ignored by the outer Try.
                                    ACTApp.Activities.UnClearActivity(act, ACTUI.UIActivityManager.SelfAsGrantor)
                                Catch
                                End Try
                            End If

                            ACTApp.Activities.DeleteActivity(DirectCast(l.Tag, Activity), aa, False)

                        End If
                    Catch
                    End Try
                Next
            End If

        End If

    End Sub

    Private Sub GoToCompany(ByVal sender As Object, ByVal e As RightClickAction.RightClickActionEventArgs)
        ' Gathers the contact keys of every selected activity, loads those contacts and collects
        ' their non-empty company IDs.
        If e.SelectedObjects.Count > 0 Then

            Dim contactIDs As New ArrayList
            For Each l As ListViewItem In e.SelectedObjects
                If l.Tag IsNot Nothing Then
                    For Each ai As ActivityContact In DirectCast(l.Tag, Activity).ActivityContacts
                        contactIDs.Add(ai.Key)
                    Next
                End If
            Next

            Dim contacts As Act.Framework.Contacts.ContactList = ACTApp.Contacts.GetContactsByID(Nothing, contactIDs.ToArray(GetType(System.Guid)))

            Dim companyIds As New ArrayList
            For Each c As Act.Framework.Contacts.Contact In contacts
                If c.CompanyID <> Guid.Empty Then companyIds.Add(c.CompanyID)
            Next

            Dim companies = ACTApp.Companies.GetCompaniesByID(Nothing, companyIds.ToArray(GetType(Guid)))

            ' More than one company ID shows the companies as the current list, exactly one opens
            ' that company's detail view, and none does nothing. Two contacts in the same company
            ' give a count of 2 and the list view, because entries are not merged.
            If companyIds.Count Then
                If companyIds.Count > 1 Then
                    ACTUI.ApplicationState.CurrentCompanyList = companies
                    ACTUI.UICompanyManager.ShowListView()
                Else

                    ACTUI.UICompanyManager.ShowCompany(companies(0))
                    ACTUI.UICompanyManager.ShowDetailView()
                End If
            End If

        End If

    End Sub


    Private Sub GoToContact(ByVal sender As Object, ByVal e As RightClickAction.RightClickActionEventArgs)
        If e.SelectedObjects.Count > 0 Then
            Dim contactIds As New ArrayList
            For Each l As ListViewItem In e.SelectedObjects
                If l.Tag IsNot Nothing Then
                    For Each at As ActivityContact In DirectCast(l.Tag, Activity).ActivityContacts
                        contactIds.Add(at.Key)
                    Next
                End If
            Next

            ' Selections with no linked contacts end here, before any lookup.
            If contactIds.Count = 0 Then Exit Sub
            Dim contacts As ContactList = ACTApp.Contacts.GetContactsByID(Nothing, contactIds.ToArray(GetType(Guid)))
            ' The loaded contacts become the application's current contact list, which the list or
            ' detail view then shows.
            ACTUI.ApplicationState.SetCurrentContactList(contacts, ACTApp.Lookups.LookupContacts(contacts))
            ' This counts collected IDs, not distinct contacts, so two selected activities sharing
            ' one contact give 2 and open the list view.
            If contactIds.Count > 1 Then
                ACTUI.UIContactManager.ShowListView()
            Else
                ACTUI.UIContactManager.ShowDetailView()
            End If

        End If
    End Sub

#End Region

    Public Overrides ReadOnly Property Fields As ICollection
        'Get from a bunch of different entities.
        Get
            ' Activity, contact and company fields are offered together, in that order, so list
            ' columns can draw on all three.
            Dim returnValue As New ArrayList
            returnValue.AddRange(GetActivityFields)
            returnValue.AddRange(GetContactFields)
            returnValue.AddRange(GetCompanyFields)
            Return returnValue
        End Get
    End Property

    Public Overrides ReadOnly Property PropertiesForm As System.Windows.Forms.Form
        Get
            ' Each read creates a new preferences form, bound to this component through
            ' SetComponent.
            Dim ap As New ActivityListPreferences
            ap.SetComponent(Me)
            Return ap
        End Get
    End Property

    Public Overrides ReadOnly Property fdRecordManager() As Norreren.IField
        Get
            ' Activities are attributed to users through the ScheduledFor field.
            Return GetField(ComponentTypes.Activity, FieldNameType.Name, "ScheduledFor")
        End Get
    End Property


End Class
