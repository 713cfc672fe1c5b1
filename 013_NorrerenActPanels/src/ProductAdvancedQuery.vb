' Defines a product query component that lists products joined through opportunities to a contact,
' company or group, and lets the user jump from selected rows to the matching Act! records.
' LoadQueries clears the shared Globals.QueryEngine.BaseQueries and adds three join templates.
' PropertiesForm calls LoadQueries before building the base form, so the editor offers these
' templates; because the list is shared, whichever component loaded last owns its contents. Fields
' hooks a stage-order comparer into the stage column. The right-click actions turn selected rows
' into opportunity IDs and hand the resulting records to the Act! UI.
Imports Norreren.QueryFramework


Public Class ProductAdvancedQuery
    Inherits AdvancedQueryInfo

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Product Query"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "Returns a list of products that are linked to opportunities using advanced querying.  Get special lists of opportunities such as opportunities with history, or opportunities without history."
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayGroup() As String
        Get
            Return "Opportunity"
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentType() As Globals.ComponentTypes
        Get
            Return Globals.ComponentTypes.ProductAdvancedQuery
        End Get
    End Property

    ''' <summary>
    ''' Table name used as the ReturnEntity of each base query and as the table for the field
    ''' lookups below.
    ''' </summary>
    Public Overrides ReadOnly Property BaseTable() As String
        Get
            Return "PRODUCT_SERVICE"
        End Get
    End Property

    Protected Overrides ReadOnly Property BaseTableDisplayName() As String
        Get
            Return "Products"
        End Get
    End Property

    Public Overrides ReadOnly Property IsAllowed() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Sub LoadQueries()
        With Globals.QueryEngine
            ' Clearing first leaves the engine holding exactly these three base queries, replacing
            ' any left by another component.
            .BaseQueries.Clear()

            Dim sql As String

            '==========================================================================================
            ' Opportunity Linked to Contacts
            '==========================================================================================
            sql = String.Format("SELECT OPPORTUNITY.OPPORTUNITYID, PRODUCT_SERVICE.*, OPPORTUNITY.*, CONTACT.* FROM PRODUCT_SERVICE INNER JOIN OPPORTUNITY_PRODUCTSERVICE ON PRODUCT_SERVICE.PRODUCTSERVICEID = OPPORTUNITY_PRODUCTSERVICE.PRODUCTSERVICEID INNER JOIN OPPORTUNITY ON OPPORTUNITY_PRODUCTSERVICE.OPPORTUNITYID = OPPORTUNITY.OPPORTUNITYID LEFT OUTER JOIN CONTACT_OPPORTUNITY ON OPPORTUNITY.OPPORTUNITYID = CONTACT_OPPORTUNITY.OPPORTUNITYID INNER JOIN CONTACT ON CONTACT.CONTACTID = CONTACT_OPPORTUNITY.CONTACTID", BaseTable)
            ' With BaseTableDisplayName "Products", every {0} becomes Products, and the query
            ' below is named "Products linked to Contacts".
            Dim Description As String = String.Format("Returns a list of {0}.  The {0} will be automatically filtered to show only {0} that are linked to opportunities which have a contact associated with it that meets the criteria that you specify below.  If more than one contact is linked to an opportunity, the opportunity and product info will be listed more than once.", BaseTableDisplayName)
            ' QueryEntities names the three tables this template joins.
            .BaseQueries.Add(New BaseQuery With {.Name = BaseTableDisplayName & " linked to Contacts", .Description = Description, .ReturnEntity = BaseTable, .QuerySQL = sql, .QueryEntities = New String() {"PRODUCT_SERVICE", "OPPORTUNITY", "CONTACT"}})

            '==========================================================================================
            ' Opportunity Linked to Companies
            '==========================================================================================
            sql = String.Format("SELECT OPPORTUNITY.OPPORTUNITYID, PRODUCT_SERVICE.*, OPPORTUNITY.*, COMPANY.* FROM PRODUCT_SERVICE INNER JOIN OPPORTUNITY_PRODUCTSERVICE ON PRODUCT_SERVICE.PRODUCTSERVICEID = OPPORTUNITY_PRODUCTSERVICE.PRODUCTSERVICEID INNER JOIN OPPORTUNITY ON OPPORTUNITY_PRODUCTSERVICE.OPPORTUNITYID = OPPORTUNITY.OPPORTUNITYID LEFT OUTER JOIN COMPANY_OPPORTUNITY ON OPPORTUNITY.OPPORTUNITYID = COMPANY_OPPORTUNITY.OPPORTUNITYID INNER JOIN COMPANY ON COMPANY.COMPANYID = COMPANY_OPPORTUNITY.COMPANYID", BaseTable)
            Description = String.Format("Returns a list of {0}.  The {0} will be automatically filtered to show only {0} that are linked to opportunities which have a company associated with it that meets the criteria that you specify below.  If more than one company is linked to an opportunity, the opportunity and product info will be listed more than once.", BaseTableDisplayName)
            .BaseQueries.Add(New BaseQuery With {.Name = BaseTableDisplayName & " linked to Companies", .Description = Description, .ReturnEntity = BaseTable, .QuerySQL = sql, .QueryEntities = New String() {"PRODUCT_SERVICE", "OPPORTUNITY", "COMPANY"}})

            '==========================================================================================
            ' Opportunity Linked to Groups
            '==========================================================================================
            sql = String.Format("SELECT OPPORTUNITY.OPPORTUNITYID, PRODUCT_SERVICE.*, OPPORTUNITY.*, ""GROUP"".* FROM PRODUCT_SERVICE INNER JOIN OPPORTUNITY_PRODUCTSERVICE ON PRODUCT_SERVICE.PRODUCTSERVICEID = OPPORTUNITY_PRODUCTSERVICE.PRODUCTSERVICEID INNER JOIN OPPORTUNITY ON OPPORTUNITY_PRODUCTSERVICE.OPPORTUNITYID = OPPORTUNITY.OPPORTUNITYID LEFT OUTER JOIN GROUP_OPPORTUNITY ON OPPORTUNITY.OPPORTUNITYID = GROUP_OPPORTUNITY.OPPORTUNITYID INNER JOIN ""GROUP"" ON ""GROUP"".GROUPID = GROUP_OPPORTUNITY.GROUPID", BaseTable)
            Description = String.Format("Returns a list of {0}.  The {0} will be automatically filtered to show only {0} that are linked to opportunities which have a group associated with it that meets the criteria that you specify below.  If more than one group is linked to an opportunity, the opportunity and product info will be listed more than once.", BaseTableDisplayName)
            .BaseQueries.Add(New BaseQuery With {.Name = BaseTableDisplayName & " linked to Groups", .Description = Description, .ReturnEntity = BaseTable, .QuerySQL = sql, .QueryEntities = New String() {"PRODUCT_SERVICE", "OPPORTUNITY", "GROUP"}})

        End With
    End Sub

    Public Overrides ReadOnly Property PropertiesForm() As System.Windows.Forms.Form
        Get
            ' Reloads the base queries on every read, so the form built by the base class sees
            ' this class's templates rather than another component's.
            LoadQueries()
            Return MyBase.PropertiesForm
        End Get
    End Property

    ''' <summary>
    ''' The handler detaches itself first, so it runs once per form. It copies the edited query
    ''' items back only when the dialog closed with OK, so Cancel leaves QueryItems unchanged.
    ''' </summary>
    Private Sub aq_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        RemoveHandler CType(sender, Form).Closing, AddressOf aq_Closing
        Dim aq As AdvancedQuery.AdvancedQuery = sender

        If aq.DialogResult = DialogResult.OK Then
            QueryItems = aq.QueryItems
        End If
    End Sub

    Public Overrides ReadOnly Property GraphShortFieldList() As System.Collections.ICollection
        Get
            ' Eight graphing choices, all looked up by display name on BaseTable.
            Return New ArrayList From {GetField(BaseTable, "Actual Close Date"), GetField(BaseTable, "Competitor"), GetField(BaseTable, "Create Date"), GetField(BaseTable, "Estimated Close Date"), GetField(BaseTable, "Record Manager"), GetField(BaseTable, "Process"), GetField(BaseTable, "Stage"), GetField(BaseTable, "Status")}
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultFields() As System.Collections.ICollection
        Get
            ' Seven default columns that mix BaseTable fields with CONTACT fields, each paired
            ' with the same value 100.
            Return New ArrayList From {New ListColumn(GetField(BaseTable, "Estimated Close Date"), 100), New ListColumn(GetField("CONTACT", "Company"), 100), New ListColumn(GetField("CONTACT", "Contact"), 100), New ListColumn(GetField(BaseTable, "Stage"), 100), New ListColumn(GetField(BaseTable, "Total"), 100), New ListColumn(GetField("CONTACT", "ID/Status"), 100), New ListColumn(GetField(BaseTable, "Record Manager"), 100)}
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

    Public Overrides ReadOnly Property Fields() As System.Collections.ICollection
        Get
            ' Attaches the comparer to the field objects on each read. Only the field named
            ' OPPORTUNITY__STAGE gets it, so stage values sort by process stage order instead of
            ' by name.
            Dim f As ICollection = MyBase.Fields
            For Each fd As OLEDBField In f
                If fd.Name = "OPPORTUNITY__STAGE" Then
                    fd.SetCompareDelegate(AddressOf sStageSort)
                End If
            Next
            Return f
        End Get
    End Property

    ''' <summary>
    ''' Compares two stage names by their stage Number in the Act! processes, matching names
    ''' case-insensitively. For example, stages numbered 2 and 5 give -1, the reverse order gives 1,
    ''' and equal numbers give 0. A name that is not found keeps -1, so it sorts ahead of any
    ''' matched stage with a higher number, and two unmatched names compare equal.
    ''' </summary>
    Private Shared Function sStageSort(ByVal Component As IDataComponent, ByVal Field As IField, ByVal First As Object, ByVal Second As Object) As Integer
        Dim firstStage As Integer = -1
        Dim secondStage As Integer = -1

        Try
            ' Searches every process, and both loops stop once both names are found. If a name
            ' occurs in more than one process, its number comes from the latest match seen before
            ' that point.
            For Each process As Act.Framework.Opportunities.Process In Globals.ACTApp.StageManager.Processes
                For Each stage As Act.Framework.Opportunities.Stage In process.Stages
                    If stage.Name.ToUpper = First.ToString.ToUpper Then
                        firstStage = stage.Number
                    End If
                    If stage.Name.ToUpper = Second.ToString.ToUpper Then
                        secondStage = stage.Number
                    End If

                    If firstStage <> -1 AndAlso secondStage <> -1 Then Exit For
                Next
                If firstStage <> -1 AndAlso secondStage <> -1 Then Exit For
            Next
        Catch
            ' Any exception, for instance from calling ToString on a Nothing value, makes the pair
            ' compare equal.
            Return 0
        End Try

        If firstStage > secondStage Then
            Return 1
        ElseIf secondStage > firstStage Then
            Return -1
        ElseIf firstStage = secondStage Then
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Double-clicking a row does nothing for this component.
    ''' </summary>
    Public Overrides Sub DoubleClickAction(ByVal Component As Object)
    End Sub

    Public Overrides ReadOnly Property RightClickActions(ByVal SampleData As System.Collections.ICollection) As System.Collections.Generic.List(Of RightClickAction)
        Get
            Dim lst As New List(Of RightClickAction)
            ' Navigation actions are offered only when the Act! UI object is present; otherwise
            ' the returned list is empty.
            If (Not Globals.ACTUI Is Nothing) Then
                lst.Add(New RightClickAction("Go To Opportunity", My.Resources.ACTOpportunity, AddressOf GoToOpportunity))
                ' An entry captioned "-" with no handler sits between the opportunity action and
                ' the linked-record actions.
                lst.Add(New RightClickAction("-", Nothing))
                lst.Add(New RightClickAction("Go To Contact", My.Resources.ACTContact, AddressOf GoToContact))
                lst.Add(New RightClickAction("Go To Company", My.Resources.ACTCompany, AddressOf GoToCompany))
                lst.Add(New RightClickAction("Go To Group", My.Resources.ACTGroup, AddressOf GoToGroup))
            End If
            Return lst
        End Get
    End Property

    ''' <summary>
    ''' Column 0 of each selected row is the opportunity ID. Rows repeat an opportunity when it has
    ''' several products or links, so IDs are de-duplicated before the list is built. The result
    ''' opens a list view for several opportunities, a detail view for one, and changes no view for
    ''' none.
    ''' </summary>
    Private Sub GoToOpportunity(ByVal sender As Object, ByVal e As RightClickAction.RightClickActionEventArgs)
        Dim selectedOpportunities As New ArrayList()
        Dim selectedOpportunityIDs As System.Collections.Generic.List(Of Guid) = GetSelectedRecordIDs(e.SelectedObjects)
        For Each selectedOpportunity As Act.Framework.Opportunities.Opportunity In Globals.ACTApp.Opportunities.GetOpportunitiesByID(Nothing, selectedOpportunityIDs.ToArray())
            If Not selectedOpportunities.Contains(selectedOpportunity.ID) Then
                selectedOpportunities.Add(selectedOpportunity.ID)
            End If
        Next

        Dim opportunities As Act.Framework.Opportunities.OpportunityList = Globals.ACTApp.Opportunities.GetOpportunitiesByID(Nothing, selectedOpportunities.ToArray(GetType(Guid)))
        Dim appState As Act.UI.ActApplicationState = Globals.ACTUI.ApplicationState
        ' SetCurrentOpportunityList is found by reflection from its exact parameter types,
        ' OpportunityList and IOpportunitySource, and is invoked with no source. GetMethod returns
        ' Nothing if no overload with that signature exists.
        Dim mtd As System.Reflection.MethodInfo = GetType(Act.UI.ActApplicationState).GetMethod("SetCurrentOpportunityList", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.[Public], Nothing, New Type() {GetType(Act.Framework.Opportunities.OpportunityList), GetType(Act.Framework.Opportunities.IOpportunitySource)}, Nothing)
        mtd.Invoke(appState, New Object() {opportunities, Nothing})
        If selectedOpportunities.Count > 1 Then
            Globals.ACTUI.UIOpportunityManager.ShowListView()
        ElseIf selectedOpportunities.Count = 1 Then
            Globals.ACTUI.UIOpportunityManager.ShowDetailView()
        End If
    End Sub

    ''' <summary>
    ''' Gathers every contact linked to any selected opportunity, each contact ID once, and makes
    ''' them the current contact list. Any exception ends the action silently in the empty Catch.
    ''' </summary>
    Private Sub GoToContact(ByVal sender As Object, ByVal e As RightClickAction.RightClickActionEventArgs)
        Try
            Dim selectedContacts As New ArrayList()
            Dim selectedOpportunityIDs As System.Collections.Generic.List(Of Guid) = GetSelectedRecordIDs(e.SelectedObjects)
            For Each selectedOpportunity As Act.Framework.Opportunities.Opportunity In Globals.ACTApp.Opportunities.GetOpportunitiesByID(Nothing, selectedOpportunityIDs.ToArray())
                For Each selectedContact As Act.Framework.Contacts.Contact In selectedOpportunity.GetContacts(Nothing)
                    If Not selectedContacts.Contains(selectedContact.ID) Then
                        selectedContacts.Add(selectedContact.ID)
                    End If
                Next
            Next

            Dim contacts As Act.Framework.Contacts.ContactList = Globals.ACTApp.Contacts.GetContactsByID(Nothing, selectedContacts.ToArray(GetType(Guid)))
            Dim appState As Act.UI.ActApplicationState = Globals.ACTUI.ApplicationState
            ' Uses the overload that takes a ContactList, an IContactSource and a Boolean. The
            ' source comes from Lookups.LookupContacts on the same list, and the flag is passed as
            ' False.
            Dim mtd As System.Reflection.MethodInfo = GetType(Act.UI.ActApplicationState).GetMethod("SetCurrentContactList", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.[Public], Nothing, New Type() {GetType(Act.Framework.Contacts.ContactList), GetType(Act.Framework.Contacts.IContactSource), GetType(Boolean)}, Nothing)
            mtd.Invoke(appState, New Object() {contacts, Globals.ACTApp.Lookups.LookupContacts(contacts), False})
            If selectedContacts.Count > 1 Then
                Globals.ACTUI.UIContactManager.ShowListView()
            ElseIf selectedContacts.Count = 1 Then
                Globals.ACTUI.UIContactManager.ShowDetailView()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Gathers IDs the same way as GoToContact but over linked companies, and assigns the current
    ''' company list directly rather than through reflection.
    ''' </summary>
    Private Sub GoToCompany(ByVal sender As Object, ByVal e As RightClickAction.RightClickActionEventArgs)
        Try
            Dim selectedCompanies As New ArrayList()
            Dim selectedOpportunityIDs As System.Collections.Generic.List(Of Guid) = GetSelectedRecordIDs(e.SelectedObjects)
            For Each selectedOpportunity As Act.Framework.Opportunities.Opportunity In Globals.ACTApp.Opportunities.GetOpportunitiesByID(Nothing, selectedOpportunityIDs.ToArray())
                For Each selectedcompany As Act.Framework.Companies.Company In selectedOpportunity.GetCompanies(Nothing)
                    If Not selectedCompanies.Contains(selectedcompany.ID) Then
                        selectedCompanies.Add(selectedcompany.ID)
                    End If
                Next
            Next

            Globals.ACTUI.ApplicationState.CurrentCompanyList = Globals.ACTApp.Companies.GetCompaniesByID(Nothing, selectedCompanies.ToArray(GetType(Guid)))
            If selectedCompanies.Count > 1 Then
                ' The companies are fetched again and the first one is shown before switching to
                ' the list view. With one company the detail view opens instead; with none the
                ' view is left as it is.
                Globals.ACTUI.UICompanyManager.ShowCompany(Globals.ACTApp.Companies.GetCompaniesByID(Nothing, selectedCompanies.ToArray(GetType(Guid)))(0))
                Globals.ACTUI.UICompanyManager.ShowListView()
            ElseIf selectedCompanies.Count = 1 Then
                Globals.ACTUI.UICompanyManager.ShowCompany(Globals.ACTApp.Companies.GetCompaniesByID(Nothing, selectedCompanies.ToArray(GetType(Guid)))(0))
                Globals.ACTUI.UICompanyManager.ShowDetailView()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub GoToGroup(ByVal sender As Object, ByVal e As RightClickAction.RightClickActionEventArgs)
        Try
            Dim selectedGroups As New ArrayList()
            Dim selectedOpportunityIDs As System.Collections.Generic.List(Of Guid) = GetSelectedRecordIDs(e.SelectedObjects)
            For Each selectedOpportunity As Act.Framework.Opportunities.Opportunity In Globals.ACTApp.Opportunities.GetOpportunitiesByID(Nothing, selectedOpportunityIDs.ToArray())
                For Each selectedGroup As Act.Framework.Groups.Group In selectedOpportunity.GetGroups(Nothing)
                    If Not selectedGroups.Contains(selectedGroup.ID) Then
                        selectedGroups.Add(selectedGroup.ID)
                    End If
                Next
            Next

            ' Groups are collected the same way. The first fetched group is shown and the list
            ' view opens whatever the group count.
            Globals.ACTUI.UIGroupManager.ShowGroup(Globals.ACTApp.Groups.GetGroupsByID(Nothing, selectedGroups.ToArray(GetType(Guid)))(0))
            Globals.ACTUI.UIGroupManager.ShowListView()
        Catch ex As Exception
        End Try
    End Sub

End Class
