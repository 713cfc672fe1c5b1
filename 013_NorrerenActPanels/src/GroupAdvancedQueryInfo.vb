''' <summary>
''' Presents groups as an advanced-query dashboard component on the GROUP table. Reading
''' PropertiesForm first clears the shared Globals.QueryEngine.BaseQueries and reloads main-entity
''' queries, so the shared list is rebuilt on every open. By default it shows Group Name and Record
''' Manager columns and graphs by Record Manager. When the ACT UI exists, the right-click menu
''' offers Go To Group, which shows the first group returned for the selected IDs through a
''' reflected ShowGroup call. It also offers Go To Contacts, which gathers the distinct contacts of
''' all selected groups, makes them the current contact list, and opens the list view for several or
''' the detail view for one.
''' </summary>
Public Class GroupAdvancedQueryInfo
    Inherits AdvancedQueryInfo

    Public Sub New()

	End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Group Query"
        End Get
    End Property

	Public Overrides ReadOnly Property Description As String
		Get
			Return "Returns a list of groups using advanced querying.  Get special lists of groups such as groups with history, or groups without history."
		End Get
	End Property

	Public Overrides ReadOnly Property DisplayGroup As String
        Get
            Return "Group"
        End Get
    End Property

	Public Overrides ReadOnly Property ComponentType As Globals.ComponentTypes
		Get
            Return Globals.ComponentTypes.GroupAdvancedQuery
        End Get
    End Property

    Public Overrides ReadOnly Property BaseTable As String
        Get
            Return "GROUP"
        End Get
    End Property

    Protected Overrides ReadOnly Property BaseTableDisplayName() As String
        Get
            Return "Groups"
        End Get
    End Property

    Public Overrides ReadOnly Property IsAllowed As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Sub LoadQueries()

        Globals.QueryEngine.BaseQueries.Clear()

        LoadMainEntityQueries()

    End Sub

    Public Overrides ReadOnly Property PropertiesForm As Form
        Get
            LoadQueries()

            Return MyBase.PropertiesForm
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultFields As System.Collections.ICollection
        Get

            Return New ArrayList() From {
                New ListColumn(GetField(BaseTable, "Group Name"), 100),
                New ListColumn(GetField(BaseTable, "Record Manager"), 100)
            }

        End Get
    End Property

	Public Overrides ReadOnly Property DefaultGraphCategoryField As IField
		Get
            Return GetField(BaseTable, "Record Manager")
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultGraphGroupField As IField
        Get
            Return Nothing
        End Get
    End Property

    Public Overrides Sub DoubleClickAction(Component As Object)

    End Sub

	Default Public Overrides ReadOnly Property RightClickActions(SampleData As ICollection) As List(Of RightClickAction)
		Get
            Dim actions As New List(Of RightClickAction)

            If Globals.ACTUI IsNot Nothing Then
                actions.Add(New RightClickAction("Go To Group", My.Resources.ACTGroup, New RightClickAction.RightClickActionEventHandler(AddressOf GoToGroup)))
                actions.Add(New RightClickAction("-", Nothing))
                actions.Add(New RightClickAction("Go To Contacts", My.Resources.ACTContact, New RightClickAction.RightClickActionEventHandler(AddressOf GoToContact)))
            End If

            Return actions
        End Get
    End Property

    Private Sub GoToGroup(sender As Object, e As RightClickAction.RightClickActionEventArgs)

        Dim groupids As New ArrayList
        Dim records As List(Of Guid) = GetSelectedRecordIDs(e.SelectedObjects)

        For Each grp As Act.Framework.Groups.Group In Globals.ACTApp.Groups.GetGroupsByID(Nothing, records.ToArray)
            If Not groupids.Contains(grp.ID) Then
                groupids.Add(grp.ID)
            End If
        Next

        If groupids.Count = 0 Then
            Return
        End If

        Dim groups As Act.Framework.Groups.GroupList = Globals.ACTApp.Groups.GetGroupsByID(Nothing, CType(groupids.ToArray(GetType(Guid)), Guid()))

        Dim m As Reflection.MethodInfo = GetType(Act.UI.UIGroupManager).GetMethod("ShowGroup", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public, Nothing, New Type() {GetType(Act.Framework.Groups.Group)}, Nothing)
        m.Invoke(Globals.ACTUI.UIGroupManager, New Object() {groups(0)})

    End Sub

    Private Sub GoToContact(sender As Object, e As RightClickAction.RightClickActionEventArgs)

        Try

            Dim contactids As New ArrayList

            Dim records As List(Of Guid) = GetSelectedRecordIDs(e.SelectedObjects)

            'get the contacts associated with the group

            For Each grp As Act.Framework.Groups.Group In Globals.ACTApp.Groups.GetGroupsByID(Nothing, records.ToArray)
                For Each cnt As Act.Framework.Contacts.Contact In grp.GetContacts(Nothing)
                    If Not contactids.Contains(cnt.ID) Then
                        contactids.Add(cnt.ID)
                    End If
                Next
            Next

            Dim contacts As Act.Framework.Contacts.ContactList = Globals.ACTApp.Contacts.GetContactsByID(Nothing, CType(contactids.ToArray(GetType(Guid)), Guid()))

            Dim m As Reflection.MethodInfo = GetType(Act.UI.ActApplicationState).GetMethod("SetCurrentContactList", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public, Nothing, New Type() {GetType(Act.Framework.Contacts.ContactList), GetType(Act.Framework.Contacts.IContactSource)}, Nothing)
            m.Invoke(Globals.ACTUI.ApplicationState, New Object() {contacts, Globals.ACTApp.Lookups.LookupContacts(contacts)})

            If contactids.Count > 1 Then
                Globals.ACTUI.UIContactManager.ShowListView()
            ElseIf contactids.Count = 1 Then
                Globals.ACTUI.UIContactManager.ShowDetailView()
            End If
        Catch ex As Exception
            ErrorController.HandleError(ex, "Could not go to the contacts")
        End Try

    End Sub

End Class
