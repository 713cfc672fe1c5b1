' Describes the notes table to an advanced-query framework and lets users act on the note rows it
' returns. The query engine gets a shared list of base queries, all notes plus notes joined to
' contacts, companies, groups and opportunities, each pairing a SQL that picks note IDs with a SQL
' that returns rows for those IDs. Grid rows carry the note ID in column 0; double-click and
' right-click handlers read it, load the notes through an internal note manager reached by
' reflection, and open the note dialog, delete notes, or switch the host UI to the linked records.
' LoadQueries must run before the properties form is shown, which PropertiesForm ensures.
Imports Norreren.QueryFramework
Imports System.Windows.Forms
Imports System.ComponentModel
Imports TeldaFen
Imports Norreren.AdvancedQuery

''' <summary>
''' Query description for notes, with fixed names, base table, default columns and graph fields
''' handed to the base query framework.
''' </summary>
Public Class NoteAdvancedQueryInfo
    Inherits AdvancedQueryInfo

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Note Query"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "Returns a list of notes using advanced querying.  Get special lists of notes."
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayGroup() As String
        Get
            Return "Notes/History"
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentType() As Globals.ComponentTypes
        Get
            Return Globals.ComponentTypes.NoteAdvancedQuery
        End Get
    End Property

    Public Overrides ReadOnly Property BaseTable() As String
        Get
            Return "NOTE"
        End Get
    End Property

    Protected Overrides ReadOnly Property BaseTableDisplayName() As String
        Get
            Return "Notes"
        End Get
    End Property

    ''' <summary>
    ''' The edition check has no body, so the result is True in every edition.
    ''' </summary>
    Public Overrides ReadOnly Property IsAllowed() As Boolean
        Get
            If Globals.IsNorrerenEdition Then
            End If

            Dim blnCanAccess As Boolean = True

            Return blnCanAccess
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds the engine's shared BaseQueries list from scratch and sets DefaultQuery to the
    ''' contacts entry.
    ''' </summary>
    Public Overrides Sub LoadQueries()
        ' Clearing first keeps repeated calls, such as each PropertiesForm read, from adding the
        ' same five queries again.
        Globals.QueryEngine.BaseQueries.Clear()

        ' {0} is the note table and {1} the linked entity. With ("NOTE", "CONTACT") this becomes
        ' SELECT "NOTE".NOTEID, "NOTE".*, "CONTACT".* FROM "NOTE" LEFT OUTER JOIN "CONTACT_NOTE"
        ' ... INNER JOIN "CONTACT" ... WHERE "NOTE".NOTEID IN (. The ID column comes first, which
        ' is what the handlers read as column 0.
        Dim sqlTemplate As String = "SELECT ""{0}"".{0}ID, ""{0}"".*, ""{1}"".* FROM ""{0}"" LEFT OUTER JOIN ""{1}_NOTE"" ON NOTE.NOTEID = ""{1}_NOTE"".NOTEID INNER JOIN ""{1}"" ON ""{1}"".""{1}ID"" = ""{1}_NOTE"".""{1}ID"" WHERE ""{0}"".{0}ID IN ("

        ' Picks every note ID with no join, used by the plain "Notes" query.
        Dim sqlTemplate2 As String = "SELECT NOTE.NOTEID FROM NOTE"

        ' The " {0})" tail is appended after String.Format so its placeholder survives for the
        ' engine to fill later. Placed inside the template, it would be replaced by the table name
        ' at this point.
        Globals.QueryEngine.BaseQueries.Add(New BaseQuery With {
            .Name = "Notes",
            .Description = "",
            .ReturnEntity = Me.BaseTable,
            .ReturnSQL = String.Format("SELECT ""{0}"".{0}ID, ""{0}"".* FROM ""{0}"" WHERE ""{0}"".{0}ID IN (",
                Me.BaseTable) & " {0})",
            .QuerySQL = sqlTemplate2
        })

        ' For a linked entity, picks IDs of notes reached through the {0}_NOTE link table. With
        ' "CONTACT" this joins "CONTACT" to CONTACT_NOTE on CONTACTID, then to NOTE on NOTEID.
        sqlTemplate2 = "SELECT NOTE.NOTEID FROM ""{0}"" INNER JOIN {0}_NOTE ON ""{0}"".{0}ID = {0}_NOTE.{0}ID " &
            "INNER JOIN NOTE ON {0}_NOTE.NOTEID = NOTE.NOTEID"

        ' The contacts query is kept in DefaultQuery as well as added to the list below.
        DefaultQuery = New BaseQuery With {
        .Name = "Notes Linked To Contacts",
        .Description = "",
        .ReturnEntity = Me.BaseTable,
        .ReturnSQL = String.Format(sqlTemplate, Me.BaseTable, "CONTACT") & " {0})",
        .QuerySQL = String.Format(sqlTemplate2, "CONTACT")
        }

        Globals.QueryEngine.BaseQueries.Add(DefaultQuery)

        Globals.QueryEngine.BaseQueries.Add(New BaseQuery With {
            .Name = "Notes Linked To Companies",
            .Description = "",
            .ReturnEntity = Me.BaseTable,
            .ReturnSQL = String.Format(sqlTemplate, Me.BaseTable, "COMPANY") & " {0})",
            .QuerySQL = String.Format(sqlTemplate2, "COMPANY")
        })

        Globals.QueryEngine.BaseQueries.Add(New BaseQuery With {
            .Name = "Notes Linked To Groups",
            .Description = "",
            .ReturnEntity = Me.BaseTable,
            .ReturnSQL = String.Format(sqlTemplate, Me.BaseTable, "GROUP") & " {0})",
            .QuerySQL = String.Format(sqlTemplate2, "GROUP")
        })

        Globals.QueryEngine.BaseQueries.Add(New BaseQuery With {
            .Name = "Notes Linked To Opportunities",
            .Description = "",
            .ReturnEntity = Me.BaseTable,
            .ReturnSQL = String.Format(sqlTemplate, Me.BaseTable, "OPPORTUNITY") & " {0})",
            .QuerySQL = String.Format(sqlTemplate2, "OPPORTUNITY")
        })

    End Sub

    ''' <summary>
    ''' Reloads queries on every read so the base form always sees a full, fresh query list.
    ''' </summary>
    Public Overrides ReadOnly Property PropertiesForm() As System.Windows.Forms.Form
        Get
            'Make sure all the query configurations are available
            LoadQueries()

            Return MyBase.PropertiesForm
        End Get
    End Property

    ''' <summary>
    ''' Handles a closing query dialog. It first detaches itself so it runs once per form, then
    ''' copies the dialog's QueryItems only when the user confirmed with OK.
    ''' </summary>
    Private Sub aq_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Dim f As Form = DirectCast(sender, Form)
        RemoveHandler f.Closing, AddressOf aq_Closing

        Dim aq As AdvancedQuery.AdvancedQuery = DirectCast(sender, AdvancedQuery.AdvancedQuery)

        If aq.DialogResult = DialogResult.OK Then
            QueryItems = aq.QueryItems
        End If
    End Sub

    ''' <summary>
    ''' Fields are looked up by display name on the base table.
    ''' </summary>
    Public Overrides ReadOnly Property GraphShortFieldList() As System.Collections.ICollection
        Get
            'Use some default list
            Return New ArrayList(New Object() {GetField(Me.BaseTable, "Note Date"), GetField(Me.BaseTable, "Record Manager")})
        End Get
    End Property

    ''' <summary>
    ''' Default grid layout has three columns, each 100 wide.
    ''' </summary>
    Public Overrides ReadOnly Property DefaultFields() As System.Collections.ICollection
        Get
            Return New ArrayList(New ListColumn() {
                New ListColumn(GetField(Me.BaseTable, "Note Date"), 100),
                New ListColumn(GetField(Me.BaseTable, "Note"), 100),
                New ListColumn(GetField(Me.BaseTable, "Record Manager"), 100)
                })
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultGraphCategoryField() As IField
        Get
            Return GetField(Me.BaseTable, "Record Manager")
        End Get
    End Property

    ''' <summary>
    ''' Returning Nothing means graphs get no default grouping field.
    ''' </summary>
    Public Overrides ReadOnly Property DefaultGraphGroupField() As IField
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Column 0 of the clicked row is the note ID, as placed first by each ReturnSQL. A Nothing
    ''' value becomes Guid.Empty.
    ''' </summary>
    Public Overrides Sub DoubleClickAction(ByVal Component As Object)
        Dim value As Object = DirectCast(Component, DataRow)(0)

        Dim Id As Guid = If(value Is Nothing, Nothing, DirectCast(value, Guid))

        ' Any failure while loading the note or building and showing the dialog is reported as one
        ' message, not raised to the grid.
        Try
            Dim note As Act.Framework.Notes.Note = Me.GetNote(Id)

            ' GetNote returns Nothing after showing its own message, so no dialog opens in that
            ' case.
            If note IsNot Nothing Then
                'this is done via reflection, because the static method does not exist in previously released versions of the framework
                Dim frm As Form = DirectCast(Activator.CreateInstance(GetType(Act.UI.Notes.NuInsertNoteDialog),
                    Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.CreateInstance, Nothing,
                    New Object() {Globals.ACTUI, note, Globals.ACTUI.ApplicationState.CurrentContact,
                    Globals.ACTApp.CurrentUser.ID}, Nothing), Act.UI.Notes.NuInsertNoteDialog)

                ' Shown modally, so the handler returns only after the dialog closes.
                frm.ShowDialog()
            End If
        Catch
            MsgBox("The note could not be shown.", MsgBoxStyle.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the internal note manager by reflection and loads one note by ID. Its constructor
    ''' takes the application, a command loader read from a non-public SessionManager property, the
    ''' current user ID, and an attachment proxy from a non-public method. GetData is called
    ''' late-bound on the created object.
    ''' </summary>
    Private Function GetNote(ByVal ID As Guid) As Act.Framework.Notes.Note
        ' throwOnError is True and this line is outside the Try, so a missing type raises an
        ' exception to the caller instead of returning Nothing.
        Dim noteManager As Object = GetType(Act.Framework.ActFramework).Assembly.GetType("Act.Framework.Notes.NoteManagerDB", True)

        Try
            Return DirectCast(Activator.CreateInstance(noteManager, New Object() {Globals.ACTApp,
                GetType(Act.Framework.Security.SessionManager).GetProperty("CommandLoader",
                Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.GetProperty).GetValue(Globals.ACTApp.SessionManager, Nothing),
                Globals.ACTApp.CurrentUser.ID,
                GetType(Act.Framework.SupplementalFiles.SupplementalFileManager).GetMethod("GetAttachmentProxy", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Globals.ACTApp.SupplementalFileManager, New Object() {})}).GetData(ID), Act.Framework.Notes.Note)
        Catch
            ' Failures inside the Try are reported here, and the function then falls through to
            ' return Nothing.
            MsgBox("The note could not be retrieved.", MsgBoxStyle.Information)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Same construction as the single-ID overload, but loads all IDs in one GetDataRange call. The
    ''' result is typed as IData so the handlers can cast each item to Note.
    ''' </summary>
    Private Function GetNote(ByVal ID() As Guid) As Act.Shared.Collections.IData()
        Dim noteManager As Object = GetType(Act.Framework.ActFramework).Assembly.GetType("Act.Framework.Notes.NoteManagerDB", True)

        Try
            Return DirectCast(Activator.CreateInstance(noteManager, New Object() {Globals.ACTApp,
            GetType(Act.Framework.Security.SessionManager).GetProperty("CommandLoader",
            Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.GetProperty).GetValue(Globals.ACTApp.SessionManager, Nothing),
            Globals.ACTApp.CurrentUser.ID,
            GetType(Act.Framework.SupplementalFiles.SupplementalFileManager).GetMethod("GetAttachmentProxy", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Globals.ACTApp.SupplementalFileManager, New Object() {})}).GetDataRange(ID), Act.Shared.Collections.IData())
        Catch
            MsgBox("The note could not be retrieved.", MsgBoxStyle.Information)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Actions are offered only when the host UI object exists; without it the list is empty and no
    ''' menu items appear.
    ''' </summary>
    Default Public Overrides ReadOnly Property RightClickActions(ByVal SampleData As System.Collections.ICollection) As System.Collections.Generic.List(Of RightClickAction)
        Get
            Dim actions As New List(Of RightClickAction)
            If Globals.ACTUI IsNot Nothing Then
                actions.Add(New RightClickAction("Go To Contact", My.Resources.ACTContact, AddressOf GoToContact))
                actions.Add(New RightClickAction("Go To Company", My.Resources.ACTCompany, AddressOf GoToCompany))
                actions.Add(New RightClickAction("Go To Group", My.Resources.ACTGroup, AddressOf GoToGroup))
                actions.Add(New RightClickAction("Go To Opportunity", My.Resources.ACTOpportunity, AddressOf GoToOpportunity))
                ' This second "Go To Group" entry has no image and no handler.
                actions.Add(New RightClickAction("Go To Group", Nothing, Nothing))

                actions.Add(New RightClickAction("Delete Note", My.Resources.Delete, AddressOf mnuDeleteNote_Click))
            End If

            Return actions
        End Get
    End Property

    ''' <summary>
    ''' Each selected item's Tag must be a DataRow with the note ID in column 0. Nothing becomes
    ''' Guid.Empty, and duplicates and order are kept, so the output has one ID per selected item.
    ''' </summary>
    Private Function GetIDs(ByVal LVIs As System.Collections.ICollection) As List(Of Guid)
        Dim ids As New List(Of Guid)

        For Each lvi As ListViewItem In LVIs
            Dim value As Object = DirectCast(lvi.Tag, DataRow)(0)
            Dim idKey As Guid = If(value Is Nothing, Nothing, DirectCast(value, Guid))
            ids.Add(idKey)
        Next

        Return ids
    End Function

    ''' <summary>
    ''' Deletes the selected notes only after the user answers Yes. All notes are loaded in one
    ''' range call and then deleted one at a time.
    ''' </summary>
    Private Sub mnuDeleteNote_Click(ByVal sender As Object, ByVal e As RightClickAction.RightClickActionEventArgs)
        If MsgBox("Are you sure you want to delete these notes?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Confirm") = MsgBoxResult.Yes Then
            ' delete the notes
            Dim ids As List(Of Guid) = Me.GetIDs(e.SelectedObjects)
            Dim notes() As Act.Shared.Collections.IData = Me.GetNote(ids.ToArray())
            ' A Nothing result means GetNote already told the user, so the handler stops quietly.
            If notes Is Nothing Then Return

            For Each note As Act.Framework.Notes.Note In notes
                Globals.ACTApp.Notes.DeleteNote(note)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Collects the distinct contacts linked to the selected notes and makes them the current
    ''' contact list. For example, two notes linked to the same contact give one ID, so the detail
    ''' view opens instead of the list view.
    ''' </summary>
    Private Sub GoToContact(ByVal sender As Object, ByVal e As RightClickAction.RightClickActionEventArgs)
        Dim ids As List(Of Guid) = Me.GetIDs(e.SelectedObjects)
        Dim contactIds As New List(Of Guid)
        Dim notes() As Act.Shared.Collections.IData = Me.GetNote(ids.ToArray())
        If notes Is Nothing Then Return

        For Each note As Act.Framework.Notes.Note In notes
            ' Notes with no contacts add nothing; the Contains check keeps each contact ID once
            ' across all notes.
            If note.ContactList IsNot Nothing AndAlso note.ContactList.Count > 0 Then
                For Each contact As Act.Framework.Contacts.Contact In note.ContactList
                    If Not contactIds.Contains(contact.ID) Then
                        contactIds.Add(contact.ID)
                    End If
                Next
            End If
        Next

        ' The IDs are fetched again as a ContactList so the UI gets a real list object.
        Dim contacts As Act.Framework.Contacts.ContactList = Globals.ACTApp.Contacts.GetContactsByID(Nothing, contactIds.ToArray())

        If contacts IsNot Nothing AndAlso contacts.Count > 0 Then
            ' this is to prevent referencing a flux-ing object
            Dim t As Type = GetType(Act.UI.ActApplicationState)
            ' Selects the overload taking (ContactList, IContactSource, Boolean) by its exact
            ' parameter types. The source is a lookup built from the same contacts, and False is
            ' passed as the flag.
            t.GetMethod("SetCurrentContactList", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public, Nothing,
                New Type() {GetType(Act.Framework.Contacts.ContactList), GetType(Act.Framework.Contacts.IContactSource), GetType(Boolean)}, Nothing).Invoke(Globals.ACTUI.ApplicationState, New Object() {contacts, Globals.ACTApp.Lookups.LookupContacts(contacts), False})

            ' One contact opens its detail view; two or more open the list view.
            If contacts.Count = 1 Then
                Globals.ACTUI.UIContactManager.ShowDetailView()
            Else
                Globals.ACTUI.UIContactManager.ShowListView()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same steps as GoToContact for linked companies, but the current company list is set directly
    ''' as a property.
    ''' </summary>
    Private Sub GoToCompany(ByVal sender As Object, ByVal e As RightClickAction.RightClickActionEventArgs)
        Dim ids As List(Of Guid) = Me.GetIDs(e.SelectedObjects)
        Dim companyIds As New List(Of Guid)
        Dim notes() As Act.Shared.Collections.IData = Me.GetNote(ids.ToArray())
        If notes Is Nothing Then Return

        For Each note As Act.Framework.Notes.Note In notes
            If note.CompanyList IsNot Nothing AndAlso note.CompanyList.Count > 0 Then
                For Each company As Act.Framework.Companies.Company In note.CompanyList
                    If Not companyIds.Contains(company.ID) Then
                        companyIds.Add(company.ID)
                    End If
                Next
            End If
        Next

        Dim companies As Act.Framework.Companies.CompanyList = Globals.ACTApp.Companies.GetCompaniesByID(Nothing, companyIds.ToArray())

        ' When no companies are linked, the current list and the view stay unchanged.
        If companies IsNot Nothing AndAlso companies.Count > 0 Then
            Globals.ACTUI.ApplicationState.CurrentCompanyList = companies

            If companies.Count = 1 Then
                Globals.ACTUI.UICompanyManager.ShowDetailView()
            Else
                Globals.ACTUI.UICompanyManager.ShowListView()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same steps as GoToCompany for linked groups.
    ''' </summary>
    Private Sub GoToGroup(ByVal sender As Object, ByVal e As RightClickAction.RightClickActionEventArgs)
        Dim ids As List(Of Guid) = Me.GetIDs(e.SelectedObjects)
        Dim groupIds As New List(Of Guid)
        Dim notes() As Act.Shared.Collections.IData = Me.GetNote(ids.ToArray())
        If notes Is Nothing Then Return

        For Each note As Act.Framework.Notes.Note In notes
            If note.GroupList IsNot Nothing AndAlso note.GroupList.Count > 0 Then
                For Each group As Act.Framework.Groups.Group In note.GroupList
                    If Not groupIds.Contains(group.ID) Then
                        groupIds.Add(group.ID)
                    End If
                Next
            End If
        Next

        Dim groups As Act.Framework.Groups.GroupList = Globals.ACTApp.Groups.GetGroupsByID(Nothing, groupIds.ToArray())

        If groups IsNot Nothing AndAlso groups.Count > 0 Then
            Globals.ACTUI.ApplicationState.CurrentGroupList = groups

            If groups.Count = 1 Then
                Globals.ACTUI.UIGroupManager.ShowDetailView()
            Else
                Globals.ACTUI.UIGroupManager.ShowListView()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same collection steps for opportunities, using an ArrayList that ToArray(GetType(Guid))
    ''' later turns into a typed Guid array.
    ''' </summary>
    Private Sub GoToOpportunity(ByVal sender As Object, ByVal e As RightClickAction.RightClickActionEventArgs)
        Dim ids As List(Of Guid) = Me.GetIDs(e.SelectedObjects)
        Dim opportunityIds As New ArrayList
        Dim notes() As Act.Shared.Collections.IData = Me.GetNote(ids.ToArray())
        If notes Is Nothing Then Return

        For Each note As Act.Framework.Notes.Note In notes
            If note.OpportunityList IsNot Nothing AndAlso note.OpportunityList.Count > 0 Then
                For Each opportunity As Act.Framework.Opportunities.Opportunity In note.OpportunityList
                    If Not opportunityIds.Contains(opportunity.ID) Then
                        opportunityIds.Add(opportunity.ID)
                    End If
                Next
            End If
        Next

        Dim t As Type = GetType(Act.UI.ActApplicationState)
        ' Selects the overload taking (OpportunityList, IOpportunitySource) by parameter types and
        ' passes Nothing as the source. It runs even when no opportunity IDs were found.
        t.GetMethod("SetCurrentOpportunityList", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public, Nothing,
            New Type() {GetType(Act.Framework.Opportunities.OpportunityList), GetType(Act.Framework.Opportunities.IOpportunitySource)}, Nothing).Invoke(Globals.ACTUI.ApplicationState, New Object() {Globals.ACTApp.Opportunities.GetOpportunitiesByID(Nothing, DirectCast(opportunityIds.ToArray(GetType(Guid)), Guid())), Nothing})

        ' The view choice counts the collected IDs, not the returned list. Zero or two or more IDs
        ' open the list view; exactly one opens the detail view.
        If opportunityIds.Count = 1 Then
            Globals.ACTUI.UIOpportunityManager.ShowDetailView()
        Else
            Globals.ACTUI.UIOpportunityManager.ShowListView()
        End If
    End Sub
End Class
