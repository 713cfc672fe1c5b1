' Shows custom-entity records, or Act activities and opportunities, in an UltraGrid and keeps the
' user's grid layout on the relationship or custom table being shown. The host sets ShowType,
' Relationship, CustomTable and the parent or child record, then calls UpdateGrid. UpdateGrid
' loads the matching list, attaches the chosen field descriptors before binding, formats the bound
' columns and replays saved filters. Grid events write widths, column order, sort, summaries,
' group-by columns and filter XML back into the shared GridColumn lists, so the next UpdateGrid
' restores them. Toolbar and context-menu handlers act on the selected rows: add, delete, copy and
' paste, field replacement, merges, export, print and navigation to linked items. Type-ahead
' search runs on the UI thread, and a background thread clears the search text after a pause.
Imports Act.Framework.CustomEntities
Imports Act.Framework.MutableEntities
Imports Act.Framework.Contacts
Imports Act.Framework.Companies
Imports Act.Framework.Groups
Imports Act.Framework.Opportunities
Imports Act.Framework.Activities
Imports Infragistics.Win.UltraWinGrid

Imports Infragistics.Shared
Imports Infragistics.Win

Partial Public Class CSEDataGrid
    Inherits System.Windows.Forms.UserControl

#Region "Declarations"

    '   Private vars
    Dim _MetadataManager As MetaDataManager
    ''' <summary>
    ''' Relationship whose child or parent side is shown. The filter-changed handler also stores the
    ''' filter XML here whenever a relationship is set, whatever the mode.
    ''' </summary>
    Private _Relationship As Relationship
    ''' <summary>
    ''' Record whose children are listed in ChildRecords mode. CreateRecord passes it along when
    ''' creating a record, and a pasted record's relationship link field is pointed at its ID.
    ''' </summary>
    Private _ParentRecord As MutableEntity
    ''' <summary>
    ''' Record whose possible parents are listed in ParentRecords mode.
    ''' </summary>
    Private _ChildRecord As MutableEntity
    ''' <summary>
    ''' List bound in the custom-entity modes. In ResultSet mode the host supplies it, and
    ''' UpdateGrid binds that same list again on every refresh.
    ''' </summary>
    Private _CustomEntityList As CustomEntityList(Of CustomSubEntity)
    ''' <summary>
    ''' Table shown in CustomTable mode. In ResultSet and CustomTable modes it also holds the saved
    ''' columns, groups and, when no relationship is set, the filter XML.
    ''' </summary>
    Private _CustomTable As CustomTable
    Private _CurrentFilter As String
    ''' <summary>
    ''' Column layout for the current custom-entity view, taken from the relationship or table by
    ''' AddColumnsToCustomEntityList. The width, order, sort and summary handlers write into this
    ''' list.
    ''' </summary>
    Private Columns As List(Of GridColumn) = Nothing
    ''' <summary>
    ''' Saved group-by columns for the current view, which ModifyColumnsInGrid replays after
    ''' binding.
    ''' </summary>
    Private Groups As List(Of GridColumn) = Nothing
    ''' <summary>
    ''' Backing field for ShowType. Until it is set it holds the enum's zero value, ParentRecords.
    ''' </summary>
    Private _ShowType As ShowTypes
    Private UltraScreenForm As UltraScreenForm
    ''' <summary>
    ''' Positions of activity fields, counted only over columns that have a Field, as found by
    ''' FindColumnsThatNeedAppearanceModification.
    ''' </summary>
    Private AppearanceModifyColumns As New List(Of Integer)
    ''' <summary>
    ''' Backing flags for the two toolbar switches; the setters below also show or hide the matching
    ''' buttons.
    ''' </summary>
    Private _ShowAddButton As Boolean = True
    Private _ShowDeleteButton As Boolean = True

    '   To enable searching
    Private _SearchString As String = ""
    ''' <summary>
    ''' Seconds left before the search text clears. SearchForRow sets it on the UI thread and
    ''' ResetSearchString counts it down on the worker thread.
    ''' </summary>
    Private SearchStringResetTime As Integer = 0
    ''' <summary>
    ''' This first thread object is never started. On the first search SearchForRow sees it is not
    ''' alive and creates a fresh thread, since a Thread object cannot be started twice.
    ''' </summary>
    Private tResetSearchString As New Threading.Thread(AddressOf ResetSearchString)

    '   Enums
    Public Enum ShowTypes
        ''' <summary>
        ''' Values 0 and 1 show one side of a relationship, 5 and 6 show custom-table rows, 7 and 8
        ''' load activities or opportunities, and 2 to 4 make UpdateGrid load nothing.
        ''' </summary>
        ParentRecords = 0
        ChildRecords = 1
        Contacts = 2
        Companies = 3
        Groups = 4
        ResultSet = 5
        CustomTable = 6
        Activities = 7
        Opportunities = 8
    End Enum

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Hides the Office-dependent commands up front, so they never appear when the matching
    ''' application is missing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        ' Set default min height to only show one row.
        Me.ToolStripContainer1.Height = 24

        ' Word drives the write menu, its separator and the merge button, so all three are hidden
        ' together.
        If Not Globals.OfficeIsInstalled(Globals.MSApplications.Word) Then
            mnuWriteSeparator.Visible = False
            mnuWrite.Visible = False
            Me.btnMergeToWord.Visible = False
        End If

        If Not Globals.OfficeIsInstalled(Globals.MSApplications.Excel) Then
            Me.btnExportToExcel.Visible = False
        End If

        If Not Globals.OfficeIsInstalled(Globals.MSApplications.Outlook) Then
            Me.btnSendMail.Visible = False
        End If

        ' Mail and merge stay disabled until UpdateToolbarButtons sees at least one selected row;
        ' a button hidden above is therefore also disabled.
        Me.btnSendMail.Enabled = False
        Me.btnMergeToWord.Enabled = False

    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' The setter checks the current user's create/edit right once and disables Add if it is
    ''' missing. Nothing here enables Add again, so assigning a later manager with more rights
    ''' leaves Add disabled.
    ''' </summary>
    Public Property MetadataManager() As MetaDataManager
        Get
            Return _MetadataManager
        End Get
        Set(ByVal value As MetaDataManager)
            _MetadataManager = value
            If MetadataManager IsNot Nothing Then
                If Not MetadataManager.ActFwk.CurrentUser.Role.CanI(Act.Framework.Features.FeatureManager.Contact_CreateEdit) Then
                    btnAdd.Enabled = False
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The user control datagrid we will be using to store our data.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    <System.Xml.Serialization.XmlIgnore()> _
    Friend Property Datagrid() As UltraGrid
        Get
            Return _DataGrid
        End Get
        Set(ByVal value As UltraGrid)
            _DataGrid = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only public access to the same UltraGrid, so hosts can reach the grid without the
    ''' Friend setter.
    ''' </summary>
    Public ReadOnly Property Grid() As UltraGrid
        Get
            Return Datagrid
        End Get
    End Property

    ''' <summary>
    ''' The setter is called from the UI thread by the key handlers and from the ResetSearchString
    ''' worker. The label update therefore goes through Me.Invoke to run on the control's own
    ''' thread.
    ''' </summary>
    Private Property SearchString() As String
        Get
            Return _SearchString
        End Get
        Set(ByVal value As String)
            _SearchString = value
            Try
                ' Non-empty text names the first sorted column, the one SearchForRow matches
                ' against. With no sorted column the index throws, and the catch logs it instead
                ' of failing the keystroke.
                If value.Length > 0 Then
                    Dim column As UltraGridColumn = Datagrid.DisplayLayout.Bands(0).SortedColumns(0)

                    Me.Invoke(New VoidUpdateDelegate(Sub() lblSearchString.Text = String.Format("Searching {0} for {1}", column.Header.Caption, value)))
                Else
                    ' Empty text clears the label, which is how the worker's reset becomes
                    ' visible.
                    Me.Invoke(New VoidUpdateDelegate(Sub() lblSearchString.Text = value))
                End If
            Catch ex As Exception
                Log.WriteToLog("There was an error resetting the search string.", ex, Log.DiagnosticLevel.ErrorLog, 0, False)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' This allows you to distinguish between the type of data you are going to be showing inst
    ''' the datagrid
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    <System.ComponentModel.Category("Norreren Designer"), System.ComponentModel.Browsable(False)> _
    Public Property ShowType() As ShowTypes
        Get
            Return _ShowType
        End Get
        Set(ByVal value As ShowTypes)
            _ShowType = value

            ' Only the custom-entity modes keep GridColumn lists that the column chooser can edit,
            ' so it is disabled for the activity, opportunity, contact, company and group modes.
            If ShowType = ShowTypes.ChildRecords OrElse ShowType = ShowTypes.ParentRecords OrElse ShowType = ShowTypes.ResultSet OrElse ShowType = ShowTypes.CustomTable Then
                btnSelectColumns.Enabled = True
            Else
                btnSelectColumns.Enabled = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' When we are showing Parent or Child rows this property will contain the data we
    ''' are showing based on what's been selected.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CustomEntityList() As CustomEntityList(Of CustomSubEntity)
        Get
            Return _CustomEntityList
        End Get
        Set(ByVal value As CustomEntityList(Of CustomSubEntity))
            _CustomEntityList = value
        End Set
    End Property

    ''' <summary>
    ''' When we are showing data from a custom table we need to keep track of what
    ''' table we are working with
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CustomTable() As CustomTable
        Get
            Return _CustomTable
        End Get
        Set(ByVal value As CustomTable)
            ' Link menus are only made visible here, never hidden, so entries shown for an earlier
            ' table stay visible after switching.
            _CustomTable = value
            If Me.CustomTable IsNot Nothing Then
                If value.AllowedLinkToContact Then
                    mnuGoToContact.Visible = True
                End If
                If value.AllowedLinkToCompany Then
                    mnuGoToCompany.Visible = True
                End If
                If value.AllowedLinkToGroup Then
                    mnuGoToGroup.Visible = True
                End If
                If value.AllowedLinkToOpportunity Then
                    mnuGoToOpportunity.Visible = True
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The relationship that is being shown by this control
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Property Relationship() As Relationship
        Get
            Return _Relationship
        End Get
        Set(ByVal value As Relationship)
            ' Menu visibility is read through PrimaryTable, which depends on ShowType. ShowType
            ' must already be set when this runs, or the wrong table's links are checked.
            _Relationship = value
            If Relationship IsNot Nothing Then
                ' The tooltip names the child table even in ParentRecords mode.
                Me.btnAdd.ToolTipText = "Add " & Relationship.ChildTable.DisplayName
                If PrimaryTable IsNot Nothing Then
                    If PrimaryTable.AllowedLinkToContact Then
                        mnuGoToContact.Visible = True
                    End If
                    If PrimaryTable.AllowedLinkToCompany Then
                        mnuGoToCompany.Visible = True
                    End If
                    If PrimaryTable.AllowedLinkToGroup Then
                        mnuGoToGroup.Visible = True
                    End If
                    If PrimaryTable.AllowedLinkToOpportunity Then
                        mnuGoToOpportunity.Visible = True
                    End If
                End If
            End If
        End Set
    End Property
    '   Condition Parent Record
    Public Property ParentRecord() As MutableEntity
        Get
            Return _ParentRecord
        End Get
        Set(ByVal value As MutableEntity)
            _ParentRecord = value
        End Set
    End Property
    ' Child Record
    Public Property ChildRecord() As MutableEntity
        Get
            Return _ChildRecord
        End Get
        Set(ByVal value As MutableEntity)
            _ChildRecord = value
        End Set
    End Property
    '   Gets the child table as defined by the relationship
    Private ReadOnly Property ChildTable() As CustomTable
        Get
            If Relationship IsNot Nothing Then
                Return Relationship.ChildTable
            Else
                Return Nothing
            End If
        End Get
    End Property
    '   Gets the table name for the parent table in the relationship.
    Public ReadOnly Property ParentTableName() As String
        Get
            If Relationship IsNot Nothing Then
                Return Relationship.ParentTableName
            Else
                Return ""
            End If
        End Get
    End Property
    '   Determines if the primary records showing in the control are the child records from the
    '   relationship or if they are the parent records
    Public ReadOnly Property PrimaryTable() As CustomTable
        Get
            ' Table whose rows the grid shows: the child side for ChildRecords, the parent side
            ' for ParentRecords, and the supplied table for ResultSet and CustomTable. The
            ' activity, opportunity, contact, company and group modes fall through to Nothing, so
            ' the handlers that use it expect a custom-entity mode.
            If ShowType = ShowTypes.ChildRecords Then
                Return ChildTable
            ElseIf ShowType = ShowTypes.ParentRecords Then
                ' ParentRecords with no relationship also falls through to Nothing.
                If Relationship IsNot Nothing Then Return Relationship.ParentTable
            ElseIf ShowType = ShowTypes.ResultSet OrElse ShowType = ShowTypes.CustomTable Then
                Return Me.CustomTable
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Determines if we will show the add button on our toolbar
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("_Grid Options")> _
    Public Property ShowAddButton() As Boolean
        Get
            Return _ShowAddButton
        End Get
        Set(ByVal value As Boolean)
            ' The flag and the button visibility stay in step; Add permission is handled by the
            ' MetadataManager setter, not here.
            _ShowAddButton = value
            btnAdd.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Determines if we will show the delete button on our toolbar
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("_Grid Options")> _
    Public Property ShowDeleteButton() As Boolean
        Get
            Return _ShowDeleteButton
        End Get
        Set(ByVal value As Boolean)
            _ShowDeleteButton = value
            btnDelete.Visible = value
            ' Visibility follows the flag, but a user without delete rights gets a visible,
            ' disabled button. The rights check is skipped if no manager is assigned yet.
            If MetadataManager IsNot Nothing Then
                If Not MetadataManager.UserCanDelete Then
                    btnDelete.Enabled = False
                End If
            End If
        End Set
    End Property
#End Region

#Region "Public Subs"

    ''' <summary>
    ''' Central refresh, used by the toolbar, the record-form callback, delete, paste and column
    ''' selection. It returns early until a grid exists and the framework is logged on.
    ''' </summary>
    Public Sub UpdateGrid()
        If Datagrid Is Nothing Then Exit Sub

        ' A MetadataManager must be assigned before calling, because its framework is read here.
        If MetadataManager.ActFwk Is Nothing OrElse Not MetadataManager.ActFwk.IsLoggedOn Then
            Return
        End If

        ' Copies the cell border look from the host's history grid, found by control name, so this
        ' grid matches it. The host grid is reached through late binding on Object, and any
        ' failure leaves the current style in place.
        If Me.MetadataManager IsNot Nothing AndAlso Me.MetadataManager.ActUI IsNot Nothing Then
            Try
                Dim lControls() As Control = Me.MetadataManager.ActUI.Controls.Find("historyCtrl", True)
                If lControls.Length > 0 Then
                    lControls = lControls(0).Controls.Find("theGrid", True)
                    If lControls.Length > 0 Then
                        ' A host border style of 1 copies the host's border colour and draws solid
                        ' cell borders; any other value turns cell borders off.
                        If CType(lControls(0), Object).styles.normal.border.style = 1 Then
                            Datagrid.DisplayLayout.Override.CellAppearance.BorderColor = CType(CType(lControls(0), Object).styles.normal.border.color, Color)
                            Datagrid.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Solid
                        Else
                            Datagrid.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.None
                        End If
                    End If
                End If
            Catch ex As Exception

            End Try
        End If

        'disable exporttoexcel based on user permission
        If Not MetadataManager.ActFwk.CurrentUser.Role.CanI(MetadataManager.ActFwk.CurrentUser, (Act.Framework.Features.FeatureManager.DataExchange_ExportToExcel_ListViewsOnly)) Then
            btnExportToExcel.Enabled = False
        End If

        'disable delete if user doesn't have permission
        If Not MetadataManager.UserCanDelete Then
            btnDelete.Enabled = False
        End If

        '   Need to reset the filter descriptors to refresh the picklist lookup items
        Dim ct As CustomTable
        ' Clears the cached data of every field in every custom table, not only the shown one, so
        ' picklist and lookup values load fresh on this refresh.
        For Each ct In MetadataManager.CTM.CustomTables
            Dim fld As Field
            For Each fld In ct.FieldDescriptors
                fld.ClearCachedData()
            Next
        Next

        ' Contacts, Companies and Groups load nothing here; for them only the toolbar and footer
        ' are refreshed.
        If ShowType = ShowTypes.Contacts OrElse ShowType = ShowTypes.Companies OrElse ShowType = ShowTypes.Groups Then
        ElseIf ShowType = ShowTypes.Activities OrElse ShowType = ShowTypes.Opportunities Then
            ' Activities and opportunities come from the framework's own lists rather than from
            ' custom tables, so they skip the column, formatting and filter steps below.
            UpdateGridForPrimarySubEntities()
        Else
            Dim cel As CustomEntityList(Of CustomSubEntity) = Nothing

            ' A failed retrieval is logged and leaves cel as Nothing, so the grid is cleared
            ' below.
            Try
                RetrieveSubEntityList(cel)
            Catch ex As Exception
                Log.WriteToLog("There was an error retrieving the subentitylist", Log.DiagnosticLevel.ErrorLog, False)
            End Try

            If cel IsNot Nothing Then
                ' The order matters. The field descriptors must be on the list before binding,
                ' because the bound grid builds its band columns from them. Formatting and filters
                ' then need those bound columns to exist.
                AddColumnsToCustomEntityList(cel)
                FindColumnsThatNeedAppearanceModification()
                ' Clearing the source first forces a full rebind even when the same list object
                ' comes back, as it does in ResultSet mode.
                ClearGridDataSource()
                SetGridDataSource(cel)

                ' Stored after binding, so ResultSet mode binds this list again on the next
                ' refresh.
                Me.CustomEntityList = cel
                ModifyColumnsInGrid()
                SetGridFilters()
            Else
                ' An empty result clears the grid and the footer instead of keeping the old rows.
                ClearGridDataSource()
            End If
        End If

        ' Runs for every mode, including the three modes that load nothing.
        UpdateToolbarButtons()
        UpdateFooterText()
    End Sub

    ''' <summary>
    ''' Blanks the footer label, whose TextChanged handler then hides the footer panel, and unbinds
    ''' the grid. Exceptions from unbinding are caught and not logged.
    ''' </summary>
    Private Sub ClearGridDataSource()
        Try
            Me.lblFooterText.Text = ""
            Datagrid.DataSource = Nothing
        Catch ex As Exception
            If ex.StackTrace.Contains("ClearSelectedRows") Then
            Else
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Binds the data and forces DataBind, so the columns exist at once for ModifyColumnsInGrid.
    ''' Exceptions whose stack trace mentions Set_ListManager are dropped silently; all others are
    ''' logged.
    ''' </summary>
    Private Sub SetGridDataSource(ByVal Data As Object)
        Try
            Datagrid.DataSource = Data

            Datagrid.DataBind()
        Catch ex As Exception
            If ex.StackTrace.Contains("Set_ListManager") Then
            Else
                Log.WriteToLog("There was an error setting datasource.", ex, Log.DiagnosticLevel.ErrorLog)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Fills cel by reference according to ShowType. Any path that finds nothing leaves cel as the
    ''' caller passed it, and UpdateGrid passes Nothing.
    ''' </summary>
    Private Sub RetrieveSubEntityList(ByRef cel As CustomEntityList(Of CustomSubEntity))
        If ShowType = ShowTypes.ResultSet Then
            ' ResultSet mode shows, unchanged, whatever list the host put in CustomEntityList.
            cel = Me.CustomEntityList
        ElseIf ShowType = ShowTypes.CustomTable Then
            ' CustomTable mode loads every row of the table.
            cel = Me.CustomTable.GetRows(Nothing)
        Else
            ' The relationship modes need a relationship with a child table; without one cel stays
            ' Nothing and the grid is cleared.
            If ChildTable IsNot Nothing Then
                ' When the relationship's parent is one of the four built-in entity names, the
                ' child table loads its rows linked to ParentRecord directly, whatever the
                ' ShowType.
                If ParentTableName = "Contact" Then
                    cel = Me.ChildTable.GetContactSubEntityRecords(ParentRecord)
                ElseIf ParentTableName = "Company" Then
                    cel = Me.ChildTable.GetCompanySubEntityRecords(ParentRecord)
                ElseIf ParentTableName = "Group" Then
                    cel = Me.ChildTable.GetGroupSubEntityRecords(ParentRecord)
                ElseIf ParentTableName = "Opportunity" Then
                    cel = Me.ChildTable.GetOpportunitySubEntityRecords(ParentRecord)
                Else
                    ' Only relationships between two custom tables reach this point.
                    If ShowType = ShowTypes.ChildRecords Then
                        If ParentRecord IsNot Nothing Then
                            ' Children are looked up by the parent's ID as a string.
                            cel = Me.Relationship.GetChildRecords(ParentRecord.ID.ToString)
                        End If
                    ElseIf ShowType = ShowTypes.ParentRecords Then
                        ' Builds the set of parents the child could belong to. For each entity
                        ' kind that both tables can link to, the child's first linked item of that
                        ' kind gives a list of potential parents, whose IDs are collected. For
                        ' example, a child linked to two contacts and one company contributes the
                        ' potential parents of its first contact and of that company.
                        If ChildRecord IsNot Nothing Then
                            Try
                                Dim al As New ArrayList
                                Dim CustomRecord As CustomSubEntity = ChildRecord
                                '   Contact
                                If Me.Relationship.ParentTable.AllowedLinkToContact AndAlso Me.Relationship.ChildTable.AllowedLinkToContact Then
                                    Dim lContacts As Act.Framework.Contacts.ContactList = CustomRecord.GetContacts(Nothing)
                                    If lContacts IsNot Nothing AndAlso lContacts.Count > 0 Then
                                        cel = Me.Relationship.GetPotentialParentList(lContacts(0))
                                        If cel IsNot Nothing Then
                                            For Each MutableEnt As MutableEntity In cel
                                                al.Add(MutableEnt.ID)
                                            Next
                                        End If
                                    End If
                                End If
                                '   Company
                                If Me.Relationship.ParentTable.AllowedLinkToCompany AndAlso Me.Relationship.ChildTable.AllowedLinkToCompany Then
                                    Dim lCompanies As Act.Framework.Companies.CompanyList = CustomRecord.GetCompanies(Nothing)
                                    If lCompanies IsNot Nothing AndAlso lCompanies.Count > 0 Then
                                        cel = Me.Relationship.GetPotentialParentList(lCompanies(0))
                                        If cel IsNot Nothing Then
                                            For Each MutableEnt As MutableEntity In cel
                                                al.Add(MutableEnt.ID)
                                            Next
                                        End If
                                    End If
                                End If
                                '   Group
                                If Me.Relationship.ParentTable.AllowedLinkToGroup AndAlso Me.Relationship.ChildTable.AllowedLinkToGroup Then
                                    Dim lGroups As Act.Framework.Groups.GroupList = CustomRecord.GetGroups(Nothing)
                                    If lGroups IsNot Nothing AndAlso lGroups.Count > 0 Then
                                        cel = Me.Relationship.GetPotentialParentList(lGroups(0))
                                        If cel IsNot Nothing Then
                                            For Each MutableEnt As MutableEntity In cel
                                                al.Add(MutableEnt.ID)
                                            Next
                                        End If
                                    End If
                                End If
                                '   Opportunity
                                If Me.Relationship.ParentTable.AllowedLinkToOpportunity AndAlso Me.Relationship.ChildTable.AllowedLinkToOpportunity Then
                                    Dim lOpportunities As Act.Framework.Opportunities.OpportunityList = CustomRecord.GetOpportunities(Nothing)
                                    If lOpportunities IsNot Nothing AndAlso lOpportunities.Count > 0 Then
                                        cel = Me.Relationship.GetPotentialParentList(lOpportunities(0))
                                        If cel IsNot Nothing Then
                                            For Each MutableEnt As MutableEntity In cel
                                                al.Add(MutableEnt.ID)
                                            Next
                                        End If
                                    End If
                                End If
                                ' Extra path for when the parent links to companies and the child
                                ' links to contacts: the company of the child's first contact is
                                ' used, if that contact has one.
                                If Me.Relationship.ParentTable.AllowedLinkToCompany AndAlso Me.Relationship.ChildTable.AllowedLinkToContact Then
                                    Dim lContacts As Act.Framework.Contacts.ContactList = CustomRecord.GetContacts(Nothing)
                                    If lContacts IsNot Nothing AndAlso lContacts.Count > 0 Then
                                        Dim guidCompany As Guid = lContacts(0).CompanyID
                                        If guidCompany <> Guid.Empty Then
                                            ' Loads that one company by ID and takes the first
                                            ' element of the result.
                                            Dim lCompany As Act.Framework.Companies.Company = MetadataManager.ActFwk.Companies.GetCompaniesByID(Nothing, New Guid() {guidCompany})(0)

                                            cel = Me.Relationship.GetPotentialParentList(lCompany)
                                            For Each MutableEnt As MutableEntity In cel
                                                al.Add(MutableEnt.ID)
                                            Next
                                        End If
                                    End If
                                End If
                                ' All collected IDs are loaded again as one list from the parent
                                ' table's manager. A failure anywhere in this block is caught
                                ' without logging, and cel keeps whatever it last held.
                                cel = DirectCast(DirectCast(Me.Relationship.ParentTable, CustomTable).Manager, CustomEntityManager(Of CustomSubEntity)).GetCustomEntitiesByID(Nothing, (CType(al.ToArray(GetType(Guid)), Guid())))
                            Catch ex As Exception
                                'Do Nothing
                            End Try
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Picks the saved column and group lists for the mode, creating defaults when none are saved.
    ''' It then adds each column's field to the list, so that binding shows those fields in that
    ''' order.
    ''' </summary>
    Private Sub AddColumnsToCustomEntityList(ByVal cel As CustomEntityList(Of CustomSubEntity))
        ' ct stays Nothing in ResultSet mode; it is read only by the fallback below, when the
        ' chosen column list is empty.
        Dim ct As CustomTable = Nothing
        If ShowType = ShowTypes.ChildRecords Then
            Columns = Relationship.ChildGridColumns
            ct = Relationship.ChildTable
            Groups = Relationship.ChildGridGroups
        ElseIf ShowType = ShowTypes.ParentRecords Then
            Columns = Relationship.ParentGridColumns
            ct = Relationship.ParentTable
            Groups = Relationship.ParentGridGroups
        ElseIf ShowType = ShowTypes.ResultSet Then
            ' ResultSet mode with no saved columns builds defaults from the table's fields and
            ' stores them on the table, so later refreshes and the layout handlers use the same
            ' list.
            If Me.CustomTable.GridColumns Is Nothing OrElse Me.CustomTable.GridColumns.Count = 0 Then
                Columns = New List(Of GridColumn)
                '   Using the default list of fields added to the table we create 
                '   the new grid columns.
                Dim i As Integer = 0
                For x As Integer = 0 To Me.CustomTable.FieldDescriptors.Count - 1
                    ' The pattern is a case-sensitive substring test. Fields named CREATEDATE,
                    ' EDITOR or PROJECTID are all skipped, as is any name with ID anywhere in it.
                    Dim r As New Text.RegularExpressions.Regex("(CREATE|EDIT|PRIVATE|ID)")
                    If Not r.IsMatch(Me.CustomTable.FieldDescriptors(x).Name) Then
                        Dim gc As New GridColumn(Me.CustomTable.FieldDescriptors(x))
                        Columns.Add(gc)
                        i += 1
                    End If
                    ' The count rises only for fields that are kept, so the loop stops after
                    ' DEFAULTNUMBERCOLUMNSINGRID kept fields, however many were skipped.
                    If i >= Constants.DEFAULTNUMBERCOLUMNSINGRID Then Exit For
                Next
                Me.CustomTable.GridColumns = Columns
            Else
                Columns = Me.CustomTable.GridColumns
            End If
            Groups = Me.CustomTable.GridGroups
        ElseIf ShowType = ShowTypes.CustomTable Then
            ct = Me.CustomTable
            If Me.CustomTable.GridColumns Is Nothing OrElse Me.CustomTable.GridColumns.Count = 0 Then
                Columns = New List(Of GridColumn)
                ' CustomTable mode takes the table's own default field list instead of filtering
                ' field names.
                For Each f As Field In Me.CustomTable.GetDefaultFieldList()
                    Dim gc As New GridColumn(f)
                    Columns.Add(gc)
                Next
                Me.CustomTable.GridColumns = Columns
            Else
                Columns = Me.CustomTable.GridColumns
            End If
            Groups = Me.CustomTable.GridGroups
        End If

        If Columns Is Nothing OrElse Columns.Count = 0 Then
            Columns = New List(Of GridColumn)
            ' Fallback when there are no columns: it uses indexes 0 to Min(5, count - 1), so at
            ' most six fields. A table with three fields gives indexes 0 to 2, and a table with no
            ' fields gives no columns.
            For i As Integer = 0 To System.Math.Min(5, ct.FieldDescriptors.Count - 1)
                Dim gc As New GridColumn(ct.FieldDescriptors(i))
                Columns.Add(gc)
            Next
        End If

        Dim useContact As Boolean = False
        Dim useCompany As Boolean = False
        Dim useGroup As Boolean = False
        ' Fields go onto the list in Columns order. The flags record whether a contact, company or
        ' group link field is already among them, matched on the exact descriptor type.
        For Each gc As GridColumn In Columns
            If gc.Field IsNot Nothing Then
                cel.FieldDescriptors.Add(gc.Field)
                If gc.Field.FieldDescriptor.GetType Is GetType(CustomEntityContactFieldDescriptor) Then
                    useContact = True
                ElseIf gc.Field.FieldDescriptor.GetType Is GetType(CustomEntityCompanyFieldDescriptor) Then
                    useCompany = True
                ElseIf gc.Field.FieldDescriptor.GetType Is GetType(CustomEntityGroupFieldDescriptor) Then
                    useGroup = True
                End If
            End If
        Next

        ' When a relationship is set and its parent table can link to contacts, companies or
        ' groups that no chosen column covers, the link field is still added to the list. These
        ' extra fields have no GridColumn, so no width, sort or summary is stored for them.
        If (ShowType = ShowTypes.ParentRecords OrElse ShowType = ShowTypes.CustomTable) AndAlso Relationship IsNot Nothing Then
            If Me.Relationship.ParentTable.AllowedLinkToContact AndAlso Not useContact Then
                Dim fldContact As New GridColumn(Relationship.ParentTable.FieldDescriptor("Contact"))
                cel.FieldDescriptors.Add(fldContact.Field)
            End If
            If Me.Relationship.ParentTable.AllowedLinkToCompany AndAlso Not useCompany Then
                Dim fldCompany As New GridColumn(Relationship.ParentTable.FieldDescriptor("Company"))
                cel.FieldDescriptors.Add(fldCompany.Field)
            End If
            If Me.Relationship.ParentTable.AllowedLinkToGroup AndAlso Not useGroup Then
                Dim fldContact As New GridColumn(Relationship.ParentTable.FieldDescriptor("Group"))
                cel.FieldDescriptors.Add(fldContact.Field)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Records the positions of activity fields among the columns that have a Field, in the same
    ''' order AddColumnsToCustomEntityList added them. For columns A (plain), B (no Field) and C
    ''' (activity), C gets index 1, because B does not advance the count.
    ''' </summary>
    Private Sub FindColumnsThatNeedAppearanceModification()
        AppearanceModifyColumns.Clear()
        Dim iCol As Integer = 0
        For Each gc As GridColumn In Columns
            If gc.Field IsNot Nothing Then
                If gc.Field.IsActivityField Then
                    AppearanceModifyColumns.Add(iCol)
                End If
                iCol = iCol + 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs after binding and walks each bound column of the first band. It sets style, format and
    ''' alignment from the field's data type, turns link-like fields into read-only link cells, and
    ''' restores width, sort and summaries from the matching GridColumn. It then replays the saved
    ''' group-by columns.
    ''' </summary>
    Private Sub ModifyColumnsInGrid()
        If Datagrid IsNot Nothing AndAlso Datagrid.DisplayLayout IsNot Nothing _
        AndAlso Datagrid.DisplayLayout.Bands.Count > 0 AndAlso Datagrid.DisplayLayout.Bands(0).Columns IsNot Nothing Then
            Dim ugc As ColumnEnumerator = Datagrid.DisplayLayout.Bands(0).Columns.GetEnumerator
            Do While ugc.MoveNext

                ' Every bound column is taken to come from a Field descriptor, as it does for
                ' lists built by AddColumnsToCustomEntityList.
                Dim fld As Field = CType(ugc.Current.PropertyDescriptor, Field)
                Dim fieldtype As MetaDataManager.FieldDataTypes = fld.ACTFieldType
                ' Headers default to left alignment; the numeric types below switch them to the
                ' right.
                ugc.Current.Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
                ' A lookup column shows the parent table's display field, so its formatting
                ' follows that field's type. A lookup that displays a parent's Date field gets the
                ' Date style.
                If fld.Relationship IsNot Nothing Then
                    fieldtype = fld.Relationship.ParentTable.GetField(fld.Relationship.DisplayField).ACTFieldType
                End If

                Select Case fieldtype

                    Case MetaDataManager.FieldDataTypes.Date
                        ugc.Current.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Date
                    Case MetaDataManager.FieldDataTypes.DateTime
                        ugc.Current.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DateTime
                    Case MetaDataManager.FieldDataTypes.Time
                        ugc.Current.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Time
                    Case MetaDataManager.FieldDataTypes.Number
                        ugc.Current.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Integer
                        ugc.Current.Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
                        ' Whole numbers with thousands separators: 1234567 shows as 1,234,567.
                        ugc.Current.Format = "#,##0"
                        ugc.Current.CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
                    Case MetaDataManager.FieldDataTypes.Decimal
                        ugc.Current.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Double
                        ' The literal is six characters long, so padding to six plus the precision
                        ' adds that many zeros. Precision 2 gives #,##0.00, and precision 0 leaves
                        ' the format ending in the decimal point.
                        ugc.Current.Format = "#,##0.".PadRight(6 + fld.PrecisionRight, "0"c)
                        ugc.Current.CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
                        ugc.Current.Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
                    Case MetaDataManager.FieldDataTypes.Currency
                        ' Currency places the symbol according to the current culture; see
                        ' GetCurrencyFormat.
                        ugc.Current.Format = GetCurrencyFormat(fld)
                        ugc.Current.CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
                        ugc.Current.Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
                    Case MetaDataManager.FieldDataTypes.Memo
                        ugc.Current.CellMultiLine = Infragistics.Win.DefaultableBoolean.True
                    Case MetaDataManager.FieldDataTypes.Url
                        ugc.Current.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.URL

                End Select

                ' Activity, opportunity, lookup and linked-entity fields become clickable links.
                ' Each column gets its own new editor, whose LinkClicked handler opens the target.
                ' Editing is blocked, and sorting goes through LookupFieldSortComparer.
                If fld.IsActivityField OrElse fld.IsFieldType("Opportunity") OrElse fld.IsLookupField _
                OrElse fld.IsContactField OrElse fld.IsCompanyField OrElse fld.IsGroupField OrElse fld.IsOpportunityField Then
                    ugc.Current.EditorControl = GetNewLinkLabel()
                    AddHandler CType(ugc.Current.EditorControl, Infragistics.Win.FormattedLinkLabel.UltraFormattedTextEditor).LinkClicked, AddressOf UltraFormattedTextEditor1_LinkClicked
                    ugc.Current.CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
                    CType(ugc.Current.EditorControl, Infragistics.Win.FormattedLinkLabel.UltraFormattedTextEditor).ReadOnly = True
                    ugc.Current.SortComparer = New LookupFieldSortComparer
                End If

                ' Related-entity fields sort through the same comparer even when they are not
                ' shown as links.
                If fld.IsRelatedEntityField Then
                    ugc.Current.SortComparer = New LookupFieldSortComparer
                End If

                ' GridColumn settings are matched by reference to the very Field object on the
                ' list, which AddColumnsToCustomEntityList took from these same GridColumns.
                For Each gc As GridColumn In Columns
                    If gc.Field Is ugc.Current.PropertyDescriptor Then
                        ugc.Current.Width = gc.Width
                        If gc.SortType = GridColumn.SortIndicator.Ascending OrElse gc.SortType = GridColumn.SortIndicator.Descending Then
                            ' SortedColumns.Add takes the column, a descending flag and a group-by
                            ' flag; here the sort is restored without grouping.
                            ugc.Current.Band.SortedColumns.Add(ugc.Current, CType(IIf(gc.SortType = GridColumn.SortIndicator.Descending, True, False), Boolean), False)
                        End If
                        If gc.SummaryType <> "" AndAlso gc.SummaryType <> "None" Then
                            '   Split the summary type string in case multiple summaries need to be added.
                            Dim SummaryTypes() As String = gc.SummaryType.Split("|"c)
                            ' A saved value such as Sum|Average adds two summaries, keyed by the
                            ' column key plus the type, for example AmountSum and AmountAverage.
                            ' Entries of -1 are skipped. A name that Enum.Parse rejects throws,
                            ' which logs a warning and drops the column's remaining summaries.
                            Try
                                For Each SummaryType As String In SummaryTypes
                                    If SummaryType <> "-1" Then
                                        Dim s As SummarySettings = Datagrid.DisplayLayout.Bands(0).Summaries.Add(ugc.Current.Key & SummaryType, [Enum].Parse(GetType(Infragistics.Win.UltraWinGrid.SummaryType), SummaryType), ugc.Current)
                                        If gc.Field.ACTFieldType = MetaDataManager.FieldDataTypes.Decimal Then
                                            ' The summary literal is twelve characters long, so
                                            ' Sum with precision 2 gives Sum = {0:#,##0.00}.
                                            s.DisplayFormat = SummaryType & " = {0:#,##0.".PadRight(12 + fld.PrecisionRight, "0"c) & "}"
                                        ElseIf gc.Field.ACTFieldType = MetaDataManager.FieldDataTypes.Number Then
                                            s.DisplayFormat = SummaryType & " = {0:#,##0}"
                                        ElseIf gc.Field.ACTFieldType = MetaDataManager.FieldDataTypes.Currency Then
                                            s.DisplayFormat = SummaryType & " = {0:" & GetCurrencyFormat(gc.Field) & "}"
                                        End If
                                    End If
                                Next
                            Catch exp As Exception
                                Log.WriteToLog("", exp, Log.DiagnosticLevel.WarningLog, 0, False)

                            End Try
                        End If
                    End If
                Next
            Loop
            ' Each saved group turns on the group-by view and adds the column with the same
            ' display name as a group-by sort. With no saved groups, the view style is left as it
            ' is.
            For Each gc As GridColumn In Groups
                Datagrid.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
                btnGroup.Checked = True
                Dim ug2 As ColumnEnumerator = Datagrid.DisplayLayout.Bands(0).Columns.GetEnumerator
                Do While ug2.MoveNext
                    Dim fld2 As Field = CType(ug2.Current.PropertyDescriptor, Field)
                    If gc.Field.DisplayName = fld2.DisplayName Then
                        ug2.Current.Band.SortedColumns.Add(ug2.Current.Key, False, True)
                    End If
                Loop
            Next
        End If
    End Sub

    ''' <summary>
    ''' Builds a custom number format from the culture's positive currency pattern and the field's
    ''' precision. With symbol $ and precision 2, patterns 0 to 3 give $#,##0.00, #,##0.00$, $
    ''' #,##0.00 and #,##0.00 $.
    ''' </summary>
    Private Function GetCurrencyFormat(ByVal Field As Field) As String
        Dim nfi As System.Globalization.NumberFormatInfo = System.Globalization.NumberFormatInfo.CurrentInfo

        If nfi.CurrencyPositivePattern = 0 Then
            Return nfi.CurrencySymbol & "#,##0.".PadRight(6 + Field.PrecisionRight, "0"c)
        ElseIf nfi.CurrencyPositivePattern = 1 Then
            Return "#,##0.".PadRight(6 + Field.PrecisionRight, "0"c) & nfi.CurrencySymbol
        ElseIf nfi.CurrencyPositivePattern = 2 Then
            ' This literal starts with a space and is seven characters long, so it pads to seven
            ' plus the precision.
            Return nfi.CurrencySymbol & " #,##0.".PadRight(7 + Field.PrecisionRight, "0"c)
        ElseIf nfi.CurrencyPositivePattern = 3 Then
            Return "#,##0.".PadRight(6 + Field.PrecisionRight, "0"c) & " " & nfi.CurrencySymbol
        End If
        ' Any other pattern value gives an empty format string.
        Return ""
    End Function

    ''' <summary>
    ''' Editor assigned to each link column: it treats cell values as formatted text so links can
    ''' render, never shows scroll bars, and is created hidden.
    ''' </summary>
    Private Function GetNewLinkLabel() As ColumnLinkLabel
        Dim ctlLinkLabel As New ColumnLinkLabel
        ctlLinkLabel.ScrollBarDisplayStyle = Infragistics.Win.UltraWinScrollBar.ScrollBarDisplayStyle.Never
        ctlLinkLabel.Size = New System.Drawing.Size(130, 23)
        ctlLinkLabel.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.FormattedText
        ctlLinkLabel.Visible = False
        Return ctlLinkLabel
    End Function

    ''' <summary>
    ''' This sub will handle the showing of activities and opportunities
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateGridForPrimarySubEntities()
        Dim Data As System.ComponentModel.IBindingList = Nothing
        Dim Columns As List(Of GridColumn) = Nothing
        Dim CustomRecordIDs As New ArrayList

        ' Activities: only uncleared items from 720 days ago to 720 days ahead, with the newest
        ' start time first and six fields added for display.
        Select Case ShowType
            Case ShowTypes.Activities
                Dim activityList As Act.Framework.Activities.ActivityList
                Dim fld As Act.Framework.Activities.ActivityFieldDescriptor = MetadataManager.ActFwk.Activities.GetFieldDescriptor("StartTime")
                Dim ivnFldCleared As Act.Framework.Activities.ActivityFieldDescriptor = MetadataManager.ActFwk.Activities.GetFieldDescriptor("IsCleared")
                activityList = MetadataManager.ActFwk.Activities.GetTaskListItems(New Act.Framework.Activities.ActivitySortCriteria(fld, System.ComponentModel.ListSortDirection.Descending), New Act.Framework.Activities.IActivityFilterCriteria() {New Act.Framework.Activities.ActivityComparisonFilterCriteria(ivnFldCleared, Act.Framework.ComparisonFilterCriteria.Operation.EqualsTo, "False")}, Now.AddDays(-720), Now.AddDays(720), Act.Framework.Activities.FirstInstanceRestriction.NoRestriction, False)
                '   Add Columns
                activityList.FieldDescriptorCollection.Add(MetadataManager.ActFwk.Activities.GetFieldDescriptor("Type"))
                activityList.FieldDescriptorCollection.Add(MetadataManager.ActFwk.Activities.GetFieldDescriptor("StartTime"))
                activityList.FieldDescriptorCollection.Add(MetadataManager.ActFwk.Activities.GetFieldDescriptor("ScheduledWith"))
                activityList.FieldDescriptorCollection.Add(MetadataManager.ActFwk.Activities.GetFieldDescriptor("ScheduledFor"))
                activityList.FieldDescriptorCollection.Add(MetadataManager.ActFwk.Activities.GetFieldDescriptor("Regarding"))
                activityList.FieldDescriptorCollection.Add(MetadataManager.ActFwk.Activities.GetFieldDescriptor("Details"))
                ' Clears the old binding before the new list is assigned.
                Datagrid.DataSource = Nothing
                Datagrid.DataSource = activityList
            Case ShowTypes.Opportunities
                ' Opportunities: all of them, newest open date first, showing open date, name,
                ' contact and company.
                Dim fld As Act.Framework.ComponentModel.DBFieldDescriptor = MetadataManager.ActFwk.Opportunities.GetFieldDescriptor("TBL_OPPORTUNITY.OPENDATE")
                Dim data2 As OpportunityList = MetadataManager.ActFwk.Opportunities.GetOpportunities(New Act.Shared.Collections.SortCriteria() {New Act.Shared.Collections.SortCriteria(fld, System.ComponentModel.ListSortDirection.Descending)})
                '   Add columns
                data2.FieldDescriptors.Add(MetadataManager.ATM(MetaDataManager.EntityTypes.Opportunity).FieldDescriptor("Open Date"))
                data2.FieldDescriptors.Add(MetadataManager.ATM(MetaDataManager.EntityTypes.Opportunity).FieldDescriptor("NAME"))
                data2.FieldDescriptors.Add(MetadataManager.ATM(MetaDataManager.EntityTypes.Opportunity).FieldDescriptor("Contact"))
                data2.FieldDescriptors.Add(MetadataManager.ATM(MetaDataManager.EntityTypes.Opportunity).FieldDescriptor("Company"))

                Datagrid.DataSource = Nothing
                Datagrid.DataSource = data2
        End Select
    End Sub

    ''' <summary>
    ''' Replays the filter XML that DataGrid_AfterRowFilterChanged writes: GridFilter holds
    ''' ColumnFilter elements (Column, LogicalOperator), which hold FilterCondition elements
    ''' (CompareValue, ComparisonOperator). When a relationship is set, its filter is the one that
    ''' is read.
    ''' </summary>
    Private Sub SetGridFilters()
        Dim reader As System.Xml.XmlReader
        If (Relationship IsNot Nothing AndAlso Relationship.GridFilter <> "") _
            OrElse (Me.CustomTable IsNot Nothing AndAlso Me.CustomTable.GridFilter <> "") Then
            Dim rs As System.Xml.XmlReaderSettings = New System.Xml.XmlReaderSettings
            If Relationship IsNot Nothing Then
                reader = System.Xml.XmlReader.Create(New IO.StringReader(Relationship.GridFilter), rs)
            Else
                reader = System.Xml.XmlReader.Create(New IO.StringReader(Me.CustomTable.GridFilter), rs)
            End If
            ' Reads until the input ends and NodeType becomes None; only a GridFilter element
            ' starts the parsing.
            Do
                reader.Read()
                If reader.NodeType = System.Xml.XmlNodeType.Element Then
                    Select Case reader.LocalName
                        Case "GridFilter"
                            Dim cont As Boolean = False
                            Do
                                reader.Read()
                                If reader.NodeType = System.Xml.XmlNodeType.Element AndAlso reader.LocalName = "ColumnFilter" Then
                                    ' The operators were written as integers, so CInt turns them
                                    ' back into the grid's enum values.
                                    Dim ColHeader As String = reader("Column")
                                    Dim Col As Infragistics.Win.UltraWinGrid.UltraGridColumn = Nothing
                                    Dim logicOperator As Infragistics.Win.UltraWinGrid.FilterLogicalOperator = CInt(reader("LogicalOperator"))

                                    ' Columns are matched by header caption, and if two share a
                                    ' caption the last one wins. A caption that is no longer
                                    ' present skips that filter's conditions, because the
                                    ' condition loop below runs only when a column is found.
                                    For Each gc As Infragistics.Win.UltraWinGrid.UltraGridColumn In Datagrid.DisplayLayout.Bands(0).Columns
                                        If ColHeader = gc.Header.Caption Then
                                            Col = gc
                                        End If
                                    Next
                                    If Col IsNot Nothing Then
                                        ' Conditions are added to the column's existing filter
                                        ' rather than replacing it.
                                        Dim cf As Infragistics.Win.UltraWinGrid.ColumnFilter = Datagrid.DisplayLayout.Bands(0).ColumnFilters(Col)
                                        cf.LogicalOperator = logicOperator
                                        Dim cont2 As Boolean = False
                                        Do
                                            reader.Read()
                                            If reader.NodeType = System.Xml.XmlNodeType.Element AndAlso reader.LocalName = "FilterCondition" Then
                                                Dim CompareValue As String = reader("CompareValue")
                                                Dim CompareOperator As Infragistics.Win.UltraWinGrid.FilterComparisionOperator = CInt(reader("ComparisonOperator"))
                                                Dim fc As New Infragistics.Win.UltraWinGrid.FilterCondition(CompareOperator, CompareValue)
                                                cf.FilterConditions.Add(fc)
                                            End If
                                            ' Stops at this ColumnFilter's end tag, or at the end
                                            ' of the input.
                                            cont2 = (reader.NodeType = System.Xml.XmlNodeType.EndElement AndAlso reader.LocalName = "ColumnFilter") OrElse reader.NodeType = System.Xml.XmlNodeType.None
                                        Loop While Not cont2
                                    End If
                                End If
                                cont = (reader.NodeType = System.Xml.XmlNodeType.EndElement AndAlso reader.LocalName = "GridFilter") OrElse reader.NodeType = System.Xml.XmlNodeType.None
                            Loop While Not cont
                    End Select
                End If
            Loop While reader.NodeType <> System.Xml.XmlNodeType.None
        End If
    End Sub

    ''' <summary>
    ''' Method gets called when the add button is clicked.
    ''' </summary>
    Private Function CreateRecord(ByVal ShowRecord As Boolean) As Act.Framework.CustomEntities.CustomSubEntity
        Try
            ' Creates the record through the primary table, passing the relationship, the parent
            ' table name and ParentRecord.
            Dim ChildRecord As CustomSubEntity = PrimaryTable.CreateChildRecord(Relationship, ParentTableName, ParentRecord)
            If ShowRecord Then
                ' The new record is loaded again by ID as a one-row list, because OpenRecord takes
                ' a list and an index. True is passed here, while DataGrid_DoubleClickRow passes
                ' False for existing rows.
                Dim cel As CustomEntityList(Of CustomSubEntity) = DirectCast(PrimaryTable.Manager, CustomEntityManager(Of CustomSubEntity)).GetCustomEntitiesByID(Nothing, New Guid() {ChildRecord.ID})
                Dim DataAccess As New UIHelper(MetadataManager)
                DataAccess.OpenRecord(PrimaryTable, cel, 0, New UIHelper.OpenRecordCallback(AddressOf OpenRecord_Callback), True)
            End If
            ' Refreshes right after opening the form. A failure anywhere in this method is logged
            ' and returns Nothing.
            UpdateGrid()
            Return ChildRecord
        Catch ex As Exception
            Log.WriteToLog("Error creating record", ex, Log.DiagnosticLevel.ErrorLog)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' When a record form closes, a new record closed with Cancel is deleted, so an abandoned Add
    ''' leaves nothing behind. The grid refreshes in every case, twice when a record was deleted.
    ''' SubEntityFormClosed then reports OK, or Cancel for any other result, with the record as
    ''' sender.
    ''' </summary>
    Public Sub OpenRecord_Callback(ByVal CustomTable As CustomTable, ByVal Record As CustomSubEntity, ByVal DialogResult As System.Windows.Forms.DialogResult, ByVal IsNewRecord As Boolean)
        If IsNewRecord AndAlso DialogResult = Windows.Forms.DialogResult.Cancel Then
            CustomTable.DeleteRow(Record)
            UpdateGrid()
        End If
        UpdateGrid()
        Dim resultAsString As String
        If DialogResult = Windows.Forms.DialogResult.OK Then resultAsString = "OK" Else resultAsString = "Cancel"
        RaiseEvent SubEntityFormClosed(Record, New SubEntityFormClosedEventArgs(resultAsString))
    End Sub

