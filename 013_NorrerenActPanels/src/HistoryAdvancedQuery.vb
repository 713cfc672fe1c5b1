' Defines the history version of an advanced query: the base table, display names, default list
' and graph columns, and the base queries that produce lists of history rows. LoadQueries clears
' the global query engine's base-query list and refills it. PropertiesForm calls LoadQueries each
' time before returning the base form. Every ReturnSQL puts the history ID in the first column.
' The double-click and right-click handlers read that ID from each row, load full history records
' through a history manager built by reflection, and then show a history dialog, delete records,
' or switch the main view to the linked contacts, companies, groups or opportunities.
Imports Norreren.AdvancedQuery
Imports Act.Framework.Contacts
Imports Act.Shared.Collections
Imports Act.Framework.Groups
Imports Act.Framework.Companies
Imports Act.Framework.Opportunities
Imports Act.UI
Imports Act.Framework
Imports Norreren.QueryFramework

Public Class HistoryAdvancedQuery
    Inherits AdvancedQueryInfo

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "History Query"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "Returns a list of histories using advanced querying.  Get special lists of histories."
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayGroup() As String
        Get
            Return "Notes/History"
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentType() As Globals.ComponentTypes
        Get
            Return Globals.ComponentTypes.HistoryAdvancedQuery
        End Get
    End Property

    ''' <summary>
    ''' HISTORY is passed as {0} to the ReturnSQL templates, so it also forms the ID column name
    ''' HISTORYID and must match the table's key column.
    ''' </summary>
    Public Overrides ReadOnly Property BaseTable() As String
        Get
            Return "HISTORY"
        End Get
    End Property

    Protected Overrides ReadOnly Property BaseTableDisplayName() As String
        Get
            Return "Histories"
        End Get
    End Property

    Public Overrides ReadOnly Property IsAllowed() As Boolean
        Get
            If Norreren.Globals.IsNorrerenEdition = True Then
                Return True
            Else
                Return True
            End If
        End Get
    End Property

    ''' <summary>
    ''' Clearing the shared list first means repeated calls from PropertiesForm do not add duplicate
    ''' entries. Queries then appear in the order they are added. Each BaseQuery pairs a QuerySQL
    ''' that selects history IDs with a ReturnSQL that keeps a {0} placeholder for that ID query.
    ''' </summary>
    Public Overrides Sub LoadQueries()
        Globals.QueryEngine.BaseQueries.Clear()

        ' Template for the linked base queries: {0} is the base table and {1} the linked
        ' entity. The text ends with an open "IN (", and each ReturnSQL appends " {0})" after
        ' String.Format has run, so that {0} survives as a placeholder for the id subquery.
        ' For example, String.Format(sqlTemplate, "HISTORY", "CONTACT") & " {0})" gives "... WHERE
        ' "HISTORY".HISTORYID IN ( {0})".
        Dim sqlTemplate =
            "SELECT ""{0}"".{0}ID, ""{0}"".*, ""{1}"".* FROM ""{0}"" LEFT OUTER JOIN ""{1}_HISTORY"" ON HISTORY.HISTORYID = ""{1}_HISTORY"".HISTORYID" &
            " INNER JOIN ""{1}"" ON ""{1}"".""{1}ID"" = ""{1}_HISTORY"".""{1}ID"" WHERE ""{0}"".{0}ID IN ("
        ' sqlTemplate2 first holds the unfiltered ID query used only by "Histories". It is
        ' reassigned twice below, so each Add must come after the assignment it reads.
        Dim sqlTemplate2 =
            "SELECT HISTORY.HISTORYID FROM HISTORY"

        ' The only query without a join. The ReturnSQL becomes SELECT "HISTORY".HISTORYID,
        ' "HISTORY".* FROM "HISTORY" WHERE "HISTORY".HISTORYID IN ( {0}).
        Globals.QueryEngine.BaseQueries.Add(New BaseQuery With {.Name = "Histories",
            .Description = "",
            .ReturnEntity = BaseTable,
            .ReturnSQL = String.Format("SELECT ""{0}"".{0}ID, ""{0}"".* FROM ""{0}"" WHERE ""{0}"".{0}ID IN (", BaseTable) & " {0})",
            .QuerySQL = sqlTemplate2})

        ' {0} is the linking entity. For "COMPANY" this gives SELECT HISTORY.HISTORYID FROM
        ' "COMPANY" INNER JOIN COMPANY_HISTORY ON "COMPANY".COMPANYID = COMPANY_HISTORY.COMPANYID
        ' INNER JOIN HISTORY ON COMPANY_HISTORY.HISTORYID = HISTORY.HISTORYID. The inner joins
        ' leave out histories with no link to that entity, and a history linked to two companies
        ' yields its ID twice.
        sqlTemplate2 =
            "SELECT HISTORY.HISTORYID FROM ""{0}"" INNER JOIN {0}_HISTORY" &
            " ON ""{0}"".{0}ID = {0}_HISTORY.{0}ID" &
            " INNER JOIN HISTORY ON {0}_HISTORY.HISTORYID = HISTORY.HISTORYID"

        ' Stored in the inherited DefaultQuery as well as added to the list, which makes the
        ' contact-linked query the default one.
        DefaultQuery = New BaseQuery With {.Name = "Histories Linked To Contacts",
            .Description = "",
            .ReturnEntity = BaseTable,
            .ReturnSQL = String.Format(sqlTemplate, BaseTable, "CONTACT") & " {0})",
            .QuerySQL = String.Format(sqlTemplate2, "CONTACT")}
        Globals.QueryEngine.BaseQueries.Add(DefaultQuery)

        Globals.QueryEngine.BaseQueries.Add(New BaseQuery With {.Name = "Histories Linked To Companies",
            .Description = "",
            .ReturnEntity = BaseTable,
            .ReturnSQL = String.Format(sqlTemplate, BaseTable, "COMPANY") & " {0})",
            .QuerySQL = String.Format(sqlTemplate2, "COMPANY")})

        ' GROUP is also an SQL keyword. The double quotes the templates put around "{0}" and "{1}"
        ' let it be used as a table name in the FROM and JOIN clauses.
        Globals.QueryEngine.BaseQueries.Add(New BaseQuery With {.Name = "Histories Linked To Groups",
            .Description = "",
            .ReturnEntity = BaseTable,
            .ReturnSQL = String.Format(sqlTemplate, BaseTable, "GROUP") & " {0})",
            .QuerySQL = String.Format(sqlTemplate2, "GROUP")})

        Globals.QueryEngine.BaseQueries.Add(New BaseQuery With {.Name = "Histories Linked To Opportunities",
            .Description = "",
            .ReturnEntity = BaseTable,
            .ReturnSQL = String.Format(sqlTemplate, BaseTable, "OPPORTUNITY") & " {0})",
            .QuerySQL = String.Format(sqlTemplate2, "OPPORTUNITY")})

        ' Added only for this edition or the "evrivan" option. Each company history is joined
        ' to every opportunity of that company, so a history with three company opportunities
        ' appears three times. HISTORYID stays first so dr(0) still holds the ID.
        If Norreren.Globals.IsNorrerenEdition = True OrElse Norreren.Globals.CheckCustomOption("evrivan") Then
            ' Unlike the earlier templates, this SQL is used as it stands without String.Format,
            ' and it returns full history, company and opportunity columns rather than IDs alone.
            sqlTemplate2 =
                "SELECT HISTORY.HISTORYID, HISTORY.*, COMPANY.*, OPPORTUNITY.* FROM COMPANY" &
                " INNER JOIN COMPANY_HISTORY ON COMPANY.COMPANYID = COMPANY_HISTORY.COMPANYID" &
                " INNER JOIN HISTORY ON COMPANY_HISTORY.HISTORYID = HISTORY.HISTORYID" &
                " INNER JOIN COMPANY_OPPORTUNITY ON COMPANY_OPPORTUNITY.COMPANYID = COMPANY.COMPANYID" &
                " INNER JOIN OPPORTUNITY ON OPPORTUNITY.OPPORTUNITYID = COMPANY_OPPORTUNITY.OPPORTUNITYID"

            Globals.QueryEngine.BaseQueries.Add(New BaseQuery With {.Name = "Histories Linked To Companies and all Company Opportunities",
                .Description = "",
                .ReturnEntity = BaseTable,
                .ReturnSQL = ReturnSQL,
                .QuerySQL = sqlTemplate2})
        End If
    End Sub

    ''' <summary>
    ''' The base-query list lives on the global engine rather than on this instance, so it is
    ''' refilled with this type's queries before the base form is returned.
    ''' </summary>
    Public Overrides ReadOnly Property PropertiesForm() As System.Windows.Forms.Form
        Get
            LoadQueries()
            Return MyBase.PropertiesForm
        End Get
    End Property

    ''' <summary>
    ''' Detaches itself first, so it runs once per form. It copies QueryItems only when the dialog
    ''' closes with OK, so a cancelled dialog keeps the previous items. The sender must be an
    ''' AdvancedQuery for the assignment below to succeed.
    ''' </summary>
    Private Sub aq_Closing(ByVal sender As Object, e As System.ComponentModel.CancelEventArgs)
        RemoveHandler CType(sender, System.Windows.Forms.Form).Closing, AddressOf aq_Closing
        Dim aq As Norreren.AdvancedQuery.AdvancedQuery = sender
        If aq.DialogResult = Windows.Forms.DialogResult.OK Then
            QueryItems = aq.QueryItems
        End If
    End Sub

    ''' <summary>
    ''' Fields are looked up by display name on the history table, in the order the short graph list
    ''' shows them.
    ''' </summary>
    Public Overrides ReadOnly Property GraphShortFieldList() As System.Collections.ICollection
        Get
            Dim cols As New ArrayList
            cols.Add(GetField(BaseTable, "Start Date/Time"))
            cols.Add(GetField(BaseTable, "History Type"))
            cols.Add(GetField(BaseTable, "Record Manager"))
            Return cols
        End Get
    End Property

    ''' <summary>
    ''' The default result columns, in display order: start date/time, type, regarding and record
    ''' manager.
    ''' </summary>
    Public Overrides ReadOnly Property DefaultFields() As System.Collections.ICollection
        Get
            Dim cols As New ArrayList
            cols.Add(New Norreren.ListColumn(GetField(BaseTable, "Start Date/Time"), 100))
            cols.Add(New Norreren.ListColumn(GetField(BaseTable, "History Type"), 100))
            cols.Add(New Norreren.ListColumn(GetField(BaseTable, "Regarding"), 100))
            cols.Add(New Norreren.ListColumn(GetField(BaseTable, "Record Manager"), 100))
            Return cols
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultGraphCategoryField() As Norreren.IField
        Get
            Return GetField(BaseTable, "Record Manager")
        End Get
    End Property

    ''' <summary>
    ''' No default group field is offered; only the category field has a default.
    ''' </summary>
    Public Overrides ReadOnly Property DefaultGraphGroupField() As Norreren.IField
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Component must be a DataRow whose first column is a Guid history ID, which every ReturnSQL
    ''' supplies. Both casts run before the Try, so a different object or a non-Guid first column
    ''' raises to the caller instead of showing the message.
    ''' </summary>
    Public Overrides Sub DoubleClickAction(ByVal Component As Object)
        Dim dr As System.Data.DataRow = Component
        Dim ID As Guid = dr(0)
        Try
            Dim h As Act.Framework.Histories.History = GetHistory(ID)
            If h IsNot Nothing Then
                ' The dialog's constructor is non-public, so it is created by reflection with
                ' NonPublic binding. The arguments go in constructor order: UI, history, current
                ' user ID, current contact and supplemental file manager.
                Dim ch As Act.UI.History.NuRecordHistoryDialog = Activator.CreateInstance(GetType(Act.UI.History.NuRecordHistoryDialog), Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.CreateInstance, Nothing, New Object() {Globals.ACTUI, h, Globals.ACTApp.CurrentUser.ID, Globals.ACTUI.ApplicationState.CurrentContact, Globals.ACTApp.SupplementalFileManager}, Nothing)
                ch.ShowDialog()
            End If
        Catch ex As Exception
            MsgBox("The history could not be shown.", MsgBoxStyle.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a new history manager on every call. It loads the internal HistoryManagerDB type from
    ''' the framework assembly, reads the non-public CommandLoader property of the session manager,
    ''' and invokes the non-public GetAttachmentProxy. These values go to the constructor with the
    ''' application and the user ID. Loading the type sits outside the Try and throws if the type is
    ''' missing. Any later failure shows a message and returns Nothing, so callers must test for
    ''' Nothing. getdata is late-bound on Object.
    ''' </summary>
    Private Function GetHistory(ByVal ID As Guid) As Act.Framework.Histories.History
        Dim history As Object = GetType(Act.Framework.ActFramework).Assembly.GetType("Act.Framework.Histories.HistoryManagerDB", True)
        Try
            Dim cmdlProp As System.Reflection.PropertyInfo = GetType(Act.Framework.Security.SessionManager).GetProperty("CommandLoader", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.GetProperty)
            Dim getproxymeth As System.Reflection.MethodInfo = GetType(Act.Framework.SupplementalFiles.SupplementalFileManager).GetMethod("GetAttachmentProxy", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            Dim historyManager As Object = Activator.CreateInstance(history, New Object() {Globals.ACTApp, cmdlProp.GetValue(Globals.ACTApp.SessionManager, Nothing), Globals.ACTApp.CurrentUser.ID, getproxymeth.Invoke(Globals.ACTApp.SupplementalFileManager, New Object() {})})
            Return historyManager.getdata(ID)
        Catch ex As Exception
            MsgBox("The history could not be retrieved.", MsgBoxStyle.Information)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same construction as the single-ID overload, but it fetches all IDs in one getdatarange
    ''' call. On failure it returns Nothing, and every right-click handler tests for that before
    ''' looping.
    ''' </summary>
    Private Function GetHistory(ByVal ID() As Guid) As Act.Shared.Collections.IData()
        Dim history As Object = GetType(Act.Framework.ActFramework).Assembly.GetType("Act.Framework.Histories.HistoryManagerDB", True)
        Try
            Dim cmdlProp As System.Reflection.PropertyInfo = GetType(Act.Framework.Security.SessionManager).GetProperty("CommandLoader", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.GetProperty)
            Dim getproxymeth As System.Reflection.MethodInfo = GetType(Act.Framework.SupplementalFiles.SupplementalFileManager).GetMethod("GetAttachmentProxy", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            Dim historyManager As Object = Activator.CreateInstance(history, New Object() {Globals.ACTApp, cmdlProp.GetValue(Globals.ACTApp.SessionManager, Nothing), Globals.ACTApp.CurrentUser.ID, getproxymeth.Invoke(Globals.ACTApp.SupplementalFileManager, New Object() {})})
            Return historyManager.getdatarange(ID)
        Catch ex As Exception
            MsgBox("The history could not be retrieved.", MsgBoxStyle.Information)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Actions are added only when the UI object exists; otherwise the list is empty and no menu
    ''' items appear.
    ''' </summary>
    Public Overrides ReadOnly Property RightClickActions(ByVal SampleData As System.Collections.ICollection) As System.Collections.Generic.List(Of Norreren.RightClickAction)
        Get
            Dim info As New List(Of RightClickAction)

            If Globals.ACTUI IsNot Nothing Then
                info.Add(New RightClickAction("Go To Contact", My.Resources.ACTContact, AddressOf GoToContact))
                info.Add(New RightClickAction("Go To Company", My.Resources.ACTCompany, AddressOf GoToCompany))
                info.Add(New RightClickAction("Go To Group", My.Resources.ACTGroup, AddressOf GoToGroup))
                info.Add(New RightClickAction("Go To Opportunity", My.Resources.ACTOpportunity, AddressOf GoToOpportunity))

                info.Add(New RightClickAction("-", Nothing, Nothing))
                info.Add(New RightClickAction("Delete History", My.Resources.Delete, AddressOf mnuDeleteHistory_Click))
            End If

            Return info
        End Get
    End Property

    ''' <summary>
    ''' Each selected item's Tag must be the result DataRow, and column 0 holds the history ID.
    ''' Duplicates are kept: the company-opportunity query can list one history several times, so
    ''' its ID repeats here.
    ''' </summary>
    Private Function GetIDs(ByVal LVIs As System.Collections.ICollection) As List(Of Guid)
        Dim ids As New List(Of Guid)
        For Each lvi As ListViewItem In LVIs
            Dim dr As DataRow = lvi.Tag
            ids.Add(dr.Item(0))
        Next
        Return ids
    End Function

    ''' <summary>
    ''' One confirmation covers the whole selection, whatever its size. If the histories cannot be
    ''' loaded, nothing is deleted. Otherwise each loaded history is deleted in turn.
    ''' </summary>
    Private Sub mnuDeleteHistory_Click(ByVal sender As Object, e As RightClickAction.RightClickActionEventArgs)
        Dim response As MsgBoxResult = MsgBox("Are you sure you want to delete this history?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Confirm")
        If response = MsgBoxResult.Yes Then
            Dim hids() As Guid = GetIDs(e.SelectedObjects).ToArray
            Dim ds() As Act.Shared.Collections.IData = GetHistory(hids)
            If ds Is Nothing Then Exit Sub
            For Each d In ds
                Dim h As Act.Framework.Histories.History = d
                Globals.ACTApp.Histories.DeleteHistory(h)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Gathers distinct contact IDs across all selected histories. For example, two histories that
    ''' both link contacts A and B give [A, B]. Histories with no contacts add nothing, and if no
    ''' contacts are found the current view is left unchanged.
    ''' </summary>
    Private Sub GoToContact(ByVal sender As Object, e As RightClickAction.RightClickActionEventArgs)
        Dim hids() As Guid = GetIDs(e.SelectedObjects).ToArray
        Dim cids As New List(Of Guid)
        Dim ds() As Act.Shared.Collections.IData = GetHistory(hids)
        If ds Is Nothing Then Exit Sub
        For Each d In ds
            Dim h As Act.Framework.Histories.History = d
            If h.ContactList IsNot Nothing AndAlso h.ContactList.Count > 0 Then
                For Each c As Act.Framework.Contacts.Contact In h.ContactList
                    If Not cids.Contains(c.ID) Then
                        cids.Add(c.ID)
                    End If
                Next
            End If
        Next
        Dim l As ContactList = Globals.ACTApp.Contacts.GetContactsByID(Nothing, cids.ToArray)

        If l IsNot Nothing AndAlso l.Count > 0 Then
            ' The SetCurrentContactList overload is chosen by its exact (ContactList,
            ' IContactSource, Boolean) signature. The source passed is a lookup built from the
            ' same list.
            Dim mi As Reflection.MethodInfo = GetType(ActApplicationState).GetMethod("SetCurrentContactList", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance, Nothing, New System.Type() {GetType(ContactList), GetType(Act.Framework.Contacts.IContactSource), GetType(Boolean)}, Nothing)
            mi.Invoke(Globals.ACTUI.ApplicationState, New Object() {l, Globals.ACTApp.Lookups.LookupContacts(l), False})
            ' A single contact opens the detail view; two or more open the list view.
            If l.Count = 1 Then
                Globals.ACTUI.UIContactManager.ShowDetailView()
            Else
                Globals.ACTUI.UIContactManager.ShowListView()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same distinct-ID gathering as GoToContact, for companies. Here the company list is assigned
    ''' directly to CurrentCompanyList, and nothing changes when no companies are linked.
    ''' </summary>
    Private Sub GoToCompany(ByVal sender As Object, e As RightClickAction.RightClickActionEventArgs)
        Dim hids() As Guid = GetIDs(e.SelectedObjects).ToArray
        Dim cids As New List(Of Guid)
        Dim ds() As Act.Shared.Collections.IData = GetHistory(hids)
        If ds Is Nothing Then Exit Sub
        For Each d In ds
            Dim h As Act.Framework.Histories.History = d
            If h.CompanyList IsNot Nothing AndAlso h.CompanyList.Count > 0 Then
                For Each c As Act.Framework.Companies.Company In h.CompanyList
                    If Not cids.Contains(c.ID) Then
                        cids.Add(c.ID)
                    End If
                Next
            End If
        Next
        Dim l As CompanyList = Globals.ACTApp.Companies.GetCompaniesByID(Nothing, cids.ToArray)

        If l IsNot Nothing AndAlso l.Count > 0 Then
            Globals.ACTUI.ApplicationState.CurrentCompanyList = l
            If l.Count = 1 Then
                Globals.ACTUI.UICompanyManager.ShowDetailView()
            Else
                Globals.ACTUI.UICompanyManager.ShowListView()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for groups: distinct group IDs are collected, CurrentGroupList is set, and the
    ''' detail or list view is shown based on the count.
    ''' </summary>
    Private Sub GoToGroup(ByVal sender As Object, e As RightClickAction.RightClickActionEventArgs)
        Dim hids() As Guid = GetIDs(e.SelectedObjects).ToArray
        Dim cids As New List(Of Guid)
        Dim ds() As Act.Shared.Collections.IData = GetHistory(hids)
        If ds Is Nothing Then Exit Sub
        For Each d In ds
            Dim h As Act.Framework.Histories.History = d
            If h.GroupList IsNot Nothing AndAlso h.GroupList.Count > 0 Then
                For Each c As Act.Framework.Groups.Group In h.GroupList
                    If Not cids.Contains(c.ID) Then
                        cids.Add(c.ID)
                    End If
                Next
            End If
        Next
        Dim l As GroupList = Globals.ACTApp.Groups.GetGroupsByID(Nothing, cids.ToArray)

        If l IsNot Nothing AndAlso l.Count > 0 Then
            Globals.ACTUI.ApplicationState.CurrentGroupList = l
            If l.Count = 1 Then
                Globals.ACTUI.UIGroupManager.ShowDetailView()
            Else
                Globals.ACTUI.UIGroupManager.ShowListView()
            End If
        End If
    End Sub

    ''' <summary>
    ''' cids is an ArrayList, so ToArray(GetType(Guid)) turns it into the Guid array the lookup
    ''' expects. Unlike the other handlers, this one has no test for an empty result: with zero IDs
    ''' the view is still switched, and because the count is not 1 it goes to the list view.
    ''' </summary>
    Private Sub GoToOpportunity(ByVal sender As Object, e As RightClickAction.RightClickActionEventArgs)
        Dim hids() As Guid = GetIDs(e.SelectedObjects).ToArray
        Dim cids As New ArrayList
        Dim ds() As Act.Shared.Collections.IData = GetHistory(hids)
        If ds Is Nothing Then Exit Sub
        For Each d In ds
            Dim h As Act.Framework.Histories.History = d
            If h.OpportunityList IsNot Nothing AndAlso h.OpportunityList.Count > 0 Then
                For Each c As Act.Framework.Opportunities.Opportunity In h.OpportunityList
                    If Not cids.Contains(c.ID) Then
                        cids.Add(c.ID)
                    End If
                Next
            End If
        Next
        ' This SetCurrentOpportunityList overload is matched on (OpportunityList,
        ' IOpportunitySource), and Nothing is passed as the source.
        Dim mi As Reflection.MethodInfo = GetType(ActApplicationState).GetMethod("SetCurrentOpportunityList", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance, Nothing, New System.Type() {GetType(OpportunityList), GetType(Act.Framework.Opportunities.IOpportunitySource)}, Nothing)
        mi.Invoke(Globals.ACTUI.ApplicationState, New Object() {Globals.ACTApp.Opportunities.GetOpportunitiesByID(Nothing, cids.ToArray(GetType(Guid))), Nothing})
        If cids.Count = 1 Then
            Globals.ACTUI.UIOpportunityManager.ShowDetailView()
        Else
            Globals.ACTUI.UIOpportunityManager.ShowListView()
        End If
    End Sub

End Class
