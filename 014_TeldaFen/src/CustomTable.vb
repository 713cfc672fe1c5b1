' Wraps one custom entity table, identified by Name, and connects it to the shared metadata
' manager, its layout screens and the framework's custom entity manager. The descriptor and record
' manager are looked up by Name on every access, and relationships and screens are filtered from
' the metadata and layout managers on every access, so this object caches very little. The Show*
' properties switch menu entries and layout tabs, and the tab setters do this by creating or
' editing main-link relationships. RefreshFieldsLists and RefreshRelatedFields rebuild the
' inherited FieldDescriptors list. CreateChildRecord, DeleteRow and the GetRows family handle
' records, and every one of them first checks IsDisabled, which follows the designer licence. When
' the table is loaded from XML, the order is fixed: Name first, then the flags, then the child
' elements and screens, then VerifyMainEntityRelationships.
Imports Act.Framework
Imports Act.Shared
Imports Act.Shared.Collections
Imports Act.Framework.Database
Imports Act.Framework.CustomEntities
Imports Act.Framework.MutableEntities
Imports Act.Data
Imports Act.UI
Imports TeldaFen.Layout
Imports Act.Framework.ComponentModel
Imports Act.Framework.ActFwk
Imports System.Reflection
Imports System.ComponentModel

''' <summary>
''' Implements ILockableItem, so the designer can query disabled and locked state and the lock
''' details through a common interface.
''' </summary>
Public Class CustomTable
	Inherits ACTEntity
	Implements ILockableItem

	''' <summary>
	''' Key name of the table. It is matched case-insensitively against relationship table names and
	''' is used in menu paths such as "Lookup/" &amp; Name.
	''' </summary>
	Private _Name As String
	Private _CustomTableManager As CustomTableManager
	Private _Descriptor As CustomEntityDescriptor
	Private _Manager As CustomEntityManager(Of CustomSubEntity)


	Private _ShowInLookupMenu As Boolean
	Private _ShowListView As Boolean
	Private _GridColumns As List(Of GridColumn)
	Private _GridGroups As List(Of GridColumn)
	Private _FilterFields As List(Of Field)
	Private _FilterFieldsUpdated As Boolean = False
	Private _GridFilter As String
	Private _Image As System.Drawing.Image

	''' <summary>
	''' Raw flag stored by the IsDisabled setter and written out by Serialize. The IsDisabled getter
	''' ignores it and answers from the licence state.
	''' </summary>
	Private _IsDisabled As Boolean
	''' <summary>
	''' Raw lock flag, stored by the IsLocked setter. It can be read through IsLocked(True) and is
	''' written out by Serialize.
	''' </summary>
	Private _IsLocked As Boolean
	Private _LockInfo As LockInfo
	''' <summary>
	''' Recomputed by SetPermissions on every read of Permissions, so it always reflects the current
	''' licence and lock state.
	''' </summary>
	Private _Permissions As MetaDataManager.EntityPermissions

	''' <summary>
	''' The reader must be positioned on the Table element. Name is read before Deserialize because
	''' the menu paths, relationship matching and log text built during deserialization all use it,
	''' and Deserialize then consumes the reader up to the closing Table tag.
	''' </summary>
	Public Sub New(ByVal CustomTableManager As CustomTableManager, ByVal reader As Xml.XmlReader)
		MyBase.New(CustomTableManager, MetaDataManager.EntityTypes.CustomEntity)
		_CustomTableManager = CustomTableManager
		_Name = reader("Name")
		Me.Deserialize(reader)

	End Sub

	''' <summary>
	''' Builds the field list without asking the framework to refresh its schema first (the False
	''' argument), using whatever schema is already loaded.
	''' </summary>
	Public Sub New(ByVal CustomTableManager As CustomTableManager, ByVal Name As String)
		MyBase.New(CustomTableManager, MetaDataManager.EntityTypes.CustomEntity)
		_CustomTableManager = CustomTableManager
		_Name = Name
		Me.RefreshFieldsLists(False)
	End Sub

	Private ReadOnly Property MetaDataManager() As MetaDataManager
		Get
			Return ATM.MetadataManager
		End Get
	End Property

	Public ReadOnly Property Name() As String
		Get
			Return _Name
		End Get
	End Property

	''' <summary>
	''' Returns an empty string when no descriptor is registered under Name. Screens matches layout
	''' screens on this value, so an unregistered table only matches screens whose TableDisplayName
	''' is empty.
	''' </summary>
	Public Overrides ReadOnly Property DisplayName() As String
		Get
			If Not Descriptor Is Nothing Then
				Return Descriptor.DisplayName
			Else
				Return ""
			End If
		End Get
	End Property

	''' <summary>
	''' Only the licence state is checked. An empty string is returned exactly when the IsDisabled
	''' getter returns False.
	''' </summary>
	Public ReadOnly Property DisabledReason() As String Implements ILockableItem.DisabledReason
		Get
			If Me.CustomTableManager.MetadataManager.IsLicenseUnlocked = False Then
				Return "Designer License is Not Unlocked."
			End If
			Return ""
		End Get
	End Property

	''' <summary>
	''' The getter depends only on whether the designer licence is unlocked. The value given to the
	''' setter is stored but is never read back here.
	''' </summary>
	Public Property IsDisabled() As Boolean Implements ILockableItem.IsDisabled
		Get
			If Me.CustomTableManager.MetadataManager.IsLicenseUnlocked = False Then
				Return True
			End If

			Return False
		End Get
		Set(ByVal value As Boolean)
			'Disables the tables form being placed in menus
			If value Then
				' Each of these setters returns early while the IsDisabled getter is True. The
				' clearing therefore only changes anything while the licence is unlocked.
				Me.ShowInLookupMenu = False
				Me.ShowListView = False
				Me.ShowContactTab = False
				Me.ShowCompanyTab = False
				Me.ShowGroupTab = False
				Me.ShowOpportunityTab = False
			End If
			_IsDisabled = value
		End Set
	End Property

	''' <summary>
	''' The getter reports False whatever was stored. The stored value is reachable through
	''' IsLocked(True) and through Serialize.
	''' </summary>
	Friend Property IsLocked() As Boolean Implements ILockableItem.IsLocked
		Get
			Return False
		End Get
		Set(ByVal value As Boolean)
			_IsLocked = value
		End Set
	End Property

	''' <summary>
	''' Returns a boxed Boolean. Passing True gives the stored flag, and passing False gives the
	''' same answer as the interface getter.
	''' </summary>
	Public ReadOnly Property IsLocked(ByVal ShowRealValue As Boolean) As Object
		Get
			If ShowRealValue = True Then
				Return _IsLocked
			End If

			Return Me.IsLocked
		End Get
	End Property

	Public Property LockInfo() As LockInfo Implements ILockableItem.LockInfo
		Get
			Return _LockInfo
		End Get
		Set(ByVal value As LockInfo)
			_LockInfo = value
		End Set
	End Property

	''' <summary>
	''' Disabled and locked tables both drop to ViewEntity, and every other table gets Full. The
	''' disabled test comes first, so the lock state only matters while the licence is unlocked.
	''' </summary>
	Private Sub SetPermissions()
		If IsDisabled = True Then
			_Permissions = MetaDataManager.EntityPermissions.ViewEntity
		ElseIf IsLocked = True Then
			_Permissions = MetaDataManager.EntityPermissions.ViewEntity
		Else
			_Permissions = MetaDataManager.EntityPermissions.Full
		End If
	End Sub

	''' <summary>
	''' Calls SetPermissions on every read, so a licence change takes effect on the next CanI call
	''' without any reset.
	''' </summary>
	Private ReadOnly Property Permissions() As MetaDataManager.EntityPermissions
		Get
			SetPermissions()
			Return _Permissions
		End Get
	End Property
	''' <summary>
	''' Full grants any request. Otherwise a request passes only when all of its flag bits are
	''' present: with ViewEntity held, CanI(ViewEntity) gives (ViewEntity And ViewEntity) =
	''' ViewEntity and returns True.
	''' </summary>
	Public Function CanI(ByVal Permission As MetaDataManager.EntityPermissions) As Boolean
		If (Permissions And MetaDataManager.EntityPermissions.Full) = MetaDataManager.EntityPermissions.Full Then
			Return True
		ElseIf (Permissions And Permission) = Permission Then
			Return True
		End If

		Return False
	End Function

	Public Property Image() As System.Drawing.Image
		Get
			Return _Image
		End Get
		Set(ByVal value As System.Drawing.Image)
			_Image = value
		End Set
	End Property

	Public Overrides ReadOnly Property EntityName() As String
		Get
			Return DisplayName
		End Get
	End Property

	Public Property GridGroups() As List(Of GridColumn)
		Get
			' The getter never returns Nothing. Assigning Nothing through the setter just makes
			' the next read create a fresh empty list, and GridColumns and FilterFields follow the
			' same rule.
			If _GridGroups Is Nothing Then
				_GridGroups = New List(Of GridColumn)
			End If
			Return _GridGroups
		End Get
		Set(ByVal Value As List(Of GridColumn))
			_GridGroups = Value
		End Set
	End Property

	Public Property GridColumns() As List(Of GridColumn)
		Get
			If _GridColumns Is Nothing Then
				_GridColumns = New List(Of GridColumn)
			End If
			Return _GridColumns
		End Get
		Set(ByVal Value As List(Of GridColumn))
			_GridColumns = Value
		End Set
	End Property

	Public Property FilterFields() As List(Of Field)
		Get
			If _FilterFields Is Nothing Then
				_FilterFields = New List(Of Field)
			End If
			Return _FilterFields
		End Get
		Set(ByVal Value As List(Of Field))
			_FilterFields = Value
		End Set
	End Property

	Public Property FilterFieldsUpdated() As Boolean
		Get
			Return _FilterFieldsUpdated
		End Get
		Set(ByVal Value As Boolean)
			_FilterFieldsUpdated = Value
		End Set
	End Property

	Public Property GridFilter() As String
		Get
			Return _GridFilter
		End Get
		Set(ByVal Value As String)
			_GridFilter = Value
		End Set
	End Property


	''' <summary>
	''' sID must be a GUID string, or New Guid throws FormatException. The first element of the
	''' result is returned without a count check, so the ID must belong to an existing row.
	''' </summary>
	Public Overrides ReadOnly Property GetRecordByID(ByVal sID As String) As Object
		Get
			Dim guidID As New Guid(sID)
			Dim ret As CustomEntityList(Of CustomSubEntity) = Manager.GetCustomEntitiesByID(Nothing, guidID)
			Return ret(0)
		End Get
	End Property

	Public Property ShowInLookupMenu() As Boolean
		Get
			Return _ShowInLookupMenu
		End Get
		Set(ByVal value As Boolean)
			' While the table is disabled, the whole assignment is ignored: neither the field nor
			' the menu changes.
			If Not Me.IsDisabled Then
				_ShowInLookupMenu = value
				Dim ui As New UIHelper(Me.CustomTableManager.MetadataManager)


				If value Then
					' The path "Lookup/" & Name is the key that RemoveMenuItem uses below, so the
					' item can only be removed while Name stays the same.
					ui.AddMenuItem("Lookup/" & Name, DisplayName, AddressOf ui.mnuCSELookup, "Opport&unities")

				Else
					ui.RemoveMenuItem("Lookup/" & Name)
				End If
			End If
		End Set
	End Property

	Public Property ShowListView() As Boolean
		Get
			Return _ShowListView
		End Get
		Set(ByVal value As Boolean)
			' Follows the same rule as ShowInLookupMenu. The caption is DisplayName & " List" and
			' the key is "View/" & Name.
			If Not Me.IsDisabled Then
				_ShowListView = value
				Dim ui As New UIHelper(Me.CustomTableManager.MetadataManager)
				If value Then
					ui.AddMenuItem("View/" & Name, DisplayName & " List", AddressOf ui.mnuCSEList, "Mini-c&alendar")
				Else
					ui.RemoveMenuItem("View/" & Name)
				End If
			End If
		End Set
	End Property

	Public Overrides ReadOnly Property AllowedLinkToContact() As Boolean
		Get
			' The Descriptor check must come first: ParentEntity dereferences Descriptor, and
			' AndAlso skips that when it is Nothing. ParentEntity is a flag set, so a table
			' flagged for both Contact and Company returns True here and from
			' AllowedLinkToCompany.
			If Not Me.Descriptor Is Nothing AndAlso (Me.ParentEntity And ParentEntity.Contact) = ParentEntity.Contact Then
				Return True
			End If
			Return False
		End Get
	End Property

	Public Overrides ReadOnly Property AllowedLinkToCompany() As Boolean
		Get
			If Not Me.Descriptor Is Nothing AndAlso (Me.ParentEntity And ParentEntity.Company) = ParentEntity.Company Then
				Return True
			End If
			Return False
		End Get
	End Property

	Public Overrides ReadOnly Property AllowedLinkToGroup() As Boolean
		Get
			If Not Me.Descriptor Is Nothing AndAlso (Me.ParentEntity And ParentEntity.Group) = ParentEntity.Group Then
				Return True
			End If
			Return False
		End Get
	End Property

	Public Overrides ReadOnly Property AllowedLinkToOpportunity() As Boolean
		Get
			If Not Me.Descriptor Is Nothing AndAlso (Me.ParentEntity And ParentEntity.Opportunity) = ParentEntity.Opportunity Then
				Return True
			End If
			Return False
		End Get
	End Property

	''' <summary>
	''' True when any relationship whose parent is exactly "Contact" and whose child matches Name
	''' (ignoring case) has its layout tab shown. A disabled table always reports False.
	''' </summary>
	Public Property ShowContactTab() As Boolean
		Get
			If Me.IsDisabled Then
				Return False
			End If
			For Each Relationship As Relationship In Me.Relationships
				If Relationship.ParentTableName = "Contact" AndAlso Relationship.ChildTableName.ToUpper = Me.Name.ToUpper Then
					If Relationship.ShowLayoutTab Then
						Return True
					End If
				End If
			Next
			Return False
		End Get
		Set(ByVal value As Boolean)
			If Me.IsDisabled Then
				Return
			End If
			' The setter does nothing for a disabled table or for a table whose descriptor does
			' not allow contact links.
			If AllowedLinkToContact Then
				Dim screen As Layout.Screen
				' A screen is created when none match DisplayName, because a relationship created
				' below takes its screen name from Screens(0).
				If Me.Screens.Count = 0 Then
					screen = Me.CustomTableManager.MetadataManager.LayoutManager.CreateNewUltraScreen(Me.Name, Me)
				End If

				Dim mainLinkFound As Boolean = False

				' Relationships returns a fresh list, so MoveRelationshipToEnd can reorder the
				' metadata manager's own collection while this loop runs. A main link is one with
				' no ChildTableField, and every such link from contact is updated.
				For Each Relationship As Relationship In Me.Relationships
					If LCase(Relationship.ParentTableName) = "contact" AndAlso Relationship.ChildTableField Is Nothing Then
						Relationship.ShowLayoutTab = value
						Me.MetadataManager.MoveRelationshipToEnd(Relationship)
						mainLinkFound = True
					End If
				Next

				If mainLinkFound = False Then
					Dim rel As Relationship
					' No main link exists yet, so one named "Contact - <Name>" is created. It is
					' tied to the contact last-name field descriptor and to the first screen of
					' this table.
					rel = New Relationship(Me.CustomTableManager.MetadataManager, "Contact - " & Me.Name, "Contact", Me.Name, ATM(MetaDataManager.EntityTypes.Contact).FieldDescriptor("TBL_CONTACT.LASTNAME"), Me.Screens(0).Name)
					rel.ShowLayoutTab = value
					Me.ATM.MetadataManager.AddRelationship(rel)
				End If
			End If
		End Set
	End Property

	Public Property ShowCompanyTab() As Boolean
		Get
			If Me.IsDisabled Then
				Return False
			End If
			For Each Relationship As Relationship In Me.Relationships
				If Relationship.ParentTableName = "Company" AndAlso Relationship.ChildTableName.ToUpper = Me.Name.ToUpper Then
					If Relationship.ShowLayoutTab Then
						Return True
					End If
				End If
			Next
			Return False
		End Get
		Set(ByVal value As Boolean)
			If Me.IsDisabled Then
				Return
			End If
			' Follows the same create-screen, update-or-create-main-link sequence as
			' ShowContactTab. The new relationship is keyed on the company name field.
			If AllowedLinkToCompany Then
				Dim screen As Layout.Screen
				If Me.Screens.Count = 0 Then
					screen = Me.CustomTableManager.MetadataManager.LayoutManager.CreateNewUltraScreen(Me.Name, Me)
				End If

				Dim mainLinkFound As Boolean = False

				For Each Relationship As Relationship In Me.Relationships
					If LCase(Relationship.ParentTableName) = "company" AndAlso Relationship.ChildTableField Is Nothing Then
						Relationship.ShowLayoutTab = value
						Me.MetadataManager.MoveRelationshipToEnd(Relationship)
						mainLinkFound = True
					End If
				Next

				If mainLinkFound = False Then
					Dim rel As Relationship
					rel = New Relationship(Me.CustomTableManager.MetadataManager, "Company - " & Me.Name, "Company", Me.Name, ATM(MetaDataManager.EntityTypes.Company).FieldDescriptor("TBL_COMPANY.NAME"), Me.Screens(0).Name)
					rel.ShowLayoutTab = value
					Me.ATM.MetadataManager.AddRelationship(rel)
				End If
			End If
		End Set
	End Property

	Public Property ShowGroupTab() As Boolean
		Get
			If Me.IsDisabled Then
				Return False
			End If
			For Each Relationship As Relationship In Me.Relationships
				If Relationship.ParentTableName = "Group" AndAlso Relationship.ChildTableName.ToUpper = Me.Name.ToUpper Then
					If Relationship.ShowLayoutTab Then
						Return True
					End If
				End If
			Next
			Return False
		End Get
		Set(ByVal value As Boolean)
			If Me.IsDisabled Then
				Return
			End If
			' Follows the same sequence for groups. A missing main link is created with the group
			' name field descriptor.
			If AllowedLinkToGroup Then
				Dim screen As Layout.Screen
				If Me.Screens.Count = 0 Then
					screen = Me.CustomTableManager.MetadataManager.LayoutManager.CreateNewUltraScreen(Me.Name, Me)
				End If

				Dim mainLinkFound As Boolean = False

				For Each Relationship As Relationship In Me.Relationships
					If LCase(Relationship.ParentTableName) = "group" AndAlso Relationship.ChildTableField Is Nothing Then
						Relationship.ShowLayoutTab = value
						Me.MetadataManager.MoveRelationshipToEnd(Relationship)
						mainLinkFound = True
					End If
				Next

				If mainLinkFound = False Then
					Dim rel As Relationship
					rel = New Relationship(Me.CustomTableManager.MetadataManager, "Group - " & Me.Name, "Group", Me.Name, ATM(MetaDataManager.EntityTypes.Group).FieldDescriptor("TBL_GROUP.NAME"), Me.Screens(0).Name)
					rel.ShowLayoutTab = value
					Me.ATM.MetadataManager.AddRelationship(rel)

				End If
			End If
		End Set
	End Property

	Public Property ShowOpportunityTab() As Boolean
		Get
			If Me.IsDisabled Then
				Return False
			End If
			For Each Relationship As Relationship In Me.Relationships
				If Relationship.ParentTableName = "Opportunity" AndAlso Relationship.ChildTableName.ToUpper = Me.Name.ToUpper Then
					If Relationship.ShowLayoutTab Then
						Return True
					End If
				End If
			Next
			Return False
		End Get
		Set(ByVal value As Boolean)
			If Me.IsDisabled Then
				Return
			End If
			' Follows the same sequence for opportunities. A missing main link is created with the
			' opportunity name field descriptor.
			If AllowedLinkToOpportunity Then
				Dim screen As Layout.Screen
				If Me.Screens.Count = 0 Then
					screen = Me.CustomTableManager.MetadataManager.LayoutManager.CreateNewUltraScreen(Me.Name, Me)
				End If

				Dim mainLinkFound As Boolean = False

				For Each Relationship As Relationship In Me.Relationships
					If LCase(Relationship.ParentTableName) = "opportunity" AndAlso Relationship.ChildTableField Is Nothing Then
						Relationship.ShowLayoutTab = value
						Me.MetadataManager.MoveRelationshipToEnd(Relationship)
						mainLinkFound = True
					End If
				Next

				If mainLinkFound = False Then
					Dim rel As Relationship
					rel = New Relationship(Me.CustomTableManager.MetadataManager, "Opportunity - " & Me.Name, "Opportunity", Me.Name, ATM(MetaDataManager.EntityTypes.Opportunity).FieldDescriptor("TBL_OPPORTUNITY.NAME"), Me.Screens(0).Name)
					rel.ShowLayoutTab = value
					Me.ATM.MetadataManager.AddRelationship(rel)
				End If
			End If
		End Set
	End Property

	''' <summary>
	''' Throws NullReferenceException when no descriptor is registered under Name. The
	''' AllowedLinkTo* properties check Descriptor before reading it.
	''' </summary>
	Public ReadOnly Property ParentEntity() As ParentEntity
		Get
			Return Descriptor.ParentEntity
		End Get
	End Property

	Private ReadOnly Property CustomTableManager() As CustomTableManager
		Get
			Return _CustomTableManager
		End Get
	End Property

	''' <summary>
	''' Not cached: every access asks CustomTableManager again by Name, so renaming or registering a
	''' descriptor is picked up at once.
	''' </summary>
	Private ReadOnly Property Descriptor() As CustomEntityDescriptor
		Get

			Return CustomTableManager.GetCustomEntityDescriptor(Me.Name)

		End Get
	End Property

	''' <summary>
	''' Resolved from the current descriptor on every access. Callers such as GetRows and
	''' RefreshFieldsLists check it for Nothing before use.
	''' </summary>
	Public ReadOnly Property Manager() As CustomSubEntityManager(Of CustomSubEntity)
		Get
			Return Me.CustomTableManager.GetCustomEntityManager(Me.Descriptor)
		End Get
	End Property

	''' <summary>
	''' Returns Nothing after a message box when the schema load times out. Other schema load
	''' failures are logged and rethrown.
	''' </summary>
	Public Function GetFields() As FieldDescriptorCollection
		Try
			' Returns Nothing only through the timeout branch below. Callers that loop over the
			' result, such as GetDatabaseFieldDescriptor and RefreshFieldsLists, then fail on the
			' Nothing collection.
			Return Me.MetaDataManager.ActFwk.Fields.GetFields(Me.Descriptor)
		Catch ex As Act.Framework.MetaData.SchemaLoadException
			' A timeout is recognised only by the text "Timeout Expired" in the exception message.
			' Any other SchemaLoadException is logged and rethrown unchanged.
			If ex.Message.Contains("Timeout Expired") Then
				MsgBox("Act! took too long to perform a query.  This could indicate that your database is not fully optimised or you have insufficient hardware.  Please try again later.", MsgBoxStyle.Information)
				Log.WriteToLog("Act! took too long to perform a query.  Please try again later.", Log.DiagnosticLevel.ErrorLog, False)
			Else
				Log.WriteToLog("Unable to load the table schema.", ex, Log.DiagnosticLevel.ErrorLog, 0, False)
				Throw
			End If
			Return Nothing
		End Try
	End Function

	''' <summary>
	''' Walks the database schema fields in order and returns the first whose Name or Alias equals
	''' the argument, with a case-sensitive comparison. Returns Nothing when none matches.
	''' </summary>
	Public Function GetDatabaseFieldDescriptor(ByVal Name As String) As FieldDescriptor
		Dim FD As FieldDescriptor
		For Each FD In Me.GetFields
			If FD.Name = Name Then
				Return FD
			End If
			If FD.Alias = Name Then
				Return FD
			End If
		Next
		Return Nothing

	End Function

	''' <summary>
	''' Same search as GetDatabaseFieldDescriptor, but over the entity manager's component-model
	''' descriptors, comparing ColumnName rather than Name.
	''' </summary>
	Public Function GetComponentModelFieldDescriptor(ByVal Name As String) As DBFieldDescriptor
		For Each FD As CustomEntityFieldDescriptor In Me.Manager.GetCustomEntityFieldDescriptors
			If FD.ColumnName = Name Then Return FD
			If FD.Alias = Name Then Return FD
		Next
		Return Nothing
	End Function

	Public ReadOnly Property DefaultScreen() As Layout.Screen
		Get
			' Returns the first screen flagged IsDefault, or Nothing when no screen of this table
			' is flagged.
			For Each Screen As Layout.Screen In Me.Screens
				If Screen.IsDefault Then
					Return Screen
				End If
			Next
			Return Nothing
		End Get
	End Property

	Public ReadOnly Property Screens() As List(Of Layout.Screen)
		Get
			' Returns a new list on every call, filtered by DisplayName. Adding to the result does
			' not register a screen with the layout manager.
			If Not Me.CustomTableManager.MetadataManager.LayoutManager.GetScreens Is Nothing Then
				Dim ret As New List(Of Layout.Screen)
				For Each Screen As Layout.Screen In Me.CustomTableManager.MetadataManager.LayoutManager.GetScreens
					If Screen.TableDisplayName = Me.DisplayName Then
						ret.Add(Screen)
					End If
				Next
				Return ret
			Else
				Return New List(Of Layout.Screen)
			End If
		End Get
	End Property

	Public Overrides ReadOnly Property Relationships() As List(Of Relationship)
		Get
			Dim ret As New List(Of Relationship)
			'Create a relationship for every relationship in the metadatamanager where parent or child is this table
			For Each relationship As Relationship In Me.ATM.MetadataManager.Relationships
				' Name is compared case-insensitively on both ends, so a relationship where this
				' table is the parent is included as well as one where it is the child.
				If (LCase(relationship.ParentTableName) = LCase(Me.Name) OrElse LCase(relationship.ChildTableName) = LCase(Me.Name)) Then
					ret.Add(relationship)
				End If
			Next
			Return ret
		End Get
	End Property

	''' <summary>
	''' Returns Nothing for a disabled table. Otherwise the manager creates the entity, and
	''' CreateChildRecord saves it later by calling Update.
	''' </summary>
	Public Function CreateRow() As CustomSubEntity
		If Me.IsDisabled Then
			Return Nothing
		End If
		Return Manager.CreateCustomEntity
	End Function


	''' <summary>
	''' Returns Nothing, after a message or a log entry, whenever no valid link can be set up. The
	''' built-in parent types take their records from the current application state, while a
	''' custom-table parent passes its own row in ParentRecord.
	''' </summary>
	Public Function CreateChildRecord(ByVal Relationship As Relationship, ByVal ParentTableName As String, ByVal ParentRecord As MutableEntity) As CustomSubEntity

		Try

			Log.WriteToLog("Creating new record.", Log.DiagnosticLevel.InfoLog)

			Log.WriteToLog(Me.DisplayName, Log.DiagnosticLevel.InfoLog)

			' A parent row from another custom table is saved first, so the parent ID written into
			' the child's link field at the end refers to a stored record.
			If ParentTableName <> "Contact" AndAlso ParentTableName <> "Company" AndAlso ParentTableName <> "Group" AndAlso ParentTableName <> "Opportunity" Then
				If Not ParentRecord Is Nothing Then
					ParentRecord.Update()
				End If
			End If

			Dim CustomSubEntity As CustomSubEntity = Me.CreateRow

			If CustomSubEntity Is Nothing Then
				Return Nothing
			End If

			If ParentTableName = "Contact" Then
				' For a contact parent, the current contact is linked. Its company is linked too
				' when company links are allowed and CompanyID differs from the empty GUID; the
				' two are compared as strings.
				CustomSubEntity.SetContacts(Me.MetaDataManager.ActFwk.Contacts.GetContactAsContactList(Me.MetaDataManager.ActUI.ApplicationState.CurrentContact))
				If Me.AllowedLinkToCompany Then
					If Me.MetaDataManager.ActUI.ApplicationState.CurrentContact.CompanyID.ToString <> Guid.Empty.ToString Then
						CustomSubEntity.SetCompanies(Me.MetaDataManager.ActFwk.Companies.GetCompaniesByID(Nothing, Me.MetaDataManager.ActUI.ApplicationState.CurrentContact.CompanyID))
					End If
				End If
			ElseIf ParentTableName = "Company" Then
				CustomSubEntity.SetCompanies(Me.MetaDataManager.ActFwk.Companies.GetCompanyAsCompanyList(Me.MetaDataManager.ActUI.ApplicationState.CurrentCompany))
			ElseIf ParentTableName = "Group" Then
				CustomSubEntity.SetGroups(Me.MetaDataManager.ActFwk.Groups.GetGroupAsGroupList(Me.MetaDataManager.ActUI.ApplicationState.CurrentGroup))
			ElseIf ParentTableName = "Opportunity" Then
				' For an opportunity parent, the current opportunity is linked, and then each of
				' its non-empty contact, company and group lists is copied to the new row.
				Dim opp As Opportunities.Opportunity = Me.MetaDataManager.ActUI.ApplicationState.CurrentOpportunity
				CustomSubEntity.SetOpportunities(Me.MetaDataManager.ActFwk.Opportunities.GetOpportunityAsOpportunityList(opp))

				Dim ContactList As Contacts.ContactList = opp.GetContacts(Nothing)
				Dim CompanyList As Companies.CompanyList = opp.GetCompanies(Nothing)
				Dim GroupList As Groups.GroupList = opp.GetGroups(Nothing)

				If Not ContactList Is Nothing AndAlso ContactList.Count > 0 Then CustomSubEntity.SetContacts(opp.GetContacts(Nothing))
				If Not CompanyList Is Nothing AndAlso CompanyList.Count > 0 Then CustomSubEntity.SetCompanies(opp.GetCompanies(Nothing))
				If Not GroupList Is Nothing AndAlso GroupList.Count > 0 Then CustomSubEntity.SetGroups(opp.GetGroups(Nothing))

			Else
				' DirectCast throws InvalidCastException when ParentRecord is not a
				' CustomSubEntity. The outer Catch logs this and the method returns Nothing.
				Dim parent As CustomSubEntity = DirectCast(ParentRecord, CustomSubEntity)
				If Not parent Is Nothing Then

					Dim ContactList As Contacts.ContactList = parent.GetContacts(Nothing)
					Dim CompanyList As Companies.CompanyList = parent.GetCompanies(Nothing)
					Dim GroupList As Groups.GroupList = parent.GetGroups(Nothing)
					Dim OpportunityList As Opportunities.OpportunityList = parent.GetOpportunities(Nothing)

					Dim linked As Boolean = False

					'Set Priority according to option - only allow single linking
					If Me.AllowedLinkToContact AndAlso Not ContactList Is Nothing Then
						' Each kind of link the child allows is copied independently. For example,
						' a parent with contacts and companies and a child that allows only
						' contacts gets just SetContacts, and linked becomes True.
						CustomSubEntity.SetContacts(ContactList)
						linked = True

						' Takes the first contact's company only when the parent has no company
						' list of its own. Otherwise the block below copies the parent's companies
						' directly.
						If Me.AllowedLinkToCompany AndAlso CompanyList Is Nothing Then
							If ContactList(0).CompanyID.ToString <> Guid.Empty.ToString Then
								CustomSubEntity.SetCompanies(Me.MetaDataManager.ActFwk.Companies.GetCompaniesByID(Nothing, ContactList(0).CompanyID))
							End If
						End If
					End If

					If Me.AllowedLinkToCompany AndAlso Not CompanyList Is Nothing Then
						CustomSubEntity.SetCompanies(CompanyList)
						linked = True
					End If

					If Me.AllowedLinkToGroup AndAlso Not GroupList Is Nothing Then
						CustomSubEntity.SetGroups(GroupList)
						linked = True
					End If

					If Me.AllowedLinkToOpportunity AndAlso Not OpportunityList Is Nothing Then
						CustomSubEntity.SetOpportunities(OpportunityList)
						linked = True
					End If

					' Fallbacks when no list could be copied. A parent with companies and a child
					' that accepts contacts prompts the user to pick a contact, and a parent with
					' contacts and a child that accepts companies uses the first contact's
					' company.
					If linked = False Then
						'This is the actual parent record being passed. We still verify that this is a valid relationship.
						If Not CompanyList Is Nothing AndAlso Me.AllowedLinkToContact Then
							'Get a contact for this company
							Dim LUF As New LookupForm(Me.MetaDataManager, CSEDataGrid.ShowTypes.Contacts)
							LUF.ParentRecord = ParentRecord
							If LUF.ShowDialog = System.Windows.Forms.DialogResult.OK Then
								CustomSubEntity.SetContacts(Me.MetaDataManager.ActFwk.Contacts.GetContactAsContactList(LUF.SelectedItem))
							Else
								MsgBox("Cannot create linked record.  No contact selected.")
								Return Nothing
							End If
						ElseIf Not ContactList Is Nothing AndAlso Me.AllowedLinkToCompany Then
							' When the contact list is empty, nothing is linked here and creation
							' continues to the save.
							If ContactList.Count > 0 Then
								Dim Contact As Contacts.Contact = ContactList(0)
								If Contact.CompanyID.ToString <> Guid.Empty.ToString Then
									CustomSubEntity.SetCompanies(Me.MetaDataManager.ActFwk.Companies.GetCompanyAsCompanyList(Me.MetaDataManager.ActFwk.Companies.GetCompaniesByID(Nothing, Contact.CompanyID)(0)))
								Else
									MsgBox("Cannot create linked record.  This contact is not linked to a company.")
									Return Nothing
								End If
							End If
						Else
							MsgBox("Cannot create linked record.  The parent record is not linked to a record that the child record can accept (ie: Parent record is linked to a company, but the child record cannot be linked to a company.")
							Return Nothing
						End If

					End If

					If Not Relationship Is Nothing Then
						' Stores the parent row's ID, as a string, in this relationship's child
						' field. Relationship.ChildTableField must already be bound by
						' RefreshFieldsLists.
						Relationship.ChildTableField.FieldDescriptor.SetValue(CustomSubEntity, ParentRecord.ID.ToString)
					End If
				Else
					' No parent row was supplied, so links come from the current contact, company
					' and group in the application state. The current opportunity is not consulted
					' in this branch.
					Dim linked As Boolean = False

					'priority

					If AllowedLinkToContact Then
						If Not Me.MetaDataManager.ActUI.ApplicationState.CurrentContact Is Nothing Then
							CustomSubEntity.SetContacts(Me.MetaDataManager.ActFwk.Contacts.GetContactAsContactList(Me.MetaDataManager.ActUI.ApplicationState.CurrentContact))
							If AllowedLinkToCompany Then

								If Me.MetaDataManager.ActUI.ApplicationState.CurrentContact.CompanyID.ToString <> Guid.Empty.ToString Then
									CustomSubEntity.SetCompanies(Me.MetaDataManager.ActFwk.Companies.GetCompaniesByID(Nothing, Me.MetaDataManager.ActUI.ApplicationState.CurrentContact.CompanyID))
								End If
							End If
							linked = True
						End If

					End If

					If AllowedLinkToCompany Then
						If Not Me.MetaDataManager.ActUI.ApplicationState.CurrentCompany Is Nothing Then
							CustomSubEntity.SetCompanies(Me.MetaDataManager.ActFwk.Companies.GetCompanyAsCompanyList(Me.MetaDataManager.ActUI.ApplicationState.CurrentCompany))
							linked = True
						End If
					End If
					If AllowedLinkToGroup Then
						If Not Me.MetaDataManager.ActUI.ApplicationState.CurrentGroup Is Nothing Then
							CustomSubEntity.SetGroups(Me.MetaDataManager.ActFwk.Groups.GetGroupAsGroupList(Me.MetaDataManager.ActUI.ApplicationState.CurrentGroup))
							linked = True
						End If
					End If
					If linked = False Then
						' The method returns before Update, so a row with no links is never saved.
						MsgBox("There are no valid contact, company or groups that can be attached.", MsgBoxStyle.Information)
						Return Nothing
					End If
				End If
			End If

			' Reached only after linking succeeded. This is the single point where the new row is
			' saved.
			CustomSubEntity.Update()
			Return CustomSubEntity
		Catch ex As Exception
			' Every exception in the method, including invalid casts and missing link fields, is
			' logged and swallowed, and the caller receives Nothing.
			Log.WriteToLog("Error creating record", ex, Log.DiagnosticLevel.ErrorLog)
		End Try

		Return Nothing
	End Function

	Public Sub DeleteRow(ByVal CSE As CustomSubEntity)
		If Me.IsDisabled Then
			Return
		End If
		' Without UserCanDelete the call does nothing, and no message is shown.
		If Me.CustomTableManager.MetadataManager.UserCanDelete Then
			Try
				Dim Calculations As List(Of Calculation) = ATM.MetadataManager.GetCalculations(Me)

				' Calculations whose relationship has this table as its child run before the
				' delete, while CSE still exists, with True as their second argument.
				For Each calc As Calculation In Calculations
					If calc.Relationship.ChildTable Is Me Then
						calc.Calculate(CSE, True)
					End If
				Next

				If Not CSE Is Nothing Then
					Try
						' A ProcessorException from the delete is logged here without stopping the
						' method. A PermissionDeniedException is shown to the user by the outer
						' handler.
						Manager.DeleteCustomEntity(CSE)
					Catch ex As Act.Data.ProcessorException
						Log.WriteToLog("There was an error deleting the record.", ex, Log.DiagnosticLevel.ErrorLog)
					End Try
				End If
			Catch ex As PermissionDeniedException
				MsgBox("You do not have permissions to delete this record", MsgBoxStyle.OkCancel, "Not Allowed")
			Catch ex As Exception
				Log.WriteToLog("Unable to Delete", ex, Log.DiagnosticLevel.ErrorLog)
			End Try
		End If
	End Sub

	Public Function AddField(ByVal FieldName As String, ByVal FieldAlias As String, ByVal DisplayName As String, ByVal FieldDataType As Database.FieldDataType, ByVal SaveChanges As Boolean) As FieldDescriptor
		' Convenience overload that attaches the new field to this table's current descriptor.
		Return AddField(FieldName, FieldAlias, DisplayName, Descriptor, FieldDataType, SaveChanges)
	End Function


	''' <summary>
	''' Adds a Field to the Table
	''' </summary>
	''' <param name="FieldName">FieldName</param>
	''' <param name="DisplayName">DisplayName</param>
	''' <param name="FieldDataType">FieldDataType</param>
	''' <returns>The new FieldDescriptor, or Nothing if the field was not created</returns>
	''' <remarks></remarks>
	Public Function AddField(ByVal FieldName As String, ByVal FieldAlias As String, ByVal DisplayName As String, ByVal CustomEntityDescriptor As CustomEntityDescriptor, ByVal FieldDataType As Database.FieldDataType, ByVal SaveChanges As Boolean) As FieldDescriptor
		' Entity-reference types from MetaDataManager.FieldDataTypes are stored as String columns.
		' Every other type is passed through unchanged.
		Try
			Select Case FieldDataType
				Case MetaDataManager.FieldDataTypes.Activity
					FieldDataType = Act.Data.FieldDataType.[String]
				Case MetaDataManager.FieldDataTypes.Opportunity
					FieldDataType = Act.Data.FieldDataType.[String]
				Case MetaDataManager.FieldDataTypes.Contact
					FieldDataType = Act.Data.FieldDataType.[String]
				Case MetaDataManager.FieldDataTypes.Company
					FieldDataType = Act.Data.FieldDataType.[String]
				Case MetaDataManager.FieldDataTypes.Group
					FieldDataType = Act.Data.FieldDataType.[String]
			End Select
			Dim FieldDescriptor As FieldDescriptor
			' WARNING: If we provide a description as the displayname it will be stripped out here!
			FieldDescriptor = New FieldDescriptor(FieldName, FieldAlias, CustomEntityDescriptor, FieldDataType)
			' The display name replaces Name after construction, while FieldName and FieldAlias go
			' to the constructor.
			FieldDescriptor.Name = DisplayName
			' With SaveChanges False, the descriptor is returned unsaved, and the caller must save
			' it through the framework.
			If SaveChanges Then
				Me.ATM.MetadataManager.ActFwk.Fields.Save(FieldDescriptor)
			End If

			Return FieldDescriptor
		Catch ae As ArgumentException
			' The invalid-characters case has its own message. Other argument errors are logged
			' and shown, then return Nothing, and other exception types propagate to the caller.
			If ae.Message.Contains("invalid characters") Then
				MsgBox("The field name contains invalid characters.  Field not created", MsgBoxStyle.Information)
				Return Nothing
			Else
				Log.WriteToLog("There was an error creating the field", ae, Log.DiagnosticLevel.ErrorLog, 0, False)
				MsgBox("The field could not be created.  " & ae.Message, MsgBoxStyle.Information)
			End If
		End Try
		Return Nothing
	End Function

	Public Sub DeleteField(ByVal Field As Field)
		' A Field with no database descriptor has nothing to delete, so the call returns without
		' refreshing.
		If Field Is Nothing OrElse Field.Field Is Nothing Then
			Return
		End If
		Try
			' A failed delete is only logged. The refresh below still runs and reloads the schema.
			Me.ATM.MetadataManager.ActFwk.Fields.Delete(Field.Field)
		Catch ex As Exception
			Log.WriteToLog("There was an error deleting the field", ex, Log.DiagnosticLevel.ErrorLog)
		End Try

		' The refresh runs on the table that owns the field, which is not always Me.
		Field.CustomTable.RefreshFieldsLists()
		Field = Nothing
	End Sub

	''' <summary>
	''' Adds one field without rebuilding the whole list.
	''' </summary>
	Public Function AddFieldToList(ByVal fd As FieldDescriptor) As Field
		' The schema metadata is reloaded first, so the manager's component-model descriptors
		' include the newly saved column before they are matched by ColumnName.
		Me.ATM.MetadataManager.ActFwk.SchemaMetaData.Reload(False)
		Dim Field As New Field(Me)
		Field.Field = fd
		For Each CEFD As CustomEntityFieldDescriptor In Me.Manager.GetCustomEntityFieldDescriptors
			' If several descriptors share the column name, the last match wins.
			If CEFD.ColumnName = fd.ColumnName Then
				Field.FieldDescriptor = New ACTFieldDescriptor(CEFD)
			End If
		Next
		Me.FieldDescriptors.Add(Field)
		Return Field
	End Function

	Public Sub RefreshFieldsLists()
		' Reloads the framework schema before rebuilding.
		RefreshFieldsLists(True)
	End Sub

	''' <summary>
	''' Rebuilds FieldDescriptors in a fixed order: the real columns, then a synthetic link field
	''' for each allowed parent type, then the ID field last. If Manager is Nothing, the list is
	''' left reset with no fields added.
	''' </summary>
	Public Sub RefreshFieldsLists(ByVal ReloadSchema As Boolean)
		If ReloadSchema = True Then
			Me.ATM.MetadataManager.ActFwk.Fields.RefreshSchema(False)
		End If
		ResetFieldDescriptorList()


		If Not Manager Is Nothing Then
			'Load Field Descriptions
			For Each FD As CustomEntityFieldDescriptor In Me.Manager.GetCustomEntityFieldDescriptors
				' One Field per component-model descriptor. GetFields runs once per field to find
				' the database descriptor with the same ColumnName, and the last match wins.
				Dim Field As New Field(Me)
				Field.FieldDescriptor = New ACTFieldDescriptor(FD)
				For Each DD As FieldDescriptor In GetFields()
					If DD.ColumnName = FD.ColumnName Then
						Field.Field = DD
					End If
				Next

				FieldDescriptors.Add(Field)

			Next


			For Each Relationship As Relationship In Me.Relationships
				' "N/A" marks a relationship with no link field. Only relationships with a real
				' field name are bound.
				If Relationship.ChildTableFieldName <> "N/A" Then
					For Each Field As Field In FieldDescriptors
						'Linking fields to relationships.
						If Relationship.ChildTableName.ToUpper = Field.ParentEntityName.ToUpper AndAlso Relationship.ChildTableFieldName = Field.DisplayName Then
							Relationship.ChildTableField = Field
							Field.Relationship = Relationship
							Exit For
						End If
					Next
				End If
			Next

			For Each Screen As Layout.Screen In Me.Screens
				For Each Control As Layout.ControlItem In Screen.Controls
					If Not Control.Field Is Nothing Then
						For Each Field As Field In FieldDescriptors
							' Screen controls are rebound to the newly built Field objects by
							' display name, so layouts do not keep references to the Field objects
							' from the previous build.
							If Control.Field.DisplayName = Field.DisplayName Then

								Control.Field = Field
							End If
						Next
					End If
				Next
			Next

			'Contact Link Field
			If Me.AllowedLinkToContact Then
				' Synthetic fields follow the real columns, one per parent type allowed by the
				' descriptor's ParentEntity flags.
				Dim ContactField As New Field(Me)
				ContactField.FieldDescriptor = New CustomEntityContactFieldDescriptor("", New Attribute() {})
				FieldDescriptors.Add(ContactField)

			End If

			If Me.AllowedLinkToCompany Then
				Dim CompanyField As New Field(Me)
				CompanyField.FieldDescriptor = New CustomEntityCompanyFieldDescriptor("", New Attribute() {})
				FieldDescriptors.Add(CompanyField)
			End If

			If Me.AllowedLinkToGroup Then
				Dim GroupField As New Field(Me)
				GroupField.FieldDescriptor = New CustomEntityGroupFieldDescriptor("", New Attribute() {})
				FieldDescriptors.Add(GroupField)
			End If

			If Me.AllowedLinkToOpportunity Then
				Dim OppField As New Field(Me)
				OppField.FieldDescriptor = New CustomEntityOpportunityFieldDescriptor("", New Attribute() {})
				FieldDescriptors.Add(OppField)
			End If

			Dim idField As New Field(Me)
			' The ID field is always added last, for every table that has a manager.
			idField.FieldDescriptor = New IDFieldDescriptor("", New Attribute() {})
			FieldDescriptors.Add(idField)


		End If
	End Sub

	''' <summary>
	''' Replaces the related-entity fields with a fresh set built from the tables that are parents
	''' in this table's relationships.
	''' </summary>
	Public Sub RefreshRelatedFields()
		Try
			Dim toremove As New List(Of Field)
			For Each F As Field In Me.FieldDescriptors
				If Not F.FieldDescriptor Is Nothing Then
					' Types are compared by name, so only fields whose descriptor type is named
					' exactly RelatedEntityFieldDescriptor are removed.
					If F.FieldDescriptor.GetType.Name = GetType(RelatedEntityFieldDescriptor).Name Then
						toremove.Add(F)
					End If
				End If
			Next

			' Removal happens in a second pass, so FieldDescriptors is not changed while it is
			' being enumerated.
			For Each F As Field In toremove
				Me.FieldDescriptors.Remove(F)
			Next

			For Each Relationship As Relationship In Me.Relationships
				' Self-relationships are skipped. For example, a parent table with three named,
				' non-related fields contributes three related fields per relationship.
				If Not Relationship.ParentTable Is Nothing AndAlso Relationship.ParentTable IsNot Me AndAlso _
				 Relationship.ParentTable.FieldDescriptors IsNot Nothing Then
					For Each Field As Field In Relationship.ParentTable.FieldDescriptors
						If Not Field.IsRelatedEntityField AndAlso Not Field.DisplayName = "" Then
							' The new Field belongs to the parent field's table, not to Me, while
							' the descriptor carries the relationship that leads back here.
							Dim fd As New Field(Field.CustomTable)
							Dim rfd As New RelatedEntityFieldDescriptor("", Nothing)
							rfd.Relationship = Relationship
							rfd.Field = Field
							fd.FieldDescriptor = rfd
							Me.FieldDescriptors.Add(fd)
						End If
					Next
				End If
			Next
		Catch ex As Exception
			' The exception object is not passed to the log, so only this message is recorded.
			Log.WriteToLog("Error Refreshing Related Fields", Log.DiagnosticLevel.ErrorLog)
		End Try
	End Sub


	Public Overrides Function GetRecords(ByVal Sort() As SortCriteria, ByVal filter() As IFilterCriteria) As Object
		' Routes the base-class record request to the sort-and-filter GetRows overload.
		Return Me.GetRows(Sort, filter)
	End Function


	Public ReadOnly Property GetRows(ByVal Sort() As SortCriteria) As CustomEntityList(Of CustomSubEntity)
		Get
			' Every GetRows overload returns Nothing for a disabled table or when there is no
			' manager.
			If Me.IsDisabled Then
				Return Nothing
			End If
			If Not Me.Manager Is Nothing Then

				' An empty sort array is changed to Nothing, so an empty sort and a missing sort
				' reach the manager the same way.
				If Not Sort Is Nothing AndAlso Sort.Length = 0 Then
					Sort = Nothing
				End If
				Return Manager.GetCustomEntities(Sort)

			End If

			Return Nothing

		End Get
	End Property

	Public ReadOnly Property GetRows(ByVal Sort() As SortCriteria, ByVal fc() As IFilterCriteria) As CustomEntityList(Of CustomSubEntity)
		Get
			If Me.IsDisabled Then
				Return Nothing
			End If
			If Not Me.Manager Is Nothing Then

				If Not Sort Is Nothing AndAlso Sort.Length = 0 Then
					Sort = Nothing
				End If
				Return Manager.GetCustomEntities(Sort, fc)

			End If

			Return Nothing

		End Get
	End Property


	''' <summary>
	''' This overload passes Contact on without a Nothing check. The contact-and-filter overload
	''' returns Nothing for a Nothing contact.
	''' </summary>
	Public ReadOnly Property GetRows(ByVal Contact As Contacts.Contact, ByVal Sort() As SortCriteria) As CustomEntityList(Of CustomSubEntity)
		Get
			If Me.IsDisabled Then
				Return Nothing
			End If
			If Not Me.Manager Is Nothing Then

				If Not Sort Is Nothing AndAlso Sort.Length = 0 Then
					Sort = Nothing
				End If


				Return Me.Manager.GetCustomSubEntities(Contact, Sort)
			End If

			Return Nothing

		End Get
	End Property


	Public ReadOnly Property GetRows(ByVal Contact As Contacts.Contact, ByVal Sort() As SortCriteria, ByVal fc() As IFilterCriteria) As CustomEntityList(Of CustomSubEntity)
		Get
			If Me.IsDisabled Then
				Return Nothing
			End If
			If Not Me.Manager Is Nothing AndAlso Not Contact Is Nothing Then

				If Not Sort Is Nothing AndAlso Sort.Length = 0 Then
					Sort = Nothing
				End If


				Return Me.Manager.GetCustomSubEntities(Contact, Sort, fc)
			End If

			Return Nothing

		End Get
	End Property

	Public ReadOnly Property GetRows(ByVal Company As Companies.Company, ByVal Sort() As SortCriteria) As CustomEntityList(Of CustomSubEntity)
		Get
			If Me.IsDisabled Then
				Return Nothing
			End If
			' The sort-only overloads for Company, Group and Opportunity return Nothing for a
			' Nothing parent. The overloads that take filters pass it through.
			If Not Me.Manager Is Nothing AndAlso Not Company Is Nothing Then

				If Not Sort Is Nothing AndAlso Sort.Length = 0 Then
					Sort = Nothing
				End If


				Return Me.Manager.GetCustomSubEntities(Company, Sort)
			End If

			Return Nothing

		End Get
	End Property

	Public ReadOnly Property GetRows(ByVal Company As Companies.Company, ByVal Sort() As SortCriteria, ByVal fc() As IFilterCriteria) As CustomEntityList(Of CustomSubEntity)
		Get
			If Me.IsDisabled Then
				Return Nothing
			End If
			If Not Me.Manager Is Nothing Then

				If Not Sort Is Nothing AndAlso Sort.Length = 0 Then
					Sort = Nothing
				End If


				Return Me.Manager.GetCustomSubEntities(Company, Sort, fc)
			End If

			Return Nothing

		End Get
	End Property

	Public ReadOnly Property GetRows(ByVal Group As Groups.Group, ByVal Sort() As SortCriteria) As CustomEntityList(Of CustomSubEntity)
		Get
			If Me.IsDisabled Then
				Return Nothing
			End If
			If Not Me.Manager Is Nothing AndAlso Not Group Is Nothing Then

				If Not Sort Is Nothing AndAlso Sort.Length = 0 Then
					Sort = Nothing
				End If


				Return Me.Manager.GetCustomSubEntities(Group, Sort)
			End If

			Return Nothing

		End Get
	End Property

	Public ReadOnly Property GetRows(ByVal Group As Groups.Group, ByVal Sort() As SortCriteria, ByVal fc() As IFilterCriteria) As CustomEntityList(Of CustomSubEntity)
		Get
			If Me.IsDisabled Then
				Return Nothing
			End If
			If Not Me.Manager Is Nothing Then

				If Not Sort Is Nothing AndAlso Sort.Length = 0 Then
					Sort = Nothing
				End If


				Return Me.Manager.GetCustomSubEntities(Group, Sort, fc)
			End If

			Return Nothing

		End Get
	End Property

	Public ReadOnly Property GetRows(ByVal Opportunity As Opportunities.Opportunity, ByVal Sort() As SortCriteria) As CustomEntityList(Of CustomSubEntity)
		Get
			If Me.IsDisabled Then
				Return Nothing
			End If

			If Not Me.Manager Is Nothing AndAlso Not Opportunity Is Nothing Then

				If Not Sort Is Nothing AndAlso Sort.Length = 0 Then
					Sort = Nothing
				End If

				Return Me.Manager.GetCustomSubEntities(Opportunity, Sort)
			End If

			Return Nothing

		End Get
	End Property

	Public ReadOnly Property GetRows(ByVal Opportunity As Opportunities.Opportunity, ByVal Sort() As SortCriteria, ByVal fc() As IFilterCriteria) As CustomEntityList(Of CustomSubEntity)
		Get
			If Me.IsDisabled Then
				Return Nothing
			End If

			If Not Me.Manager Is Nothing Then

				If Not Sort Is Nothing AndAlso Sort.Length = 0 Then
					Sort = Nothing
				End If

				Return Me.Manager.GetCustomSubEntities(Opportunity, Sort, fc)
			End If

			Return Nothing

		End Get
	End Property

	''' <summary>
	''' Merges the rows linked to the contact with the rows whose relationship link field holds the
	''' contact's ID. For example, 2 linked rows and 1 field match give 3 GUIDs and a single lookup
	''' by ID.
	''' </summary>
	Public Function GetContactSubEntityRecords(ByVal ParentContact As Contacts.Contact) As CustomEntityList(Of CustomSubEntity)
		Dim list As CustomEntityList(Of CustomSubEntity) = Nothing
		Dim ids As New ArrayList


		list = Me.GetRows(ParentContact, Nothing)

		For Each Relationship As Relationship In Me.Relationships
			' The child table name is compared with DisplayName here, not Name. Only relationships
			' whose link field is already bound take part.
			If Relationship.ChildTableName.ToUpper = Me.DisplayName.ToUpper AndAlso Relationship.ParentTableName = "Contact" AndAlso Not Relationship.ChildTableField Is Nothing Then
				' DirectCast assumes the link field's descriptor is an ACTFieldDescriptor, which
				' is what RefreshFieldsLists assigns to real columns.
				Dim Filter As New ComparisonFilterCriteria(DirectCast(Relationship.ChildTableField.FieldDescriptor, ACTFieldDescriptor).FieldDescriptor, ComparisonFilterCriteria.Operation.Equals, ParentContact.ID.ToString)

				Dim CustomTableList As CustomEntityList(Of CustomSubEntity) = Me.GetRows(Nothing, New IFilterCriteria() {Filter})

				For Each CSE As CustomSubEntity In CustomTableList
					ids.Add(CSE.ID)
				Next
			End If
		Next

		' When no link-field matches are found, the list of linked rows is returned as it is,
		' without a second query.
		If ids.Count > 0 Then
			For Each R As CustomSubEntity In list
				ids.Add(R.ID)
			Next

			list = Me.Manager.GetCustomEntitiesByID(Nothing, ids.ToArray(GetType(Guid)))
		End If

		Return list
	End Function


	''' <summary>
	''' Same merge as GetContactSubEntityRecords, filtered by the company's ID.
	''' </summary>
	Public Function GetCompanySubEntityRecords(ByVal ParentCompany As Companies.Company) As CustomEntityList(Of CustomSubEntity)
		Dim list As CustomEntityList(Of CustomSubEntity) = Nothing
		Dim ids As New ArrayList


		list = Me.GetRows(ParentCompany, Nothing)

		For Each Relationship As Relationship In Me.Relationships
			If Relationship.ChildTableName.ToUpper = Me.DisplayName.ToUpper And Relationship.ParentTableName = "Company" AndAlso Not Relationship.ChildTableField Is Nothing Then
				Dim Filter As New ComparisonFilterCriteria(DirectCast(Relationship.ChildTableField.FieldDescriptor, ACTFieldDescriptor).FieldDescriptor, ComparisonFilterCriteria.Operation.Equals, ParentCompany.ID.ToString)

				Dim CustomTableList As CustomEntityList(Of CustomSubEntity) = Me.GetRows(Nothing, New IFilterCriteria() {Filter})

				For Each CSE As CustomSubEntity In CustomTableList
					ids.Add(CSE.ID)
				Next
			End If
		Next

		If ids.Count > 0 Then
			For Each R As CustomSubEntity In list
				ids.Add(R.ID)
			Next

			list = Me.Manager.GetCustomEntitiesByID(Nothing, ids.ToArray(GetType(Guid)))

		End If

		Return list
	End Function


	''' <summary>
	''' Same merge as GetContactSubEntityRecords, filtered by the group's ID.
	''' </summary>
	Public Function GetGroupSubEntityRecords(ByVal ParentGroup As Groups.Group) As CustomEntityList(Of CustomSubEntity)
		Dim list As CustomEntityList(Of CustomSubEntity) = Nothing
		Dim ids As New ArrayList


		list = Me.GetRows(ParentGroup, Nothing)

		For Each Relationship As Relationship In Me.Relationships
			If Relationship.ChildTableName.ToUpper = Me.DisplayName.ToUpper And Relationship.ParentTableName = "Group" AndAlso Not Relationship.ChildTableField Is Nothing Then
				Dim Filter As New ComparisonFilterCriteria(DirectCast(Relationship.ChildTableField.FieldDescriptor, ACTFieldDescriptor).FieldDescriptor, ComparisonFilterCriteria.Operation.Equals, ParentGroup.ID.ToString)

				Dim CustomTableList As CustomEntityList(Of CustomSubEntity) = Me.GetRows(Nothing, New IFilterCriteria() {Filter})

				For Each CSE As CustomSubEntity In CustomTableList
					ids.Add(CSE.ID)
				Next
			End If
		Next

		If ids.Count > 0 Then
			For Each R As CustomSubEntity In list
				ids.Add(R.ID)
			Next

			list = Me.Manager.GetCustomEntitiesByID(Nothing, ids.ToArray(GetType(Guid)))
		End If

		Return list
	End Function

	''' <summary>
	''' Same merge as GetContactSubEntityRecords, filtered by the opportunity's ID.
	''' </summary>
	Public Function GetOpportunitySubEntityRecords(ByVal ParentOpportunity As Opportunities.Opportunity) As CustomEntityList(Of CustomSubEntity)
		Dim list As CustomEntityList(Of CustomSubEntity) = Nothing
		Dim ids As New ArrayList


		list = Me.GetRows(ParentOpportunity, Nothing)

		For Each Relationship As Relationship In Me.Relationships
			If Relationship.ChildTableName.ToUpper = Me.DisplayName.ToUpper And Relationship.ParentTableName = "Opportunity" AndAlso Not Relationship.ChildTableField Is Nothing Then
				Dim Filter As New ComparisonFilterCriteria(DirectCast(Relationship.ChildTableField.FieldDescriptor, ACTFieldDescriptor).FieldDescriptor, ComparisonFilterCriteria.Operation.Equals, ParentOpportunity.ID.ToString)

				Dim CustomTableList As CustomEntityList(Of CustomSubEntity) = Me.GetRows(Nothing, New IFilterCriteria() {Filter})

				For Each CSE As CustomSubEntity In CustomTableList
					ids.Add(CSE.ID)
				Next
			End If
		Next

		If ids.Count > 0 Then
			For Each R As CustomSubEntity In list
				ids.Add(R.ID)
			Next

			list = Me.Manager.GetCustomEntitiesByID(Nothing, ids.ToArray(GetType(Guid)))
		End If

		Return list
	End Function

	''' <summary>
	''' Writes one Table element. Each field and screen has its own Try, so one failure does not
	''' stop the rest.
	''' </summary>
	Friend Sub Serialize(ByRef xw As Xml.XmlWriter)
		xw.WriteStartElement("Table")
		Try
			xw.WriteAttributeString("Name", Me.Name)
			' Boolean values are converted to "True" or "False", the text that Boolean.TryParse
			' reads back in Deserialize.
			xw.WriteAttributeString("ShowInLookupMenu", Me.ShowInLookupMenu)
			xw.WriteAttributeString("ShowListViewInMenu", Me.ShowListView)
			xw.WriteAttributeString("DisplayName", Me.DisplayName)
			' The link flags are written for reference only. On load, AllowedLinkTo* comes from
			' the descriptor, not from these attributes.
			xw.WriteAttributeString("Contact", Me.AllowedLinkToContact)
			xw.WriteAttributeString("Company", Me.AllowedLinkToCompany)
			xw.WriteAttributeString("Group", Me.AllowedLinkToGroup)
			xw.WriteAttributeString("Opportunity", Me.AllowedLinkToOpportunity)
			' The raw fields are written, not the getters, so the stored disabled and locked
			' values survive a save even though both getters answer differently.
			xw.WriteAttributeString("IsDisabled", Me._IsDisabled)
			xw.WriteAttributeString("IsLocked", Me._IsLocked)

			If Not Me.LockInfo Is Nothing Then
				xw.WriteStartElement("LockInfo")
				xw.WriteAttributeString("ProductSKU", Me.LockInfo.ProductSKU)
				xw.WriteAttributeString("Company", Me.LockInfo.Company)
				xw.WriteAttributeString("Name", Me.LockInfo.Name)
				xw.WriteAttributeString("Phone", Me.LockInfo.Phone)
				xw.WriteAttributeString("Website", Me.LockInfo.Website)
				xw.WriteAttributeString("Password", Me.LockInfo.Password)
				xw.WriteAttributeString("ProductVersion", Me.LockInfo.ProductVersion)
				xw.WriteEndElement()
			End If

			If Not Me.Image Is Nothing Then
				Dim ms As New IO.MemoryStream
				Try
					Dim rf As System.Drawing.Imaging.ImageFormat = Me.Image.RawFormat
					' Saves the image in its original format. If this fails, the stream stays
					' empty and an empty Picture element is still written.
					Me.Image.Save(ms, rf)
				Catch ex As Exception
					Log.WriteToLog("Unable to save picture (.NET)", ex, Log.DiagnosticLevel.ErrorLog)
				End Try

				Try
					xw.WriteStartElement("Picture")
					' GetBuffer can be larger than the data written to it, so only ms.Length bytes
					' are encoded.
					xw.WriteBase64(ms.GetBuffer, 0, ms.Length)
					xw.WriteEndElement()
				Catch ex As Exception
					Log.WriteToLog("Unable to save picture. Write to File.", ex, Log.DiagnosticLevel.ErrorLog)
				End Try
			End If
			If Not Me.FieldDescriptors Is Nothing Then
				For Each FieldDescriptor As Field In Me.FieldDescriptors
					Try
						' Related-entity fields are left out because RefreshRelatedFields rebuilds
						' them from the parent tables.
						If Not FieldDescriptor.IsRelatedEntityField Then
							FieldDescriptor.Serialize(xw)
						End If
					Catch ex As Exception
						Log.WriteToLog("There was an error saving a field", ex, Log.DiagnosticLevel.ErrorLog)
					End Try
				Next

			End If

			If Not Me.Screens Is Nothing Then
				For Each Screen As Layout.Screen In Me.Screens

					Try
						Screen.Serialize(xw)
					Catch ex As Exception
						Log.WriteToLog("There was an error saving a screen", ex, Log.DiagnosticLevel.ErrorLog)
					End Try
				Next

			End If


		Catch ex As Exception
			Log.WriteToLog("There was an error saving table settings.", ex, Log.DiagnosticLevel.ErrorLog)
		End Try
		' Written outside the Try, so the Table element is always closed, even after an error.
		xw.WriteEndElement()
	End Sub


	Friend Sub Deserialize(ByVal reader As System.Xml.XmlReader)
		''one issue with refreshrelated is if it is done before deserialization of fields. Delay.

		Me.RefreshRelatedFields()


		' The attributes must be read while the reader is still on the Table element, before
		' DeserializeInternal moves it.
		If reader.LocalName = "Table" Then

			' A property passed ByRef is written back through its setter, so TryParse adds or
			' removes the menu entry. For example, "True" adds "Lookup/" & Name while the licence
			' is unlocked.
			If Not Boolean.TryParse(reader("ShowInLookupMenu"), Me.ShowInLookupMenu) Then Me.ShowInLookupMenu = False
			If Not Boolean.TryParse(reader("ShowListViewInMenu"), Me.ShowListView) Then Me.ShowListView = False

			Log.WriteToLog("Table " & Me.Name & ": Lookup = " & Me.ShowInLookupMenu & ", View = " & Me.ShowListView, Log.DiagnosticLevel.InfoLog)


			' The order matters: a True value here runs the IsDisabled setter, which clears the
			' menu flags just loaded above.
			If Not Boolean.TryParse(reader("IsDisabled"), Me.IsDisabled) Then Me.IsDisabled = False
			If Not Boolean.TryParse(reader("IsLocked"), Me.IsLocked) Then Me.IsLocked = False

			Me.DeserializeInternal(reader)
		End If
	End Sub

	''' <summary>
	''' Reads nodes one at a time until the closing Table tag, handling only the child elements it
	''' knows and skipping everything else.
	''' </summary>
	Public Sub DeserializeInternal(ByVal reader As System.Xml.XmlReader)
		Dim ret As Boolean
		Do
			ret = False
			reader.Read()
			Select Case reader.NodeType
				Case Xml.XmlNodeType.Element
					Select Case reader.LocalName
						Case "Picture"
							ret = True
							Dim pictureBase64 As String
							Dim buffer As Byte()
							Try
								' ReadElementString consumes the whole Picture element. A bad
								' Base64 string or bad image data is logged, and the image stays
								' unchanged.
								pictureBase64 = reader.ReadElementString("Picture")
								buffer = System.Convert.FromBase64String(pictureBase64)
								Me.Image = System.Drawing.Image.FromStream(New IO.MemoryStream(buffer))
							Catch ex As Exception
								Log.WriteToLog("Unable to load picture.", ex, Log.DiagnosticLevel.ErrorLog)
							End Try
						Case "FilterFields"
							ret = False
							' Each FilterField is resolved through GetField by its Field
							' attribute, and the loop stops at the closing FilterFields tag.
							If Not reader.IsEmptyElement Then
								Do
									reader.Read()
									If (reader.NodeType = Xml.XmlNodeType.Element AndAlso reader.LocalName = "FilterField") Then
										Me.FilterFields.Add(Me.GetField(reader("Field")))
									End If
								Loop Until (reader.NodeType = Xml.XmlNodeType.EndElement AndAlso reader.LocalName = "FilterFields")
							End If
						Case "Field"
							' Field elements are skipped because the field list comes from the
							' schema, not from XML.
							ret = False
						Case "Screen"
							ret = False
							' The layout manager registers the screen first, and then the screen
							' reads its own content from the reader.
							Dim screen As Layout.Screen = Me.CustomTableManager.MetadataManager.LayoutManager.AddScreen(reader("Name"))

							screen.Deserialize(reader)
						Case "LockInfo"
							ret = False
							Me.LockInfo = New LockInfo
							Me.LockInfo.ProductSKU = reader("ProductSKU")
							Me.LockInfo.Company = reader("Company")
							Me.LockInfo.Name = reader("Name")
							Me.LockInfo.Phone = reader("Phone")
							Me.LockInfo.Website = reader("Website")
							Me.LockInfo.Password = reader("Password")

							Dim PV As String = reader("ProductVersion")
							Dim PV2 As Decimal

							' ProductVersion is parsed with the current culture. Text that cannot
							' be parsed becomes 0.
							If Decimal.TryParse(PV, PV2) Then
								Me.LockInfo.ProductVersion = PV2
							Else
								Me.LockInfo.ProductVersion = 0.0D
							End If
					End Select
			End Select
		Loop Until (reader.NodeType = Xml.XmlNodeType.EndElement AndAlso reader.LocalName = "Table")
		' Must run after the screens are loaded, because a missing relationship is created with
		' the name of Screens(0).
		VerifyMainEntityRelationships()
	End Sub

	''' <summary>
	''' Creates each missing main link relationship for an allowed parent type, with its layout tab
	''' hidden. If the table has no screens, Screens(0) throws, and the error is logged and the
	''' remaining types are skipped.
	''' </summary>
	Private Sub VerifyMainEntityRelationships()
		Try
			If Me.AllowedLinkToContact Then
				Dim hasrel As Boolean = False

				For Each relationship As Relationship In Me.Relationships
					' Only the existence of a main link is checked. Its ShowLayoutTab value is
					' left unchanged.
					If LCase(relationship.ParentTableName) = "contact" AndAlso relationship.ChildTableField Is Nothing Then
						hasrel = True
					End If
				Next

				If hasrel = False Then
					' If we are trying to create a reference to our table but the relationship no longer exists
					' Here we'll try to create it
					Dim rel = New Relationship(Me.CustomTableManager.MetadataManager, "Contact - " & Me.Name, "Contact", Me.Name, Me.CustomTableManager.MetadataManager.ATM(MetaDataManager.EntityTypes.Contact).FieldDescriptor("TBL_CONTACT.LASTNAME"), Me.Screens(0).Name)
					rel.ShowLayoutTab = False
					Me.CustomTableManager.MetadataManager.AddRelationship(rel)
				End If
			End If

			If Me.AllowedLinkToCompany Then
				Dim hasrel = False

				For Each relationship As Relationship In Me.Relationships
					If LCase(relationship.ParentTableName) = "company" AndAlso relationship.ChildTableField Is Nothing Then
						hasrel = True
					End If
				Next

				If hasrel = False Then
					' Same check for companies. A missing link is created with the company name
					' field descriptor.
					Dim rel = New Relationship(Me.CustomTableManager.MetadataManager, "Company - " & Me.Name, "Company", Me.Name, Me.CustomTableManager.MetadataManager.ATM(MetaDataManager.EntityTypes.Company).FieldDescriptor("TBL_COMPANY.NAME"), Me.Screens(0).Name)
					rel.ShowLayoutTab = False
					Me.CustomTableManager.MetadataManager.AddRelationship(rel)
				End If
			End If

			If Me.AllowedLinkToGroup Then
				Dim hasrel = False

				For Each relationship As Relationship In Me.Relationships
					If LCase(relationship.ParentTableName) = "group" AndAlso relationship.ChildTableField Is Nothing Then
						hasrel = True
					End If
				Next

				If hasrel = False Then
					' Same check for groups. A missing link is created with the group name field
					' descriptor.
					Dim rel = New Relationship(Me.CustomTableManager.MetadataManager, "Group - " & Me.Name, "Group", Me.Name, Me.CustomTableManager.MetadataManager.ATM(MetaDataManager.EntityTypes.Group).FieldDescriptor("TBL_GROUP.NAME"), Me.Screens(0).Name)
					rel.ShowLayoutTab = False
					Me.CustomTableManager.MetadataManager.AddRelationship(rel)
				End If
			End If

			If Me.AllowedLinkToOpportunity Then
				Dim hasrel = False

				For Each relationship As Relationship In Me.Relationships
					If LCase(relationship.ParentTableName) = "opportunity" AndAlso relationship.ChildTableField Is Nothing Then
						hasrel = True
					End If
				Next

				If hasrel = False Then
					' Same check for opportunities. A missing link is created with the opportunity
					' name field descriptor.
					Dim rel = New Relationship(Me.CustomTableManager.MetadataManager, "Opportunity - " & Me.Name, "Opportunity", Me.Name, Me.CustomTableManager.MetadataManager.ATM(MetaDataManager.EntityTypes.Opportunity).FieldDescriptor("TBL_OPPORTUNITY.NAME"), Me.Screens(0).Name)
					rel.ShowLayoutTab = False
					Me.CustomTableManager.MetadataManager.AddRelationship(rel)
				End If
			End If
		Catch ex As Exception
			Log.WriteToLog("Unable to verify main entity relationships for table " & Me.Name, ex, Log.DiagnosticLevel.ErrorLog, 0, False)
		End Try
	End Sub

End Class
