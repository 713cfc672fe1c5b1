' Configures the shared advanced-query engine for contact records. It also supplies
' contact-specific list columns, graph fields and navigation for a dashboard component built on
' AdvancedQueryInfo. LoadQueries replaces the engine's global base-query list with the contact
' entity queries plus a contact-to-contact relationship query. PropertiesForm calls LoadQueries
' before the base dialog is built, so the dialog sees contact queries. DefaultFields picks its
' columns from the base query the saved QueryItems use, and right-click actions turn the selected
' rows into contact IDs and move the Act! UI to the matching contacts, companies or opportunities.
Imports System.Windows.Forms
Imports Act.UI
Imports Act.UI.Core
Imports Act.Framework
Imports Act.Framework.MutableEntities
Imports Act.Framework.ComponentModel
Imports Act.Framework.Companies
Imports Act.Framework.Lookups
Imports Act.Framework.Groups
Imports Act.Framework.Contacts
Imports Act.Framework.Opportunities
Imports Act.Shared.Collections
Imports Act.Shared

Imports Norreren.QueryFramework
Imports Norreren.AdvancedQuery
Imports Norreren.AdvancedQuery.My.Resources
Imports System.Drawing

Public Class ContactAdvancedQuery
    Inherits AdvancedQueryInfo

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Contact Query"
        End Get
    End Property
    Public Overrides ReadOnly Property Description() As String
        Get
            Return "Returns a list of contacts using advanced querying.  Get special lists of contacts such as contacts with history, or contacts without history."
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayGroup() As String
        Get
            Return "Contact"
        End Get
    End Property
    Public Overrides ReadOnly Property ComponentType() As ComponentTypes
        Get
            Return ComponentTypes.ContactAdvancedQuery
        End Get
    End Property

#Region "BaseQuery"

    ''' <summary>
    ''' The table name is used as the ReturnEntity of added base queries and as the table key that
    ''' GetField receives for columns and graph fields.
    ''' </summary>
    Public Overrides ReadOnly Property BaseTable() As String
        Get
            Return "CONTACT"
        End Get
    End Property

    Protected Overrides ReadOnly Property BaseTableDisplayName() As String
        Get
            Return "Contacts"
        End Get
    End Property

    Public Overrides ReadOnly Property IsAllowed() As Boolean
        Get
            If Norreren.Globals.IsNorrerenEdition Then
                Return True
            Else
                Return True
            End If
        End Get
    End Property
#End Region

#Region "BaseQuery"
#Region "BaseQuery"


    ''' <summary>
    ''' Clearing first matters because BaseQueries lives on Globals.QueryEngine and is shared.
    ''' Without it, queries loaded by another component would remain listed beside the contact ones.
    ''' </summary>
    Public Overrides Sub LoadQueries()
        Globals.QueryEngine.BaseQueries.Clear()

        ' The {0} placeholder sits inside IN (...), so it takes a comma-separated list of contact
        ' IDs. The left join keeps contacts that have no company, with their company columns
        ' empty.
        ReturnSQL = "SELECT CONTACT.CONTACTID, CONTACT.*, COMPANY.* FROM CONTACT LEFT OUTER JOIN COMPANY ON CONTACT.COMPANYID = COMPANY.COMPANYID WHERE CONTACT.CONTACTID IN ({0})"


        LoadMainEntityQueries()
        ' Joins each Contact_Contact row to both contacts it links, aliased Contact1 and Contact2.
        ' DefaultFields uses these aliases, upper-cased, as table keys.
        Dim relquery As String = "SELECT Contact1.*, Contact2.*, Relationship.* FROM Contact AS Contact1 INNER JOIN Contact_Contact AS Relationship ON Contact1.ContactId = Relationship.ContactId1 INNER JOIN Contact AS Contact2 ON Contact2.ContactId = Relationship.ContactId2"

        ' ReturnSQL is left empty for this query, unlike the class-level ReturnSQL set above. Its
        ' Name is matched literally in DefaultFields, so a rename must happen in both places.
        Dim bq As New Norreren.QueryFramework.BaseQuery With {.Name = "Contacts with Relationships", .Description = "Allows you to query the relationships between Contact records.", .ReturnEntity = BaseTable, .ReturnSQL = "", .QuerySQL = relquery}

        Globals.QueryEngine.BaseQueries.Add(bq)
    End Sub

    ''' <summary>
    ''' Searches Act!'s contact field descriptors linearly by display name and returns the first
    ''' match, or Nothing when no descriptor has that name.
    ''' </summary>
    Private Function GetFD(ByVal DisplayName As String) As DBFieldDescriptor
        Dim fds As ContactFieldDescriptor() = ACTApp.Contacts.GetContactFieldDescriptors
        For Each fd In fds
            If DirectCast(fd, System.ComponentModel.MemberDescriptor).DisplayName = DisplayName Then
                Return fd
            End If
        Next
        Return Nothing
    End Function
