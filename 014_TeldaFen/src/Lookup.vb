' Runs a search over the rows of one custom table and shows the contacts, companies or groups
' linked to the matching rows. The caller passes the metadata manager to the constructor and then
' assigns CustomTable, which fills the field picker; the Load handler then picks a default record
' type to show. Pressing Search sends each candidate row through FilterItem, which applies the
' chosen comparison and adds matches to the shared Globals.LookupList through AddToList. The
' matched rows are then turned into linked record IDs, which become the host application's current
' list, and its list view is shown. ResultName carries the chosen record type from the option
' handlers to the search.
Imports Act.UI
Imports Act.Framework
Imports Act.Framework.Companies
Imports Act.Framework.Contacts
Imports Act.Framework.MutableEntities
Imports Act.Framework.PickLists
Imports Act.Framework.ComponentModel
Imports Act.Shared.Collections
Imports Act.Framework.CustomEntities
Imports Act.Framework.Groups

''' <summary>
''' Conduct a lookup
''' </summary>
Public Class Lookup
    Inherits BaseDialog

    ''' <summary>
    ''' Gives access to ActFwk and ActUI, which are used for pick lists, record retrieval and
    ''' showing list views.
    ''' </summary>
    Private _MetadataManager As MetaDataManager
    Private _CustomTable As CustomTable
    ''' <summary>
    ''' Holds "Contacts", "Companies", "Groups" or an empty string; the Select blocks match these
    ''' exact strings, so any other value reaches Case Else and nothing is shown.
    ''' </summary>
    Private ResultName As String = ""
    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New(ByVal MetadataManager As MetaDataManager)
        MyBase.New()
        InitializeComponent()
        _MetadataManager = MetadataManager
    End Sub
    ''' <summary>
    ''' Pointer to Metadata
    ''' </summary>
    Public ReadOnly Property MetadataManager() As MetaDataManager
        Get
            Return _MetadataManager
        End Get
    End Property
    ''' <summary>
    ''' Custom Table to lookup within
    ''' </summary>
    Public Property CustomTable() As CustomTable
        Get
            Return _CustomTable
        End Get
        Set(ByVal Value As CustomTable)
            ' Setting the table rebuilds the field list, offering only fields that are neither
            ' custom fields nor lookup fields.
            _CustomTable = Value
            If Not Me.CustomTable Is Nothing Then
                cboField.Items.Clear()
                cboField.DisplayMember = "DisplayName"
                For Each fld As Field In Me.CustomTable.FieldDescriptors
                    If fld.IsCustomField = False AndAlso fld.IsLookupField = False Then
                        cboField.Items.Add(fld)
                    End If
                Next
                ' Selecting the first entry raises SelectedIndexChanged, which fills the search
                ' box suggestions for that field.
                cboField.SelectedIndex = 0
                Me.Title = "Lookup " & Me.CustomTable.DisplayName
            End If
        End Set
    End Property
    ''' <summary>
    ''' Perform secondary initialization
    ''' </summary>
    Private Sub Lookup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.btnCancel.Text = "Close"
        Me.btnOK.Text = "Search"
        ' The first allowed link, in the order contact, company, group, sets the default result
        ' type; if none is allowed, ResultName stays empty.
        If CustomTable.AllowedLinkToContact = True Then
            Me.ResultName = "Contacts"
            optContacts.Checked = True
        ElseIf CustomTable.AllowedLinkToCompany = True Then
            Me.ResultName = "Companies"
            optCompanies.Checked = True
        ElseIf CustomTable.AllowedLinkToGroup = True Then
            Me.ResultName = "Groups"
            optGroups.Checked = True
        End If
        ' Only the company and group choices are enabled or disabled here; optContacts is not
        ' changed.
        optCompanies.Enabled = CustomTable.AllowedLinkToCompany
        optGroups.Enabled = CustomTable.AllowedLinkToGroup

        ' The contacts-through-companies and contacts-through-groups choices depend on company and
        ' group links, because they reach contacts through those records.
        optContactsAtCompanies.Enabled = CustomTable.AllowedLinkToCompany
        optContactsWithinGroups.Enabled = CustomTable.AllowedLinkToGroup
    End Sub
    ''' <summary>
    ''' Initialize data for a search
    ''' </summary>
    Private Sub cboField_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboField.SelectedIndexChanged
        ' Rebuilds the suggestions in cboSearch to suit the newly chosen field and clears any
        ' earlier search text.
        If cboField.SelectedItem Is Nothing = False Then
            Me.optField.Text = CType(cboField.SelectedItem, Field).FieldDescriptor.DisplayName

            Me.cboSearch.Text = ""
            Me.cboSearch.Items.Clear()
            ' Yes/No fields offer the strings True and False, which FilterItem compares against
            ' CStr of the stored value.
            If CType(cboField.SelectedItem, Field).ACTFieldType = MetaDataManager.FieldDataTypes.YesNo Then
                Me.cboSearch.Items.Add("True")
                Me.cboSearch.Items.Add("False")
            Else
                ' For standard fields, the pick list is looked up by the underlying database field
                ' descriptor; with no pick list, the box stays empty for free text.
                If CType(cboField.SelectedItem, Field).IsCustomField = False Then
                    Dim pl As PickList = MetadataManager.ActFwk.PickLists.GetPickList( _
                        CType(CType(cboField.SelectedItem, Field).FieldDescriptor, ACTFieldDescriptor).FieldDescriptor)
                    If pl Is Nothing = False Then
                        ' Shows each pick list item's Value, so cboSearch.Text holds that text
                        ' when FilterItem reads it.
                        Me.cboSearch.DisplayMember = "Value"
                        For Each pli As PickListItem In pl.Items
                            Me.cboSearch.Items.Add(pli)
                        Next
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Check the criteria and perform the search
    ''' </summary>
    Protected Overrides Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MyBase.btnOK_Click(sender, e)

        Dim odiFilter As DBFieldDescriptor
        Dim cse As CustomSubEntity
        Dim ResultID As Integer
        Dim ResultList As ArrayList

        If cboField.SelectedItem Is Nothing = False Then

            ' This descriptor reads the chosen field's value from each row in FilterItem.
            odiFilter = CType(CType(cboField.SelectedItem, Field).FieldDescriptor, ACTFieldDescriptor).FieldDescriptor
            ' Add and Replace scan every row of the table. Replace empties the shared list first,
            ' so only the new matches remain. Add keeps the earlier matches, and AddToList skips
            ' rows that are already there.
            If optAddToLookup.Checked OrElse optReplace.Checked Then
                Dim evCusts As CustomEntityList(Of CustomSubEntity) = Me.CustomTable.GetRows(Nothing)
                If optReplace.Checked Then
                    Globals.LookupList.Clear()
                End If
                Dim idx As Integer = 0
                pbStatus.Maximum = evCusts.Count
                For Each cse In evCusts
                    ' The progress value is set before each row is processed, so it stays below
                    ' Maximum, which equals the row count.
                    pbStatus.Value = idx
                    Me.FilterItem(cse, odiFilter)
                    idx += 1
                Next
                pbStatus.Value = 0
            Else
                ' Any other choice narrows the current results: only rows already in the list that
                ' also pass this filter are kept.
                Dim ListIDX As Integer = 0
                ' The list is copied to an array because FilterItem adds to LookupList during the
                ' loop. An empty list gives Count - 1 = -1, which makes a zero-length array, so
                ' the loop does not run.
                Dim aryList(Globals.LookupList.Count - 1) As CustomSubEntity
                Globals.LookupList.CopyTo(aryList)
                Globals.LookupList.Clear()
                pbStatus.Maximum = aryList.Length
                For Each cse In aryList
                    pbStatus.Value = ListIDX
                    Me.FilterItem(cse, odiFilter)
                    ListIDX += 1
                Next
                pbStatus.Value = 0
            End If

            ' The second progress pass advances one step for each matched row (see the increment
            ' at the end of the loop).
            pbStatus.Maximum = Globals.LookupList.Count
            pbStatus.Value = 0
            ResultID = 0
            'Identify the IDs of all of the companies/groups/contacts that qualify
            ResultList = New ArrayList
            For Each cse In Globals.LookupList
                Dim evs As MutableEntityList = Nothing

                Select ResultName
                    ' For contacts, the checked option decides the source: contacts linked
                    ' directly, contacts of linked companies, or contacts of linked groups. The
                    ' last two add IDs straight to ResultList and leave evs as Nothing.
                    Case "Contacts"
                        If optContacts.Checked = True Then
                            evs = cse.GetContacts(Nothing)

                        ElseIf optContactsAtCompanies.Checked = True Then
                            Dim elCompanies As CompanyList = cse.GetCompanies(Nothing)
                            If elCompanies Is Nothing = False Then
                                For Each c As Company In elCompanies
                                    For Each ct As Contact In c.GetContacts(Nothing)
                                        ResultList.Add(ct.ID)
                                    Next
                                Next
                            End If

                        ElseIf optContactsWithinGroups.Checked = True Then
                            Dim elGroups As GroupList = cse.GetGroups(Nothing)
                            If elGroups Is Nothing = False Then
                                For Each g As Group In elGroups
                                    For Each ct As Contact In g.GetContacts(Nothing)
                                        ResultList.Add(ct.ID)
                                    Next
                                Next
                            End If
                        End If
                    Case "Companies"
                        evs = cse.GetCompanies(Nothing)
                    Case "Groups"
                        evs = cse.GetGroups(Nothing)
                End Select

                ' Each linked record's ID is compared, as a string, with the IDs already
                ' collected. For example, a company linked from two matching rows is added only
                ' once.
                If evs Is Nothing = False Then
                    For Each ev As MutableEntity In evs
                        Dim InList As Boolean = False
                        For Each u As Guid In ResultList
                            If u.ToString = ev.ID.ToString Then
                                InList = True
                            End If
                        Next
                        If InList = False Then ResultList.Add(ev.ID)
                    Next
                End If

                pbStatus.Value += 1
            Next

            pbStatus.Value = 0
            ' When nothing qualifies, the user may choose to show every record of the chosen type
            ' instead.
            If ResultList.Count = 0 Then
                If MsgBox("No " & ResultName & " meet the criteria.  Do you want to show all " & ResultName & "?", _
                    MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

                    Select ResultName
                        Case "Contacts"
                            Dim evContacts As ContactList = MetadataManager.ActFwk.Contacts.GetContacts(Nothing)
                            ' Set ContactManager's current contact list
                            ' but don't invoke the corresponding event until the UI is ready.
                            Dim mi As Reflection.MethodInfo = GetType(ActApplicationState).GetMethod("SetCurrentContactList", _
                                Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance, _
                                Nothing, New Type() {GetType(ContactList), GetType(IContactSource)}, Nothing)
                            ' GetMethod selects the overload whose parameters are ContactList and
                            ' IContactSource. The second argument is built from the same list by
                            ' Lookups.LookupContacts.
                            mi.Invoke(MetadataManager.ActUI.ApplicationState, New Object() {evContacts, MetadataManager.ActFwk.Lookups.LookupContacts(evContacts)})

                            MetadataManager.ActUI.UIContactManager.ShowListView()

                        Case "Companies"
                            MetadataManager.ActUI.ApplicationState.CurrentCompanyList = MetadataManager.ActFwk.Companies.GetCompanies(Nothing)
                            MetadataManager.ActUI.UICompanyManager.ShowListView()

                        Case "Groups"
                            MetadataManager.ActUI.ApplicationState.CurrentGroupList = MetadataManager.ActFwk.Groups.GetGroups(Nothing)
                            MetadataManager.ActUI.UIGroupManager.ShowListView()

                        Case Else
                    End Select
                    ' The dialog closes only when the user answers Yes; after No it stays open for
                    ' another search.
                    Me.Close()
                End If
            Else
                Select ResultName
                    Case "Contacts"
                        ' ToArray(GetType(Guid)) turns the ArrayList into the Guid() the ByID call
                        ' needs, so every element must be a Guid.
                        Dim evContacts As ContactList = MetadataManager.ActFwk.Contacts.GetContactsByID(Nothing, CType(ResultList.ToArray(GetType(Guid)), Guid()))
                        ' Set ContactManager's current contact list
                        ' but don't invoke the corresponding event until the UI is ready.
                        Dim mi As Reflection.MethodInfo = GetType(ActApplicationState).GetMethod("SetCurrentContactList", _
                            Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance, _
                            Nothing, New Type() {GetType(ContactList), GetType(IContactSource)}, Nothing)
                        mi.Invoke(MetadataManager.ActUI.ApplicationState, New Object() {evContacts, MetadataManager.ActFwk.Lookups.LookupContacts(evContacts)})

                        MetadataManager.ActUI.UIContactManager.ShowListView()
                    Case "Companies"
                        MetadataManager.ActUI.ApplicationState.CurrentCompanyList = MetadataManager.ActFwk.Companies.GetCompaniesByID(Nothing, CType(ResultList.ToArray(GetType(Guid)), Guid()))
                        MetadataManager.ActUI.UICompanyManager.ShowListView()
                    Case "Groups"
                        MetadataManager.ActUI.ApplicationState.CurrentGroupList = MetadataManager.ActFwk.Groups.GetGroupsByID(Nothing, CType(ResultList.ToArray(GetType(Guid)), Guid()))
                        MetadataManager.ActUI.UIGroupManager.ShowListView()
                    Case Else
                End Select
                Me.Close()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Add the item to the lookup list if it meets the criteria
    ''' </summary>
    Private Sub FilterItem(ByVal cse As CustomSubEntity, ByVal fdFilter As DBFieldDescriptor)
        ' The value is read once so it can be checked for Nothing before any conversion below.
        Dim oFilterValue As Object = fdFilter.GetValue(cse)

        If optField.Checked = True Then
            ' A case-insensitive substring match: a stored "Blue Ridge" matches the search
            ' "ridge". Empty search text matches every row whose value is not Nothing, because
            ' Contains("") is True.
            If oFilterValue Is Nothing = False AndAlso cse Is Nothing = False AndAlso LCase(CStr(fdFilter.GetValue(cse))).Contains(LCase(cboSearch.Text)) Then
                AddToList(cse)
            End If
        ElseIf optEmpty.Checked Then
            ' AndAlso binds tighter than OrElse, so a row qualifies when its value is Nothing or
            ' when the trimmed value is an empty string.
            If oFilterValue Is Nothing OrElse cse Is Nothing = False AndAlso Trim(fdFilter.GetValue(cse)) = "" Then
                AddToList(cse)
            End If
        ElseIf optNonEmpty.Checked Then
            If oFilterValue Is Nothing = False AndAlso cse Is Nothing = False AndAlso Trim(fdFilter.GetValue(cse)) = "" = False Then
                AddToList(cse)
            End If
        ElseIf optGreaterThan.Checked Then
            If oFilterValue Is Nothing = False AndAlso cse Is Nothing = False Then
                ' Only numeric and date-like field types are compared; every other type reaches
                ' Case Else and never matches.
                Select Case fdFilter.ACTFieldType
                    Case MetaDataManager.FieldDataTypes.Number,
                        MetaDataManager.FieldDataTypes.Decimal,
                        MetaDataManager.FieldDataTypes.Currency
                        If oFilterValue Is Nothing = False Then
                            ' Both sides are converted to Double. For example, a stored 150 with
                            ' the text "100" gives 150 > 100, so the row is added.
                            If CDbl(oFilterValue) > CDbl(txtGreaterThan.Text) Then AddToList(cse)
                        End If

                    Case MetadataManager.FieldDataTypes.Date,
                        MetadataManager.FieldDataTypes.DateTime,
                        MetadataManager.FieldDataTypes.AnnualEvent,
                        MetadataManager.FieldDataTypes.Time
                        Dim dt As Date
                        ' Text that does not parse leaves dt at the default Date value, so any
                        ' parsed stored date compares as greater.
                        If Date.TryParse(txtGreaterThan.Text, dt) = False Then dt = Nothing
                        If oFilterValue Is Nothing = False Then
                            ' The stored value is converted to a String and parsed back into a
                            ' Date before the comparison.
                            If Date.Parse(CType(oFilterValue, String)) > dt Then AddToList(cse)
                        End If
                    Case Else
                End Select
            End If
        ElseIf optLessThan.Checked Then
            If oFilterValue Is Nothing = False AndAlso cse Is Nothing = False Then
                Select Case fdFilter.ACTFieldType
                    Case MetaDataManager.FieldDataTypes.Number,
                        MetaDataManager.FieldDataTypes.Decimal,
                        MetaDataManager.FieldDataTypes.Currency
                        If oFilterValue Is Nothing = False Then
                            ' Same numeric conversion as the greater-than case; a stored 50 with
                            ' the text "100" is added.
                            If CDbl(fdFilter.GetValue(cse)) < CDbl(Me.txtLessThan.Text) Then AddToList(cse)
                        End If
                    Case MetadataManager.FieldDataTypes.Date,
                        MetadataManager.FieldDataTypes.DateTime,
                        MetadataManager.FieldDataTypes.AnnualEvent,
                        MetadataManager.FieldDataTypes.Time
                        Dim dt As Date
                        ' Text that does not parse leaves dt at the default Date value, which no
                        ' parsed stored date is earlier than, so no row matches.
                        If Date.TryParse(txtLessThan.Text, dt) = False Then dt = Nothing
                        If oFilterValue Is Nothing = False Then
                            If Date.Parse(CType(fdFilter.GetValue(cse), String)) < dt Then AddToList(cse)
                        End If
                    Case Else
                End Select
            End If
        End If

    End Sub
    ''' <summary>
    ''' Add a record to the list
    ''' </summary>
    Private Sub AddToList(ByVal cse As CustomSubEntity)
        ' The Contains check keeps each row at most once, even when several Add searches match it.
        If Globals.LookupList.Contains(cse) = False Then Globals.LookupList.Add(cse)
    End Sub
    ''' <summary>
    ''' Exit
    ''' </summary>
    Protected Overrides Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The base handler runs before the dialog closes.
        MyBase.btnCancel_Click(sender, e)
        Me.Close()
    End Sub
    ''' <summary>
    ''' Contacts was selected
    ''' </summary>
    Private Sub optContacts_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optContacts.CheckedChanged
        ' Each option handler keeps ResultName in step with the chosen record type, which
        ' btnOK_Click uses to pick how results are gathered and shown.
        Me.ResultName = "Contacts"
    End Sub
    ''' <summary>
    ''' Companies was selected
    ''' </summary>
    Private Sub optCompanies_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optCompanies.CheckedChanged
        Me.ResultName = "Companies"
    End Sub
    ''' <summary>
    ''' Groups was selected
    ''' </summary>
    Private Sub optGroups_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optGroups.CheckedChanged
        Me.ResultName = "Groups"
    End Sub
    ''' <summary>
    ''' Contacts of companies that have records was selected
    ''' </summary>
    Private Sub optContactsAtCompanies_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optContactsAtCompanies.CheckedChanged
        ' Both contact variants set ResultName to "Contacts"; btnOK_Click tells them apart by
        ' checking which option is selected.
        Me.ResultName = "Contacts"
    End Sub
    ''' <summary>
    ''' Contacts in groups that have records was selected
    ''' </summary>
    Private Sub optContactsWithinGroups_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optContactsWithinGroups.CheckedChanged
        Me.ResultName = "Contacts"
    End Sub
    ''' <summary>
    ''' User changed the greater than specification
    ''' </summary>
    Private Sub txtGreaterThan_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGreaterThan.TextChanged
        ' Typing a bound selects the greater-than comparison, so FilterItem uses the value that
        ' was just entered.
        Me.optGreaterThan.Checked = True
    End Sub
    ''' <summary>
    ''' User changed the less than specification
    ''' </summary>
    Private Sub txtLessThan_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLessThan.TextChanged
        ' Typing a bound selects the less-than comparison, so FilterItem uses txtLessThan.
        Me.optLessThan.Checked = True
    End Sub

End Class