#End Region

#Region "Private Subs"

    ''' <summary>
    ''' Type-ahead search over the first sorted column. The first filtered-in, non-group-by row
    ''' whose upper-cased value starts with the search text is selected and scrolled into view.
    ''' Every other row with a value is deselected.
    ''' </summary>
    Private Sub SearchForRow()
        Dim column As UltraGridColumn = Datagrid.DisplayLayout.Bands(0).SortedColumns(0)

        Dim found As Boolean = False

        For Each row As UltraGridRow In Datagrid.Rows.GetFilteredInNonGroupByRows
            ' Rows whose cell value converts to Nothing keep their current selection.
            Dim value As String = CStr(row.Cells(column).Value)
            If value IsNot Nothing Then
                ' KeyPress keeps the search text in upper case, so comparing it with the
                ' upper-cased cell value ignores case: typing p then r finds Project.
                If Not found AndAlso value.ToString.ToUpper.StartsWith(SearchString) Then
                    row.Selected = True
                    Datagrid.ActiveRowScrollRegion.ScrollRowIntoView(row)
                    found = True
                Else
                    row.Selected = False
                End If
            End If
        Next

        ' Each norreren restarts a three-tick countdown. ResetSearchString clears the search about
        ' three to four seconds after the last key: 3, 2, 1, 0, then clear on the next one-second
        ' tick.
        SearchStringResetTime = 3

        ' Only one reset worker runs at a time; later keystrokes just reset the countdown it
        ' reads.
        If Not tResetSearchString.IsAlive Then
            tResetSearchString = New Threading.Thread(AddressOf ResetSearchString)
            tResetSearchString.Start()
        End If
    End Sub

    ''' <summary>
    ''' Worker loop that wakes each second and counts the shared countdown down. Once it reads zero,
    ''' it clears the search text through the property, so the label update is passed to the UI
    ''' thread, and then exits.
    ''' </summary>
    Private Sub ResetSearchString()
        Dim bReset As Boolean = False
        Do
            System.Threading.Thread.Sleep(1000)
            If SearchStringResetTime > 0 Then
                SearchStringResetTime -= 1
            Else
                SearchString = ""
                bReset = True
            End If
        Loop Until bReset
    End Sub

    ''' <summary>
    ''' This function will return a list of summary types separated by the pipe (|) character
    ''' </summary>
    ''' <param name="ugc"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetSummaryType(ByVal ugc As UltraGridColumn) As String
        ' A column with Sum and Average summaries gives Sum|Average. A column with none gives
        ' None, which ModifyColumnsInGrid and AfterSummaryDialog treat as no summary.
        Dim s As String = ""

        For Each sum As Infragistics.Win.UltraWinGrid.SummarySettings In Datagrid.DisplayLayout.Bands(0).Summaries
            If sum.SourceColumn.Key = ugc.Key Then
                s = s & sum.SummaryType.ToString & "|"
            End If
        Next
        If s = "" Then
            s = "None"
        Else
            ' Drops the trailing pipe the loop leaves.
            s = s.Substring(0, s.Length - 1)
        End If
        Return s
    End Function

    ''' <summary>
    ''' Merge, mail and delete need a selection. Delete also needs delete rights; without them it is
    ''' not enabled here.
    ''' </summary>
    Private Sub UpdateToolbarButtons()
        If Datagrid.Selected.Rows.Count = 0 Then
            btnMergeToWord.Enabled = False
            btnSendMail.Enabled = False
            btnDelete.Enabled = False
        Else
            btnMergeToWord.Enabled = True
            btnSendMail.Enabled = True
            If MetadataManager.UserCanDelete Then
                btnDelete.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the bound objects behind the selected rows, cast to MutableEntity, in selection
    ''' order; the list is empty when nothing is selected.
    ''' </summary>
    Public Function GetSelectedRowValues() As List(Of MutableEntity)
        Dim values As New List(Of MutableEntity)
        If Datagrid.Selected.Rows.Count > 0 Then
            Dim e As RowEnumerator = Datagrid.Selected.Rows.GetEnumerator
            Dim row As UltraGridRow
            Do While e.MoveNext
                row = e.Current
                values.Add(CType(row.ListObject, MutableEntity))
            Loop
        End If
        Return values
    End Function

    ''' <summary>
    ''' Same as above, but for every row in the grid's top-level row collection.
    ''' </summary>
    Public Function GetAllRowValues() As List(Of MutableEntity)
        Dim values As New List(Of MutableEntity)
        If Datagrid.Rows.Count > 0 Then
            Dim e As RowEnumerator = Datagrid.Rows.GetEnumerator
            Dim row As UltraGridRow
            Do While e.MoveNext
                row = e.Current
                values.Add(CType(row.ListObject, MutableEntity))
            Loop
        End If
        Return values
    End Function

    ''' <summary>
    ''' Returns the selected grid rows themselves, for callers that need row objects rather than
    ''' bound records.
    ''' </summary>
    Public Function GetSelectedRows() As List(Of UltraGridRow)
        Dim Rows As New List(Of UltraGridRow)
        If Datagrid.Selected.Rows.Count > 0 Then
            Dim e As RowEnumerator = Datagrid.Selected.Rows.GetEnumerator
            Dim row As UltraGridRow
            Do While e.MoveNext
                row = e.Current
                Rows.Add(row)
            Loop
        End If
        Return Rows
    End Function

    ''' <summary>
    ''' Returns every row in the grid's top-level row collection.
    ''' </summary>
    Public Function GetAllRows() As List(Of UltraGridRow)
        Dim Rows As New List(Of UltraGridRow)
        If Datagrid.Rows.Count > 0 Then
            Dim e As RowEnumerator = Datagrid.Rows.GetEnumerator
            Dim row As UltraGridRow
            Do While e.MoveNext
                row = e.Current
                Rows.Add(row)
            Loop
        End If
        Return Rows
    End Function

    ''' <summary>
    ''' The footer always shows the total. When any column has a filter condition, it also shows the
    ''' visible count and the remove-filter icon.
    ''' </summary>
    Private Sub UpdateFooterText()
        Try
            If Datagrid IsNot Nothing AndAlso Datagrid.Rows IsNot Nothing Then
                Dim sb As New System.Text.StringBuilder
                Dim totalCount As Integer = Datagrid.Rows.Count
                Dim visibleCount As Integer = Datagrid.Rows.VisibleRowCount

                ' Total 12 with 1 visible reads Records 12, Record 1; a single unfiltered row
                ' reads Record 1.
                Dim recText As String = If(totalCount = 1, "Record", "Records")
                sb.Append(recText)
                sb.Append(" ")
                sb.Append(totalCount)

                Dim filtered As Boolean = False
                For Each colFilter As ColumnFilter In Datagrid.DisplayLayout.Bands(0).ColumnFilters
                    If colFilter.FilterConditions.Count > 0 Then
                        filtered = True
                        Exit For
                    End If
                Next

                If filtered Then
                    Me.picRemoveFilters.Visible = True
                    recText = If(visibleCount = 1, "Record", "Records")
                    sb.Append(", ")
                    sb.Append(recText)
                    sb.Append(" ")
                    sb.Append(visibleCount)
                Else
                    Me.picRemoveFilters.Visible = False
                End If

                Me.lblFooterText.Text = sb.ToString
            Else
                Me.lblFooterText.Text = ""
            End If
        Catch ex As Exception
            Log.WriteToLog(ex.ToString, Log.DiagnosticLevel.ErrorLog, False)
        End Try
    End Sub