#End Region

    ''' <summary>
    ''' LoadQueries runs before the base form is built, so the shared engine already holds the
    ''' contact base queries when the dialog reads them.
    ''' </summary>
    Public Overrides ReadOnly Property PropertiesForm() As Form
        Get

            LoadQueries()
            Return MyBase.PropertiesForm

        End Get
    End Property


    ''' <summary>
    ''' Copies the dialog's query items back only when it closes with OK. The handler is removed
    ''' first so the dialog drops its reference to this component.
    ''' </summary>
    Private Sub aq_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        RemoveHandler DirectCast(sender, Form).Closing, AddressOf aq_Closing
        Dim aq As Norreren.AdvancedQuery.AdvancedQuery = DirectCast(sender, Norreren.AdvancedQuery.AdvancedQuery)
        If aq.DialogResult = DialogResult.OK Then
            QueryItems = aq.QueryItems
        End If
    End Sub
#End Region


#Region "Graph Options"
    Public Overrides ReadOnly Property GraphShortFieldList() As System.Collections.ICollection
        Get
            Return New ArrayList(New IField() {GetField(BaseTable, "City"), GetField(BaseTable, "Create Date"),
                                               GetField(BaseTable, "ID/Status"), GetField(BaseTable, "Record Manager"),
                                                GetField(BaseTable, "State"), GetField(BaseTable, "Referred By")})
        End Get
    End Property

    ''' <summary>
    ''' The column set follows the saved base query. The relationship query shows both contacts side
    ''' by side with the relationship between them; every other query shows the standard contact
    ''' columns. Each column starts 100 wide.
    ''' </summary>
    Public Overrides ReadOnly Property DefaultFields() As System.Collections.ICollection
        Get
            Dim nc As New ArrayList
            If QueryItems.BaseQuery.Name = "Contacts with Relationships" Then
                nc.Add(New ListColumn(GetField("RELATIONSHIP", "Relationship From"), 100))
                nc.Add(New ListColumn(GetField("CONTACT1", "Company"), 100))
                nc.Add(New ListColumn(GetField("CONTACT1", "Contact"), 100))
                nc.Add(New ListColumn(GetField("CONTACT1", "ID/Status"), 100))
                nc.Add(New ListColumn(GetField("RELATIONSHIP", "Relationship"), 100))
                nc.Add(New ListColumn(GetField("CONTACT2", "Company"), 100))
                nc.Add(New ListColumn(GetField("CONTACT2", "Contact"), 100))
                nc.Add(New ListColumn(GetField("CONTACT2", "ID/Status"), 100))
            Else
                nc.Add(New ListColumn(GetField(BaseTable, "Company"), 100))
                nc.Add(New ListColumn(GetField(BaseTable, "Contact"), 100))
                nc.Add(New ListColumn(GetField(BaseTable, "Phone"), 100))
                nc.Add(New ListColumn(GetField(BaseTable, "Address 1"), 100))
                nc.Add(New ListColumn(GetField(BaseTable, "City"), 100))
                nc.Add(New ListColumn(GetField(BaseTable, "State"), 100))
                nc.Add(New ListColumn(GetField(BaseTable, "E-mail"), 100))
                nc.Add(New ListColumn(GetField(BaseTable, "ID/Status"), 100))
            End If

            Return nc
        End Get
    End Property
    Public Overrides ReadOnly Property DefaultGraphCategoryField() As IField
        Get
            Return GetField(BaseTable, "Record Manager")
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultGraphGroupField() As IField
        Get
            Return Nothing
        End Get
    End Property

#End Region

#Region "Drill Downs"

    Public Overrides Sub DoubleClickAction(ByVal Component As Object)

    End Sub

    ''' <summary>
    ''' Looks up one contact by ID and returns its mutable entity, or Nothing when no contact has
    ''' that ID.
    ''' </summary>
    Public Overrides Function GetComponent(ID As Guid) As Object
        Dim contacts As ContactList = ACTApp.Contacts.GetContactsByID(Nothing, {ID})
        If contacts.Count > 0 Then
            Return contacts.GetMutableEntity(0)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' The menu is filled only when the Act! UI is present; otherwise callers get an empty list and
    ''' no navigation.
    ''' </summary>
    Public Overrides ReadOnly Property RightClickActions(ByVal SampleData As System.Collections.ICollection) As Generic.List(Of RightClickAction)
        Get
            Dim RCA As New List(Of RightClickAction)
            If Not ACTUI Is Nothing Then
                RCA.Add(New RightClickAction("Go To Contact", My.Resources.ACTContact, AddressOf GoToContact))
                RCA.Add(New RightClickAction("-", Nothing))
                RCA.Add(New RightClickAction("Go To Company", My.Resources.ACTCompany, AddressOf GoToCompany))
                RCA.Add(New RightClickAction("Go To Opportunity", My.Resources.ACTOpportunity, AddressOf GoToOpportunity))
            End If
            Return RCA
        End Get
    End Property
    ''' <summary>
    ''' Reloading through GetContactsByID drops IDs that no longer exist, and the Contains check
    ''' removes duplicates, so ids holds each existing contact once. Example: rows for contacts A, A
    ''' and B give ids A and B, which opens the list view.
    ''' </summary>
    Private Sub GoToContact(ByVal sender As Object, ByVal e As RightClickAction.RightClickActionEventArgs)
        Dim ids As New ArrayList
        Dim contactIDs As List(Of Guid) = GetSelectedRecordIDs(e.SelectedObjects)

        For Each C As Contact In ACTApp.Contacts.GetContactsByID(Nothing, contactIDs.ToArray)
            If Not ids.Contains(C.ID) Then
                ids.Add(C.ID)
            End If
        Next

        Dim g As ContactList = ACTApp.Contacts.GetContactsByID(Nothing, DirectCast(ids.ToArray(GetType(Guid)), Guid()))

        ' SetCurrentContactList is found by reflection with the exact ContactList and
        ' IContactSource signature, which selects the overload that takes a source. The source
        ' passed is a lookup built from the same list.
        GetType(ActApplicationState).GetMethod("SetCurrentContactList", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public, Nothing, {GetType(ContactList), GetType(IContactSource)}, Nothing) _
                       .Invoke(ACTUI.ApplicationState, {g, ACTApp.Lookups.LookupContacts(g)})

        ' More than one contact opens the list view, one opens the detail view, and none leaves
        ' the UI unchanged.
        If ids.Count > 1 Then
            ACTUI.UIContactManager.ShowListView()
        ElseIf ids.Count = 1 Then
            ACTUI.UIContactManager.ShowDetailView()
        End If

    End Sub

    ''' <summary>
    ''' Gathers every opportunity of every selected contact, each ID once, so an opportunity shared
    ''' by two contacts appears a single time.
    ''' </summary>
    Private Sub GoToOpportunity(ByVal sender As Object, ByVal e As RightClickAction.RightClickActionEventArgs)
        Dim ids As New ArrayList
        Dim contactIDs As List(Of Guid) = GetSelectedRecordIDs(e.SelectedObjects)
        For Each C As Contact In ACTApp.Contacts.GetContactsByID(Nothing, contactIDs.ToArray)
            For Each o As Opportunity In C.GetOpportunities(Nothing, Nothing)
                If Not ids.Contains(o.ID) Then
                    ids.Add(o.ID)
                End If
            Next
        Next

        ' Uses the same reflective call as GoToContact, but passes no opportunity source.
        GetType(ActApplicationState).GetMethod("SetCurrentOpportunityList", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public, Nothing, {GetType(OpportunityList), GetType(IOpportunitySource)}, Nothing) _
               .Invoke(ACTUI.ApplicationState, {ACTApp.Opportunities.GetOpportunitiesByID(Nothing, DirectCast(ids.ToArray(GetType(Guid)), Guid())), Nothing})

        If ids.Count > 1 Then
            ACTUI.UIOpportunityManager.ShowListView()
        ElseIf ids.Count = 1 Then
            ACTUI.UIOpportunityManager.ShowDetailView()
        End If
    End Sub


    ''' <summary>
    ''' Maps each selected contact to its company and removes duplicates, so ten contacts at one
    ''' company give a single ID and the detail view. With several companies, the first is shown
    ''' before the list view opens. An exception at any step ends the action without further view
    ''' changes.
    ''' </summary>
    Private Sub GoToCompany(ByVal sender As Object, ByVal e As RightClickAction.RightClickActionEventArgs)
        Try
            Dim ids As New ArrayList
            Dim contactIDs As List(Of Guid) = GetSelectedRecordIDs(e.SelectedObjects)

            For Each C As Contact In ACTApp.Contacts.GetContactsByID(Nothing, contactIDs.ToArray)
                For Each c2 As Company In ACTApp.Companies.GetCompaniesByID(Nothing, {C.CompanyID})
                    If Not ids.Contains(c2.ID) Then
                        ids.Add(c2.ID)
                    End If
                Next
            Next

            ACTUI.ApplicationState.CurrentCompanyList = ACTApp.Companies.GetCompaniesByID(Nothing, DirectCast(ids.ToArray(GetType(Guid)), Guid()))

            If ids.Count > 1 Then
                ACTUI.UICompanyManager.ShowCompany(ACTApp.Companies.GetCompaniesByID(Nothing, DirectCast(ids.ToArray(GetType(Guid)), Guid()))(0))
                ACTUI.UICompanyManager.ShowListView()
            ElseIf ids.Count = 1 Then
                ACTUI.UICompanyManager.ShowCompany(ACTApp.Companies.GetCompaniesByID(Nothing, DirectCast(ids.ToArray(GetType(Guid)), Guid()))(0))
                ACTUI.UICompanyManager.ShowDetailView()
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Collects, without duplicates, the dynamic groups each selected contact belongs to. It then
    ''' shows the first group and opens the group list view; an exception ends the action quietly.
    ''' </summary>
    Private Sub GoToGroup(ByVal sender As Object, ByVal e As RightClickAction.RightClickActionEventArgs)
        Try
            Dim ids As New ArrayList
            Dim contactIDs As List(Of Guid) = GetSelectedRecordIDs(e.SelectedObjects)

            For Each C As Contact In ACTApp.Contacts.GetContactsByID(Nothing, contactIDs.ToArray)
                For Each g As Group In ACTApp.Groups.GetContactDynamicGroupMembership(C, Nothing)
                    If Not ids.Contains(g.ID) Then
                        ids.Add(g.ID)
                    End If
                Next
            Next

            ACTUI.UIGroupManager.ShowGroup(ACTApp.Groups.GetGroupsByID(Nothing, DirectCast(ids.ToArray(GetType(Guid)), Guid()))(0))
            ACTUI.UIGroupManager.ShowListView()

        Catch ex As Exception


        End Try
    End Sub

#End Region

End Class
