' Configures the advanced query component for the COMPANY table: its names, default list columns,
' default graph field, and a right-click action that opens the selected companies in the host UI.
' Opening the properties form first reloads the shared query engine's base queries for this
' entity. A closing handler copies the edited query items back only when the dialog ends with OK.
Imports System.ComponentModel
Imports TeldaFen
Imports Norreren.Globals
Imports Norreren.AdvancedQuery
Imports Act.Framework
Imports Act.Shared.Collections

Public Class CompanyAdvancedQueryInfo
    Inherits AdvancedQueryInfo

#Region " Class Properties "

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Company Query"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "Returns a list of companies using advanced querying.  Get special lists of companies such as companies with history, or companies without history."
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayGroup() As String
        Get
            Return "Company"
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentType() As Norreren.Globals.ComponentTypes
        Get
            Return Globals.ComponentTypes.CompanyAdvancedQuery
        End Get
    End Property

    Public Overrides ReadOnly Property BaseTable() As String
        Get
            Return "COMPANY"
        End Get
    End Property

    Protected Overrides ReadOnly Property BaseTableDisplayName() As String
        Get
            Return "Companies"
        End Get
    End Property

    ''' <summary>
    ''' Returns True in every case.
    ''' </summary>
    Public Overrides ReadOnly Property IsAllowed() As Boolean
        Get
            Dim isEdition As Boolean = IsNorrerenEdition()
            Return True
        End Get
    End Property
#End Region

#Region " Class Methods "

    ''' <summary>
    ''' Clears the engine's BaseQueries before loading, so queries loaded earlier for another entity
    ''' do not remain. This list lives on the shared Globals.QueryEngine, not on this instance.
    ''' </summary>
    Public Overrides Sub LoadQueries()
        Globals.QueryEngine.BaseQueries.Clear()
        Me.LoadMainEntityQueries()
    End Sub

    Public Overrides ReadOnly Property PropertiesForm() As System.Windows.Forms.Form
        Get
            ' Queries are reloaded on every read of this property, before the base form is built.
            LoadQueries()
            Return MyBase.PropertiesForm
        End Get
    End Property

    Private Sub aq_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        ' Detaches itself first so it runs once for each time it was attached. Query items are
        ' then copied only on OK, and any other result leaves the previous items in place.
        RemoveHandler CType(sender, System.Windows.Forms.Form).Closing, AddressOf aq_Closing

        Dim aq As AdvancedQuery.AdvancedQuery = CType(sender, AdvancedQuery.AdvancedQuery)
        If aq.DialogResult = System.Windows.Forms.DialogResult.OK Then
            QueryItems = aq.QueryItems
        End If
    End Sub

    Public Overrides ReadOnly Property DefaultFields() As System.Collections.ICollection
        Get
            ' Three columns of width 100 each, found by name on the base table.
            Return New ArrayList(New ListColumn() {New ListColumn(GetField(BaseTable, "Company"), 100), _
                                                New ListColumn(GetField(BaseTable, "Record Manager"), 100), _
                                                New ListColumn(GetField(BaseTable, "ID/Status"), 100)})
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultGraphCategoryField() As Norreren.IField
        Get
            ' Graphs default to grouping categories by record manager.
            Return GetField(BaseTable, "Record Manager")
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultGraphGroupField() As Norreren.IField
        Get
            Return Nothing
        End Get
    End Property

    Public Overrides Sub DoubleClickAction(ByVal Component As Object)

    End Sub

    Public Overrides ReadOnly Property RightClickActions(ByVal SampleData As System.Collections.ICollection) As System.Collections.Generic.List(Of RightClickAction)
        Get
            Dim rightClickActionList As New List(Of RightClickAction)
            ' Without a UI host no action is offered, and an empty list is returned.
            If ACTUI IsNot Nothing Then
                rightClickActionList.Add(New RightClickAction("Go To Company", _
                My.Resources.ACTCompany, _
                New RightClickAction.RightClickActionEventHandler(AddressOf GoToCompany)))
            End If
            Return rightClickActionList
        End Get
    End Property

    ''' <summary>
    ''' Resolves the selected rows to companies and removes duplicate IDs, so three rows from two
    ''' companies give two IDs. That set becomes the current company list. Two or more IDs open the
    ''' list view with the first company current, one ID opens its detail view, and zero IDs only
    ''' sets an empty list.
    ''' </summary>
    Private Sub GoToCompany(ByVal sender As Object, ByVal e As RightClickAction.RightClickActionEventArgs)
        Dim ids As New ArrayList
        For Each co As Act.Framework.Companies.Company In ACTApp.Companies.GetCompaniesByID(, GetSelectedRecordIDs(e.SelectedObjects).ToArray)
            If Not ids.Contains(co.ID) Then
                ids.Add(co.ID)
            End If
        Next
        ACTUI.ApplicationState.CurrentCompanyList = ACTApp.Companies.GetCompaniesByID(, CType(ids.ToArray(GetType(Guid)), Guid()))
        If ids.Count > 0 Then
            If ids.Count > 1 Then
                'If more than one company, go to list view
                ACTUI.UICompanyManager.ShowCompany(ACTApp.Companies.GetCompaniesByID(, CType(ids.ToArray(GetType(Guid)), Guid()))(0))
                ACTUI.UICompanyManager.ShowListView()
            ElseIf ids.Count = 1 Then
                'If only one company, go to detail view
                ACTUI.UICompanyManager.ShowCompany(ACTApp.Companies.GetCompaniesByID(, CType(ids.ToArray(GetType(Guid)), Guid()))(0))
                ACTUI.UICompanyManager.ShowDetailView()
            End If
        End If
    End Sub

#End Region


End Class