#End Region

#Region "Event Subs"

    ''' <summary>
    ''' Keeps the saved layout in step with the user's changes: resizing stores the new width on the
    ''' matching GridColumn, and moving reorders the list.
    ''' </summary>
    Private Sub DataGrid_AfterColPosChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.AfterColPosChangedEventArgs) Handles _DataGrid.AfterColPosChanged
        Select Case e.PosChanged
            Case PosChanged.Sized
                If Columns IsNot Nothing Then
                    For Each gc As GridColumn In Columns
                        If gc.Field Is e.ColumnHeaders(0).Column.PropertyDescriptor Then
                            gc.Width = e.ColumnHeaders(0).Column.Width
                        End If
                    Next
                End If
            Case PosChanged.Moved
                If Columns IsNot Nothing Then
                    Dim NewGridColumn As GridColumn = Nothing
                    For Each gc As GridColumn In Columns
                        If gc.Field Is e.ColumnHeaders(0).Column.PropertyDescriptor Then
                            NewGridColumn = gc
                            Exit For
                        End If
                    Next
                    If NewGridColumn IsNot Nothing Then
                        Columns.Remove(NewGridColumn)
                        ' After the removal the list has one item fewer, so the position is
                        ' clamped to append at the end. With four columns, moving the first one to
                        ' visible position 3 removes it and inserts it at index 3, the end.
                        Columns.Insert(System.Math.Min(e.ColumnHeaders(0).VisiblePosition, Columns.Count), NewGridColumn)
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Rebuilds the saved group-by list from the grid's current group-by columns, clearing it first
    ''' so removed groupings are forgotten. It also runs on mouse leave and after grouping is
    ''' switched off.
    ''' </summary>
    Private Sub DataGrid_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles _DataGrid.LostFocus
        If Relationship IsNot Nothing AndAlso ShowType = ShowTypes.ChildRecords Then
            Me.Relationship.ChildGridGroups.Clear()
        ElseIf Relationship IsNot Nothing AndAlso ShowType = ShowTypes.ParentRecords Then
            Me.Relationship.ParentGridGroups.Clear()
        ElseIf ShowType = ShowTypes.CustomTable OrElse ShowType = ShowTypes.ResultSet Then
            If CustomTable IsNot Nothing Then
                CustomTable.GridGroups.Clear()
            End If
        End If
        Dim ug As UltraGridColumn
        For Each ug In Datagrid.DisplayLayout.Bands(0).SortedColumns
            If ug.IsGroupByColumn Then
                If Relationship IsNot Nothing AndAlso ShowType = ShowTypes.ChildRecords Then
                    ' Each saved group keeps the column's field, width, sort direction and summary
                    ' string.
                    Dim gc As New GridColumn(CType(ug.PropertyDescriptor, Field), ug.Width, ug.SortIndicator, GetSummaryType(ug))
                    Me.Relationship.ChildGridGroups.Add(gc)
                ElseIf Relationship IsNot Nothing AndAlso ShowType = ShowTypes.ParentRecords Then
                    Dim gc As New GridColumn(CType(ug.PropertyDescriptor, Field), ug.Width, ug.SortIndicator, GetSummaryType(ug))
                    Me.Relationship.ParentGridGroups.Add(gc)
                ElseIf ShowType = ShowTypes.CustomTable OrElse ShowType = ShowTypes.ResultSet Then
                    Dim gc As New GridColumn(CType(ug.PropertyDescriptor, Field), ug.Width, ug.SortIndicator, GetSummaryType(ug))
                    Me.CustomTable.GridGroups.Add(gc)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes every column filter that has at least one condition into the XML that SetGridFilters
    ''' reads back. It is stored on the relationship when there is one, otherwise on the custom
    ''' table.
    ''' </summary>
    Private Sub DataGrid_AfterRowFilterChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.AfterRowFilterChangedEventArgs) Handles _DataGrid.AfterRowFilterChanged
        Dim strBuilder As System.Text.StringBuilder = New System.Text.StringBuilder()
        Dim xmlWriter As System.Xml.XmlTextWriter = New System.Xml.XmlTextWriter(New IO.StringWriter(strBuilder))
        xmlWriter.WriteStartElement("GridFilter")
        Dim colFilter As Infragistics.Win.UltraWinGrid.ColumnFilter
        For Each colFilter In Datagrid.DisplayLayout.Bands(0).ColumnFilters
            If colFilter.FilterConditions.Count > 0 Then
                xmlWriter.WriteStartElement("ColumnFilter")
                xmlWriter.WriteAttributeString("Column", colFilter.Column.Header.Caption)
                ' Converting an enum to String with CType gives its numeric value, which
                ' SetGridFilters reads back with CInt.
                xmlWriter.WriteAttributeString("LogicalOperator", CType(colFilter.LogicalOperator, String))
                Dim filterCond As Infragistics.Win.UltraWinGrid.FilterCondition
                For Each filterCond In colFilter.FilterConditions
                    xmlWriter.WriteStartElement("FilterCondition")
                    If Not filterCond.CompareValue Is Nothing Then
                        xmlWriter.WriteAttributeString("CompareValue", filterCond.CompareValue.ToString)
                    Else
                        xmlWriter.WriteAttributeString("CompareValue", CType(filterCond.CompareValue, String))
                    End If
                    xmlWriter.WriteAttributeString("ComparisonOperator", CType(filterCond.ComparisionOperator, String))
                    xmlWriter.WriteEndElement()
                Next filterCond
                xmlWriter.WriteEndElement()
            End If
        Next colFilter
        xmlWriter.WriteEndElement()

        If Relationship IsNot Nothing Then
            Relationship.GridFilter = strBuilder.ToString
        ElseIf Me.CustomTable IsNot Nothing Then
            Me.CustomTable.GridFilter = strBuilder.ToString
        End If

        ' The footer refresh here shows the new visible count and the remove-filter icon.
        UpdateFooterText()
    End Sub

    ''' <summary>
    ''' A change in selection updates which toolbar commands apply.
    ''' </summary>
    Private Sub DataGrid_AfterSelectChange(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.AfterSelectChangeEventArgs) Handles _DataGrid.AfterSelectChange
        UpdateToolbarButtons()
    End Sub

    ''' <summary>
    ''' Copies each column's current sort indicator into the GridColumn with the same field name, so
    ''' the next refresh restores the sort. Columns are matched by name here, not by reference.
    ''' </summary>
    Private Sub DataGrid_AfterSortChange(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BandEventArgs) Handles _DataGrid.AfterSortChange
        If Columns IsNot Nothing Then
            For Each gc As GridColumn In Columns
                Dim ug As ColumnEnumerator = e.Band.Columns.GetEnumerator
                Do While ug.MoveNext
                    If gc.Field IsNot Nothing AndAlso gc.Field.Name = ug.Current.PropertyDescriptor.Name Then
                        gc.SortType = ug.Current.SortIndicator
                    End If
                Loop
            Next
        End If
    End Sub

    ''' <summary>
    ''' First stores the column's new summary string, then formats that column's summaries for its
    ''' field type, using the same formats ModifyColumnsInGrid applies on refresh.
    ''' </summary>
    Private Sub DataGrid_AfterSummaryDialog(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.AfterSummaryDialogEventArgs) Handles _DataGrid.AfterSummaryDialog
        Dim gc As GridColumn
        If Columns IsNot Nothing Then
            For Each gc In Columns
                If gc.Field IsNot Nothing AndAlso gc.Field.Name = e.Column.PropertyDescriptor.Name Then
                    gc.SummaryType = GetSummaryType(e.Column)
                End If
            Next
        End If

        If Columns Is Nothing Then Exit Sub
        For Each gc In Columns
            '    Set the Summary Type on the fly
            If gc.Field Is e.Column.PropertyDescriptor Then
                If gc.SummaryType <> "" AndAlso gc.SummaryType <> "None" Then
                    '   Split the summary type string in case multiple summaries need to be added.
                    Dim SummaryTypes() As String = gc.SummaryType.Split("|"c)
                    Try
                        For Each SummaryType As String In SummaryTypes
                            If SummaryType <> "-1" Then
                                Dim ss As SummarySettings = Nothing
                                Dim se As System.Collections.IEnumerator = Datagrid.DisplayLayout.Bands(0).Summaries.GetEnumerator
                                Do While se.MoveNext
                                    Dim s As SummarySettings = se.Current
                                    ' If the column has several summaries of the same type, only
                                    ' the last one found is formatted.
                                    If s.SourceColumn.Key = e.Column.Key AndAlso s.SummaryType.ToString = SummaryType Then
                                        ss = s
                                    End If
                                Loop
                                If ss IsNot Nothing Then
                                    If gc.Field.ACTFieldType = MetaDataManager.FieldDataTypes.Decimal Then
                                        ss.DisplayFormat = SummaryType & " = {0:#,##0.".PadRight(12 + gc.Field.PrecisionRight, "0"c) & "}"
                                    ElseIf gc.Field.ACTFieldType = MetaDataManager.FieldDataTypes.Number Then
                                        ss.DisplayFormat = SummaryType & " = {0:#,##0}"
                                    ElseIf gc.Field.ACTFieldType = MetaDataManager.FieldDataTypes.Currency Then
                                        ss.DisplayFormat = SummaryType & " = {0:" & GetCurrencyFormat(gc.Field) & "}"
                                    End If
                                End If
                            End If
                        Next
                    Catch exp As Exception
                        Log.WriteToLog("", exp, Log.DiagnosticLevel.WarningLog, 0, False)
                    End Try
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Raises CellDoubleClick with column and row both 0, so a host can set DoNotOpen and stop the
    ''' form. Otherwise the first selected row's record opens, which needs the data source to be a
    ''' CustomEntityList.
    ''' </summary>
    Private Sub DataGrid_DoubleClickRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles _DataGrid.DoubleClickRow
        If Datagrid.Selected.Rows.Count > 0 Then
            Dim cea As New CellDoubleClickEventArgs(0, 0)
            RaiseEvent CellDoubleClick(sender, cea)
            If Not cea.DoNotOpen Then
                ' ListIndex is the row's position in the bound list, so it indexes the list passed
                ' to OpenRecord even when the grid is sorted or filtered.
                Dim rowIndex As Integer = Datagrid.Selected.Rows(0).ListIndex
                Dim ui As New UIHelper(MetadataManager)
                ui.OpenRecord(PrimaryTable, CType(Datagrid.DataSource, CustomEntityList(Of CustomSubEntity)), rowIndex, New UIHelper.OpenRecordCallback(AddressOf OpenRecord_Callback), False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Delete acts like the toolbar Delete button, confirmation included, for users with delete
    ''' rights. Backspace removes the last search character and searches again.
    ''' </summary>
    Private Sub DataGrid_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _DataGrid.KeyDown
        If e.KeyCode = Keys.Delete Then
            If MetadataManager.UserCanDelete Then btnDelete_Click(Nothing, Nothing)
        ElseIf e.KeyCode = Keys.Back Then
            If SearchString.Length > 0 Then
                SearchString = SearchString.Substring(0, SearchString.Length - 1)
                SearchForRow()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Type-ahead works only when the band has a sorted column, since SearchForRow matches against
    ''' it. Only printable ASCII codes 32 to 126 are added, in upper case.
    ''' </summary>
    Private Sub DataGrid_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles _DataGrid.KeyPress
        If Datagrid.DisplayLayout.Bands(0).HasSortedColumns Then
            If Asc(e.KeyChar) >= 32 AndAlso Asc(e.KeyChar) <= 126 Then
                Dim newChar As String = UCase(e.KeyChar)
                SearchString += newChar

                SearchForRow()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moving the mouse out of the grid saves the group-by layout the same way losing focus does.
    ''' </summary>
    Private Sub DataGrid_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles _DataGrid.MouseLeave
        DataGrid_LostFocus(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Exported data cells get no border on any side.
    ''' </summary>
    Private Sub UltraGridExcelExporter1_CellExported(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.ExcelExport.CellExportedEventArgs) Handles UltraGridExcelExporter1.CellExported
        e.CurrentWorksheet.Rows(e.CurrentRowIndex).Cells(e.CurrentColumnIndex).CellFormat.BottomBorderStyle = Infragistics.Excel.CellBorderLineStyle.None
        e.CurrentWorksheet.Rows(e.CurrentRowIndex).Cells(e.CurrentColumnIndex).CellFormat.TopBorderStyle = Infragistics.Excel.CellBorderLineStyle.None
        e.CurrentWorksheet.Rows(e.CurrentRowIndex).Cells(e.CurrentColumnIndex).CellFormat.LeftBorderStyle = Infragistics.Excel.CellBorderLineStyle.None
        e.CurrentWorksheet.Rows(e.CurrentRowIndex).Cells(e.CurrentColumnIndex).CellFormat.RightBorderStyle = Infragistics.Excel.CellBorderLineStyle.None
    End Sub

    ''' <summary>
    ''' Exported header cells get a light blue fill and lose their top, left and right borders; the
    ''' bottom border is not set here.
    ''' </summary>
    Private Sub UltraGridExcelExporter1_HeaderCellExported(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.ExcelExport.HeaderCellExportedEventArgs) Handles UltraGridExcelExporter1.HeaderCellExported
        e.CurrentWorksheet.Rows(e.CurrentRowIndex).Cells(e.CurrentColumnIndex).CellFormat.FillPatternBackgroundColor = Color.LightBlue
        e.CurrentWorksheet.Rows(e.CurrentRowIndex).Cells(e.CurrentColumnIndex).CellFormat.TopBorderStyle = Infragistics.Excel.CellBorderLineStyle.None
        e.CurrentWorksheet.Rows(e.CurrentRowIndex).Cells(e.CurrentColumnIndex).CellFormat.LeftBorderStyle = Infragistics.Excel.CellBorderLineStyle.None
        e.CurrentWorksheet.Rows(e.CurrentRowIndex).Cells(e.CurrentColumnIndex).CellFormat.RightBorderStyle = Infragistics.Excel.CellBorderLineStyle.None
    End Sub

    Private Sub _DataGrid_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles _DataGrid.InitializeRow
        For Each iCol As Integer In AppearanceModifyColumns
        Next
    End Sub


#End Region

#Region "Private Toolbar Events"

    ''' <summary>
    ''' Adds a record and opens it in its form; see CreateRecord.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Log.WriteToLog("Add Button Clicked", Log.DiagnosticLevel.InfoLog)
        CreateRecord(True)
    End Sub

    ''' <summary>
    ''' After confirmation, each selected record is deleted from the primary table one at a time.
    ''' BeforeGridUpdate then reports a Delete, and the grid reloads.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        If Datagrid.Selected.Rows.Count > 0 Then
            If MsgBox("Are you sure you want to delete the selected item(s)?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Nothing) = MsgBoxResult.Yes Then
                Dim rowEnum As RowEnumerator = Datagrid.Selected.Rows.GetEnumerator
                Dim row As UltraGridRow
                Do While rowEnum.MoveNext
                    row = rowEnum.Current
                    PrimaryTable.DeleteRow(CType(row.ListObject, CustomSubEntity))
                Loop
                RaiseEvent BeforeGridUpdate(Me, New BeforeGridUpdateEventArgs(BeforeGridUpdateEventArgs.Reasons.Delete))
                UpdateGrid()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The dialog starts from the saved column list for the mode. On OK, the list obtained from the
    ''' relationship or table is cleared and refilled rather than replaced, and the grid reloads
    ''' from it.
    ''' </summary>
    Private Sub btnSelectColumns_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectColumns.Click
        Dim Columns As List(Of GridColumn) = Nothing
        Dim ct As CustomTable = Nothing

        If ShowType = ShowTypes.ChildRecords Then
            Columns = Relationship.ChildGridColumns
            ct = Relationship.ChildTable
        ElseIf ShowType = ShowTypes.ParentRecords Then
            Columns = Relationship.ParentGridColumns
            ct = Relationship.ParentTable
        ElseIf ShowType = ShowTypes.ResultSet Then
            Columns = Me.CustomTable.GridColumns
            ct = Me.CustomTable
        ElseIf ShowType = ShowTypes.CustomTable Then
            Columns = Me.CustomTable.GridColumns
            ct = Me.CustomTable
        End If

        Dim cgc As New SelectColumns
        cgc.CustomTable = ct
        cgc.SelectedFields = Columns
        If cgc.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Columns.Clear()
            Dim gc As GridColumn
            For Each gc In cgc.SelectedFields
                Columns.Add(gc)
            Next
            UpdateGrid()
        End If
        ' The dialog is disposed whether or not it was accepted.
        cgc.Dispose()
    End Sub

    ''' <summary>
    ''' Offers a file on the desktop named after the primary table, for example Projects Export.xls.
    ''' It exports the grid as shown and opens the file with its associated program.
    ''' </summary>
    Private Sub btnExportToExcel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExportToExcel.Click
        Dim sfd As New SaveFileDialog
        sfd.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        sfd.FileName = PrimaryTable.DisplayName & " Export.xls"
        sfd.Filter = "(*.xls)|*.xls"
        If sfd.ShowDialog = Windows.Forms.DialogResult.OK Then
            Try
                UltraGridExcelExporter1.Export(Datagrid, sfd.FileName)
                System.Diagnostics.Process.Start(sfd.FileName)

            Catch ex As System.IO.IOException
                ' A locked target file is logged at info level, since the user can close it and
                ' try again; other IO errors are logged as errors.
                If ex.Message.Contains("being used by another process") Then
                    Log.WriteToLog("The file is already open by another program.  Make sure that the file is closed and try again.", ex, Log.DiagnosticLevel.InfoLog)
                Else
                    Log.WriteToLog("There was an unexpected error creating the excel spreadsheet.", ex, Log.DiagnosticLevel.ErrorLog)
                End If
            Catch ex As Exception
                Log.WriteToLog("There was an error exporting the data to excel.", ex, Log.DiagnosticLevel.ErrorLog)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Clicking the button face runs the same merge as the menu entry.
    ''' </summary>
    Private Sub btnMergeToWord_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMergeToWord.ButtonClick
        mnuMergeToWord_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Toggles the group-by view. Switching it off collects the group-by columns first and removes
    ''' them afterwards, so the sorted-column collection is not changed while it is being
    ''' enumerated. The empty group list is then saved.
    ''' </summary>
    Private Sub btnGroup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGroup.Click
        If Datagrid.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy Then
            Dim sortedColumns As New List(Of UltraGridColumn)
            For Each gc As UltraGridColumn In Datagrid.DisplayLayout.Bands(0).SortedColumns
                If gc.IsGroupByColumn Then
                    sortedColumns.Add(gc)
                End If
            Next
            btnGroup.Checked = False
            Datagrid.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.Vertical
            For Each gc As UltraGridColumn In sortedColumns
                Datagrid.DisplayLayout.Bands(0).SortedColumns.Remove(gc)
            Next
            DataGrid_LostFocus(Nothing, Nothing)
        Else
            btnGroup.Checked = True
            Datagrid.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        End If
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        UpdateGrid()
    End Sub

    ''' <summary>
    ''' Shows a print preview of the grid as it is currently laid out.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Dim pd As New UltraGridPrintDocument
        pd.Grid = Datagrid
        Dim up As New Infragistics.Win.Printing.UltraPrintPreviewDialog
        up.Document = pd
        up.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Gathers the contacts linked to every selected record, loads them as one list and makes it
    ''' the application's current contact list. One contact opens the detail view; several open the
    ''' list view.
    ''' </summary>
    Private Sub mnuGoToContact_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuGoToContact.Click
        If Datagrid.Selected.Rows.Count > 0 Then
            If Me.PrimaryTable IsNot Nothing AndAlso Me.PrimaryTable.AllowedLinkToContact Then
                Dim guidValues As New ArrayList
                For Each re As MutableEntity In GetSelectedRowValues()
                    Dim lcontacts As ContactList = DirectCast(re, CustomSubEntity).GetContacts(Nothing)
                    If lcontacts IsNot Nothing Then
                        For Each c As Contact In lcontacts
                            guidValues.Add(c.ID)
                        Next
                    End If
                Next
                Dim cont As ContactList = MetadataManager.ActFwk.Contacts.GetContactsByID(Nothing, CType(guidValues.ToArray(GetType(Guid)), Guid()))
                If cont IsNot Nothing AndAlso cont.Count > 0 Then
                    ' SetCurrentContactList is looked up by reflection with the exact ContactList
                    ' and IContactSource parameter types, which picks that overload. The source
                    ' passed is a lookup over the same contacts.
                    Dim myTypes As Type() = New Type(1) {}
                    myTypes(0) = GetType(Act.Framework.Contacts.ContactList)
                    myTypes(1) = GetType(Act.Framework.Contacts.IContactSource)
                    Dim myMethodInfo As System.Reflection.MethodInfo = GetType(Act.UI.ActApplicationState).GetMethod("SetCurrentContactList", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Instance, Nothing, myTypes, Nothing)
                    myMethodInfo.Invoke(MetadataManager.ActUI.ApplicationState, New Object() {cont, MetadataManager.ActFwk.Lookups.LookupContacts(cont)})
                    If cont.Count = 1 Then
                        MetadataManager.ActUI.UIContactManager.ShowDetailView()
                    Else
                        MetadataManager.ActUI.UIContactManager.ShowListView()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow for companies: a single company is shown in the detail view, and several become
    ''' the current company list shown in the list view.
    ''' </summary>
    Private Sub mnuGoToCompany_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuGoToCompany.Click
        If Datagrid.Selected.Rows.Count > 0 Then
            If Me.PrimaryTable.AllowedLinkToCompany Then
                Dim guidValues As New ArrayList
                Dim rowEnum As RowEnumerator = Datagrid.Selected.Rows.GetEnumerator
                Dim row As UltraGridRow
                Do While rowEnum.MoveNext
                    row = rowEnum.Current
                    Dim lcompanies As CompanyList = DirectCast(row.ListObject, CustomSubEntity).GetCompanies(Nothing)
                    If lcompanies IsNot Nothing Then
                        For Each c As Company In lcompanies
                            guidValues.Add(c.ID)
                        Next
                    End If
                Loop
                Dim com As CompanyList = MetadataManager.ActFwk.Companies.GetCompaniesByID(Nothing, CType(guidValues.ToArray(GetType(Guid)), Guid()))
                '   Is there anything?
                If com IsNot Nothing AndAlso com.Count > 0 Then
                    If com.Count = 1 Then
                        MetadataManager.ActUI.UICompanyManager.ShowCompany(com(0))
                        MetadataManager.ActUI.UICompanyManager.ShowDetailView()
                    Else
                        MetadataManager.ActUI.ApplicationState.CurrentCompanyList = com
                        MetadataManager.ActUI.UICompanyManager.ShowListView()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow for groups: one group opens in the detail view, and several become the current
    ''' group list.
    ''' </summary>
    Private Sub mnuGoToGroup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuGoToGroup.Click
        If Datagrid.Selected.Rows.Count > 0 Then
            If Me.PrimaryTable.AllowedLinkToGroup Then
                Dim guidValues As New ArrayList
                Dim rowEnum As RowEnumerator = Datagrid.Selected.Rows.GetEnumerator
                Dim row As UltraGridRow
                Do While rowEnum.MoveNext
                    row = rowEnum.Current
                    Dim lGroups As GroupList = DirectCast(row.ListObject, CustomSubEntity).GetGroups(Nothing)
                    If lGroups IsNot Nothing Then
                        For Each grp As Group In lGroups
                            guidValues.Add(grp.ID)
                        Next
                    End If
                Loop
                Dim grps As GroupList = MetadataManager.ActFwk.Groups.GetGroupsByID(Nothing, CType(guidValues.ToArray(GetType(Guid)), Guid()))
                '   Is there anything?
                If grps IsNot Nothing AndAlso grps.Count > 0 Then
                    If grps.Count = 1 Then
                        MetadataManager.ActUI.UIGroupManager.ShowGroup(grps(0))
                        MetadataManager.ActUI.UIGroupManager.ShowDetailView()
                    Else
                        MetadataManager.ActUI.ApplicationState.CurrentGroupList = grps
                        MetadataManager.ActUI.UIGroupManager.ShowListView()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow for opportunities: one opens directly, and several become the current opportunity
    ''' list.
    ''' </summary>
    Private Sub mnuGoToOpportunity_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuGoToOpportunity.Click
        If Datagrid.Selected.Rows.Count > 0 Then
            If PrimaryTable.AllowedLinkToOpportunity Then
                Dim guidValues As New ArrayList
                Dim rowEnum As RowEnumerator = Datagrid.Selected.Rows.GetEnumerator
                Dim row As UltraGridRow
                Do While rowEnum.MoveNext
                    row = rowEnum.Current
                    Dim lOpportunities As OpportunityList = DirectCast(row.ListObject, CustomSubEntity).GetOpportunities(Nothing)
                    If lOpportunities IsNot Nothing Then
                        For Each opr As Opportunity In lOpportunities
                            guidValues.Add(opr.ID)
                        Next
                    End If
                Loop
                Dim opps As OpportunityList = MetadataManager.ActFwk.Opportunities.GetOpportunitiesByID(Nothing, CType(guidValues.ToArray(GetType(Guid)), Guid()))
                '   Is there anything?
                If opps IsNot Nothing AndAlso opps.Count > 0 Then
                    If opps.Count = 1 Then
                        MetadataManager.ActUI.UIOpportunityManager.ShowOpportunity(opps(0))
                        MetadataManager.ActUI.UIOpportunityManager.ShowDetailView()
                    Else
                        MetadataManager.ActUI.ApplicationState.CurrentOpportunities = opps
                        MetadataManager.ActUI.UIOpportunityManager.ShowListView()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the template editor for the primary table; New passes True and Edit passes False.
    ''' </summary>
    Private Sub mnuNewTemplate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuNewTemplate.Click, mnuBtnNewTemplate.Click
        Dim Merge As New MergeToWord(MetadataManager)
        Merge.EditTemplate(True, PrimaryTable)
    End Sub

    Private Sub mnuEditTemplate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEditTemplate.Click, mnuBtnEditTemplate.Click
        Dim Merge As New MergeToWord(MetadataManager)
        Merge.EditTemplate(False, PrimaryTable)
    End Sub

    ''' <summary>
    ''' Passes the bound records of the selected rows to a Word merge for the primary table.
    ''' </summary>
    Private Sub mnuMergeToWord_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMergeToWord.Click, mnuBtnMergeToWord.Click
        If Datagrid.Selected.Rows.Count > 0 Then
            Dim Merge As New MergeToWord(MetadataManager)
            Dim al As New ArrayList
            Dim re As RowEnumerator = Datagrid.Selected.Rows.GetEnumerator
            Dim ur As UltraGridRow
            Do While re.MoveNext
                ur = re.Current
                al.Add(ur.ListObject)
            Loop
            Merge.BeginMerge(al, PrimaryTable, Nothing, MergeToWord.MergeTypes.Word)
        End If
    End Sub

    ''' <summary>
    ''' Collects the selection the same way as the Word merge but runs an e-mail merge; the toolbar
    ''' button and both menu entries share this handler.
    ''' </summary>
    Private Sub btnSendMail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendMail.Click, mnuSendEmailMerge.Click, mnuSendEmailMerge2.Click
        If Datagrid.Selected.Rows.Count > 0 Then
            Dim Merge As New MergeToWord(MetadataManager)
            Dim al As New ArrayList
            Dim re As RowEnumerator = Datagrid.Selected.Rows.GetEnumerator
            Dim ur As UltraGridRow
            Do While re.MoveNext
                ur = re.Current
                al.Add(ur.ListObject)
            Loop
            Merge.BeginMerge(al, PrimaryTable, Nothing, MergeToWord.MergeTypes.Email)
        End If
    End Sub

    ''' <summary>
    ''' Row commands follow the selection. Paste is enabled only when the clipboard holds text in
    ''' the format mnuCopy writes, with at least one ID and a table name equal to the primary
    ''' table's display name.
    ''' </summary>
    Private Sub mnuGridRightClick_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles mnuGridRightClick.Opening
        If Datagrid.Selected.Rows.Count = 0 Then
            Me.mnuMergeToWord.Enabled = False
            Me.mnuGoToContact.Enabled = False
            Me.mnuGoToCompany.Enabled = False
            Me.mnuGoToGroup.Enabled = False
            Me.mnuGoToOpportunity.Enabled = False
            Me.mnuSendEmailMerge.Enabled = False
            Me.mnuSendEmailMerge2.Enabled = False
            Me.mnuCopy.Enabled = False
            Me.mnuReplaceFieldValues.Enabled = False
        Else
            Me.mnuMergeToWord.Enabled = True
            Me.mnuGoToContact.Enabled = True
            Me.mnuGoToCompany.Enabled = True
            Me.mnuGoToGroup.Enabled = True
            Me.mnuGoToOpportunity.Enabled = True
            Me.mnuSendEmailMerge.Enabled = True
            Me.mnuSendEmailMerge2.Enabled = True
            Me.mnuCopy.Enabled = True
            Me.mnuReplaceFieldValues.Enabled = True
        End If

        Dim DataCopied As String = Clipboard.GetText
        Try
            ' Clipboard text with no second pipe-separated part, or no colon in the first two
            ' parts, throws and disables Paste. PrimaryTable:Projects|ID:... enables it when the
            ' table is Projects; the ID itself is not checked here.
            Dim Values() As String = DataCopied.Split("|"c)
            Dim TableName As String = Values(0).Split(":"c)(1)
            Dim guidID As String = Values(1).Split(":"c)(1)
            If PrimaryTable.DisplayName = TableName Then
                Me.mnuPaste.Enabled = True
            Else
                Me.mnuPaste.Enabled = False
            End If
        Catch ex As Exception
            Me.mnuPaste.Enabled = False
        End Try
    End Sub

    ''' <summary>
    ''' Loads the selected records again by ID from the primary table's manager and hands them to
    ''' the replace-field dialog; the grid is not refreshed afterwards.
    ''' </summary>
    Private Sub mnuReplaceFieldValues_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReplaceFieldValues.Click
        Dim rfv As New ReplaceField(MetadataManager)
        rfv.CustomTable = PrimaryTable
        Dim lguid As New List(Of Guid)
        For Each rows As Infragistics.Win.UltraWinGrid.UltraGridRow In Datagrid.Selected.Rows
            lguid.Add(CType(rows.ListObject, CustomSubEntity).ID)
        Next
        Dim sel As CustomEntityList(Of CustomSubEntity) = DirectCast(PrimaryTable.Manager, CustomEntityManager(Of CustomSubEntity)).GetCustomEntitiesByID(Nothing, lguid.ToArray)
        rfv.Entities = sel
        rfv.ShowDialog()
    End Sub

    ''' <summary>
    ''' Writes PrimaryTable:&lt;display name&gt; followed by |ID:&lt;guid&gt; for each selected row,
    ''' the format that Opening and Paste parse. With two rows selected the text has three
    ''' pipe-separated parts.
    ''' </summary>
    Private Sub mnuCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCopy.Click
        Dim DataToCopy As String = "PrimaryTable:" & PrimaryTable.DisplayName

        Dim re As Infragistics.Win.UltraWinGrid.RowEnumerator = Datagrid.Selected.Rows.GetEnumerator
        Dim row As Infragistics.Win.UltraWinGrid.UltraGridRow
        Do While re.MoveNext
            row = re.Current
            Dim cse As CustomSubEntity = row.ListObject
            DataToCopy = DataToCopy & "|ID:" & cse.ID.ToString
        Loop
        Clipboard.SetText(DataToCopy)
    End Sub

    Private Sub mnuPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPaste.Click
        ' Uses the same create/edit right that disables Add, and does nothing without it.
        If Not MetadataManager.ActFwk.CurrentUser.Role.CanI(Act.Framework.Features.FeatureManager.Contact_CreateEdit) Then Exit Sub
        Dim DataCopied As String = Clipboard.GetText
        Dim Values() As String
        Dim TableName As String
        Dim CopiedValues As New ArrayList
        Try
            ' Clipboard text that does not split into a name part and ID parts is logged and ends
            ' the paste.
            Values = DataCopied.Split("|"c)
            TableName = Values(0).Split(":"c)(1)
            For x As Integer = 1 To Values.Length - 1
                CopiedValues.Add(Values(x).Split(":"c)(1))
            Next
        Catch ex As Exception
            Log.WriteToLog(ex.ToString, Log.DiagnosticLevel.ErrorLog, False)
            Exit Sub
        End Try

        '   Now we found the ID in the copied data
        Try
            ' Nothing is created when the copied table differs from the primary table.
            If PrimaryTable.DisplayName = TableName Then
                Dim TotalCount As Integer = CopiedValues.Count
                Dim CurrentCount As Integer = 0
                '   Let's create the record and update it
                For Each ID As String In CopiedValues
                    CurrentCount += 1
                    ' Each copied ID that still resolves becomes a new record, created by
                    ' CreateRecord without a form, so it is linked to the current parent like an
                    ' added record. IDs that no longer exist are skipped, and CreateRecord also
                    ' refreshes the grid once per pasted record.
                    Dim RecordToCopy As CustomSubEntity = PrimaryTable.GetRecordByID(ID)
                    If RecordToCopy IsNot Nothing Then
                        Dim Record As CustomSubEntity = CreateRecord(False)
                        For Each CustomField As Field In PrimaryTable.FieldDescriptors
                            Try
                                ' Read-only fields and related-entity fields are not copied.
                                If Not CustomField.IsReadOnly AndAlso Not CustomField.IsRelatedEntityField Then
                                    If CustomField.IsLookupField Then
                                        Try
                                            ' The relationship's link field is pointed at the
                                            ' current ParentRecord, not at the source record's
                                            ' parent, so pasting under another parent attaches the
                                            ' copies there. Other lookup fields copy the raw
                                            ' descriptor value.
                                            If Relationship IsNot Nothing AndAlso ParentRecord IsNot Nothing AndAlso Relationship.ChildTableField IsNot Nothing AndAlso Relationship.ChildTableField.Name = CustomField.Name Then
                                                CustomField.SetValue(Record, ParentRecord.ID.ToString)
                                            Else
                                                Dim Value As Object = CustomField.FieldDescriptor.GetValue(RecordToCopy)
                                                CustomField.SetValue(Record, Value)
                                            End If
                                        Catch ex As Exception
                                            Log.WriteToLog("There was an error pasting a new record.", ex, Log.DiagnosticLevel.ErrorLog, 1, False)
                                        End Try
                                    Else
                                        CustomField.SetValue(Record, CustomField.GetValue(RecordToCopy))
                                    End If
                                End If
                            Catch ex As Exception
                                ' A field that fails is logged and skipped, so the rest of the
                                ' record is still copied.
                                Log.WriteToLog("There was an error pasting a new record.", ex, Log.DiagnosticLevel.ErrorLog, 1, False)
                            End Try
                        Next
                        ' Saves the record once all fields are set. A failure outside the
                        ' per-field handlers stops the remaining paste, and the Finally block
                        ' refreshes the grid either way.
                        Record.Update()
                    End If
                Next
            End If
        Catch ex As Exception
            Log.WriteToLog("There was a problem creating the records", ex, Log.DiagnosticLevel.ErrorLog)
        Finally
            UpdateGrid()
        End Try
    End Sub

    ''' <summary>
    ''' The footer panel shows only while the footer has text, which lets ClearGridDataSource hide
    ''' it by blanking the label.
    ''' </summary>
    Private Sub lblFooterText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblFooterText.TextChanged
        If lblFooterText.Text = "" Then
            pnlFooter.Visible = False
        Else
            pnlFooter.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Clears every filter, then calls the filter-changed handler to save an empty GridFilter and
    ''' update the footer. That handler does not read its event arguments, so passing Nothing is
    ''' fine.
    ''' </summary>
    Private Sub picRemoveFilters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picRemoveFilters.Click
        Datagrid.DisplayLayout.Bands(0).ColumnFilters.ClearAllFilters()
        DataGrid_AfterRowFilterChanged(Datagrid, Nothing)

    End Sub

    ''' <summary>
    ''' Link cells pass their grid cell as the click context, and the field's kind decides what
    ''' opens. The raw value read through the field's descriptor must parse as a GUID for activity
    ''' and lookup fields.
    ''' </summary>
    Private Sub UltraFormattedTextEditor1_LinkClicked(ByVal sender As Object, ByVal e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles UltraFormattedTextEditor1.LinkClicked
        Dim SubEntity As CustomSubEntity = DirectCast(DirectCast(e.Context, UltraGridCell).Row.ListObject, CustomSubEntity)
        Dim fld As Field = CType(DirectCast(e.Context, UltraGridCell).Column.PropertyDescriptor, Field)
        Dim FieldValue As String = fld.FieldDescriptor.GetValue(SubEntity)

        If fld.IsActivityField Then
            ' The activity ID loads its instances, and the first one is opened for editing.
            Dim act As Activity = MetadataManager.ActFwk.Activities.GetActivityInstancesByActivityId(New Guid() {New Guid(FieldValue)})(0)
            MetadataManager.ActUI.UIActivityManager.EditActivity(act, False)
        ElseIf fld.IsFieldType("Opportunity") Then
            ' The field's default member is given the stored value, and its result is used as the
            ' Opportunity to show.
            Dim oppUser As Opportunity = CType(fld(FieldValue), Opportunity)
            MetadataManager.ActUI.UIOpportunityManager.ShowOpportunity(oppUser)
        ElseIf fld.IsOpportunityField Then
            Dim oppList As OpportunityList
            If fld.IsOpportunityField Then
                oppList = SubEntity.GetOpportunities(Nothing)
            Else
                oppList = MetadataManager.ActFwk.Opportunities.GetOpportunityAsOpportunityList(CType(fld(FieldValue), Opportunity))
            End If
            If oppList IsNot Nothing AndAlso oppList.Count > 0 Then
                MetadataManager.ActUI.UIOpportunityManager.ShowOpportunity(oppList(0))
            End If
        ElseIf fld.IsFieldType("Contact") OrElse fld.IsContactField Then
            Dim cList As ContactList
            If fld.IsContactField Then
                cList = SubEntity.GetContacts(Nothing)
            Else
                cList = MetadataManager.ActFwk.Contacts.GetContactAsContactList(CType(fld(FieldValue), Contact))
            End If
            If cList IsNot Nothing AndAlso cList.Count > 0 Then
                If MetadataManager.ActUI IsNot Nothing Then
                    MetadataManager.ActUI.UIContactManager.ShowContact(cList(0))
                    MetadataManager.ActUI.UIContactManager.ShowDetailView()
                End If
            End If
        ElseIf fld.IsFieldType("Company") OrElse fld.IsCompanyField Then
            Dim cpList As CompanyList
            If fld.IsCompanyField Then
                cpList = SubEntity.GetCompanies(Nothing)
            Else
                cpList = MetadataManager.ActFwk.Companies.GetCompanyAsCompanyList(CType(fld(FieldValue), Company))
            End If
            If cpList IsNot Nothing AndAlso cpList.Count > 0 Then
                If MetadataManager.ActUI IsNot Nothing Then
                    MetadataManager.ActUI.UICompanyManager.ShowCompany(cpList(0))
                    MetadataManager.ActUI.UICompanyManager.ShowDetailView()
                End If
            End If
        ElseIf fld.IsFieldType("Group") OrElse fld.IsGroupField Then
            Dim grList As GroupList
            If fld.IsGroupField Then
                grList = SubEntity.GetGroups(Nothing)
            Else
                grList = MetadataManager.ActFwk.Groups.GetGroupAsGroupList(CType(fld(FieldValue), Group))
            End If
            If grList IsNot Nothing AndAlso grList.Count > 0 Then
                If MetadataManager.ActUI IsNot Nothing Then
                    MetadataManager.ActUI.UIGroupManager.ShowGroup(grList(0))
                    MetadataManager.ActUI.UIGroupManager.ShowDetailView()
                End If
            End If
        ElseIf fld.IsLookupField Then
            Dim ct As CustomTable = CType(fld.Relationship.ParentTable, CustomTable)
            Dim cel As CustomEntityList(Of CustomSubEntity) = DirectCast(ct.Manager, CustomEntityManager(Of CustomSubEntity)).GetCustomEntitiesByID(Nothing, New Guid() {New Guid(FieldValue)})
            If cel.Count > 0 Then
                Dim ui As New UIHelper(MetadataManager)
                ui.OpenRecord(ct, cel, 0)
            End If
        End If

    End Sub

#End Region

#Region "Events"
    ''' <summary>
    ''' Raised before a double-clicked row's form opens; a handler that sets DoNotOpen stops it.
    ''' </summary>
    Public Event CellDoubleClick(ByVal sender As Object, ByVal e As CellDoubleClickEventArgs)
    ''' <summary>
    ''' Raised after the selected rows are deleted and before the grid reloads.
    ''' </summary>
    Public Event BeforeGridUpdate(ByVal sender As Object, ByVal e As BeforeGridUpdateEventArgs)
    ''' <summary>
    ''' Raised after a record form closes, with the record as sender and OK or Cancel as the result.
    ''' </summary>
    Public Event SubEntityFormClosed(ByVal sender As Object, ByVal e As SubEntityFormClosedEventArgs)
#End Region

End Class

#Region "Event Argument Classes"

''' <summary>
''' Arguments for BeforeGridUpdate: why the grid is about to reload, plus a DoNotRefresh flag that
''' handlers can set.
''' </summary>
Public Class BeforeGridUpdateEventArgs
    Inherits System.EventArgs
    Public Enum Reasons
        ''' <summary>
        ''' Refresh is 0 and Delete is 1; btnDelete_Click raises Delete.
        ''' </summary>
        Refresh = 0
        Delete
    End Enum

    Private _DoNotRefresh As Boolean = False
    Private _reason As Reasons

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="Reason"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal Reason As Reasons)
        _reason = Reason
    End Sub

    ''' <summary>
    ''' Gets our reason for refreshing the grid.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Reason() As Reasons
        Get
            Return _reason
        End Get
    End Property

    ''' <summary>
    ''' If you do not want the grid to refresh itself you can set this
    ''' property to true to cancel the update statement.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DoNotRefresh() As Boolean
        Get
            Return _DoNotRefresh
        End Get
        Set(ByVal value As Boolean)
            _DoNotRefresh = value
        End Set
    End Property
End Class

''' <summary>
''' Arguments for CellDoubleClick. This control raises it with column and row both 0, so the indexes
''' give no position in the grid.
''' </summary>
Public Class CellDoubleClickEventArgs
    Inherits EventArgs

    Private Column As Integer
    Private Row As Integer
    Private _CancelUpdate As Boolean
    ''' <summary>
    ''' Starts False, so the form opens unless a handler sets it; DataGrid_DoubleClickRow checks it
    ''' after raising the event.
    ''' </summary>
    Private _DoNotOpen As Boolean = False
    Public Sub New(ByVal Column As Integer, ByVal Row As Integer)
        Me.Column = Column
        Me.Row = Row
    End Sub

    ''' <summary>
    ''' Gets the Column of the double click event
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ColumnIndex() As Integer
        Get
            Return Me.Column
        End Get
    End Property

    ''' <summary>
    ''' Gets the row of the double click event
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property RowIndex() As Integer
        Get
            Return Me.Row
        End Get
    End Property
    ''' <summary>
    ''' Prevents the form from opening to edit the value.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DoNotOpen() As Boolean
        Get
            Return Me._DoNotOpen
        End Get
        Set(ByVal value As Boolean)
            Me._DoNotOpen = value
        End Set
    End Property
End Class

#End Region
