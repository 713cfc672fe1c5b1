' Finds the record linked to an Act framework record and builds the field lists, including
' computed fields, that the rest of the program displays and queries for each record type.
' GetSubComponent takes a source record and a wanted target type and returns the first linked
' record, sometimes by chaining through an intermediate record. It stores each found answer in a
' shared hashtable keyed by CachedItem.Hash. The Get...Fields methods wrap framework field
' descriptors as ACTField objects, drop some built-in descriptors and add DynamicACTField entries
' whose delegates compute values such as plain-text details, durations in hours, margins or sync
' statistics. Sync values come from the synchronization event log, a stored-procedure report or a
' direct SQL query, with shared fields holding the log, the report and parsed answers between
' calls. GetField searches these lists for one field by name.
Imports Act.Framework
Imports System.ComponentModel
Imports Act.Framework.Activities
Imports Act.Framework.Opportunities
Imports Act.Framework.Contacts
Imports Act.Framework.Companies
Imports TeldaFen
Imports Norreren.QueryFramework
Imports Act.Framework.Database
Imports Act.Framework.Users
Imports Norreren.Dashboard

Imports Act.Framework.Synchronization
Imports System.Data.SqlClient

Public Class ACTComponentController

    ''' <summary>
    ''' Holds one cached lookup. The source record and the lookup parameters form the key, and
    ''' Result holds the record that GetSubComponent found. Instances built only to look something
    ''' up carry "" as Result and are never stored.
    ''' </summary>
    Private Class CachedItem
        Public Component As Object
        Public ParentType As Globals.ComponentTypes
        Public SubType As Globals.ComponentTypes
        Public TableName As String
        Public FieldDescriptor As Act.Framework.ComponentModel.DBFieldDescriptor
        Public Tag As Object
        Public Result As Object
        Public Hash As String

        ''' <summary>
        ''' Builds Hash from the record's ID, the parent and sub type names, the table name and the
        ''' literal "(none)", then appends the tag's hash code. FieldDescriptor is stored but is not
        ''' part of the key, so two lookups that differ only in descriptor share one cache entry.
        ''' </summary>
        Public Sub New(ByVal Component As Object, ByVal ParentType As Globals.ComponentTypes, ByVal SubType As Globals.ComponentTypes, ByVal TableName As String, ByVal Tag As Object, ByVal FieldDescriptor As Act.Framework.ComponentModel.DBFieldDescriptor, ByVal Result As Object)
            ' This is the start value when the ID can't be read. The Try below swallows that
            ' failure, so a record without a readable ID gets a random key, and such lookups will
            ' almost never find an earlier entry.
            Me.Hash = Rnd() * 1000000
            Me.Component = Component
            Me.ParentType = ParentType
            Me.SubType = SubType
            Me.TableName = TableName
            Me.Tag = Tag
            Me.FieldDescriptor = FieldDescriptor
            Me.Result = Result
            Try
                ' Activities are keyed by activityid and SyncDB objects by SyncDBID. Every other
                ' type is read late-bound through an id member, so a type without one throws and
                ' keeps the random start value. Example key for a contact looked up for its
                ' company with table "X": "<contact id>ContactCompanyX(none)".
                If Component.GetType Is GetType(Act.Framework.Activities.Activity) Then
                    Me.Hash = Component.activityid.ToString & ParentType.ToString & SubType.ToString & TableName.ToString & "(none)"
                ElseIf Component.GetType Is GetType(Act.Framework.Synchronization.SyncDB) Then
                    Me.Hash = CType(Component, SyncDB).SyncDBID.ToString & ParentType.ToString & SubType.ToString & TableName.ToString & "(none)"
                Else
                    Me.Hash = Component.id.ToString & ParentType.ToString & SubType.ToString & TableName.ToString & "(none)"
                End If
            Catch
            End Try
            ' Custom-record fields carry their Relationship as Tag. Appending its hash code keeps
            ' lookups through different relationships apart, even for the same record and the same
            ' types.
            If Not (Tag Is Nothing) Then
                Me.Hash = Me.Hash & Tag.GetHashCode.ToString
            End If
        End Sub
    End Class
    ''' <summary>
    ''' Entry limit used when the configuration has no LookupCacheSize setting.
    ''' </summary>
    Private Const DEFAULTCACHESIZE As Integer = 1500
    ''' <summary>
    ''' Shared by all callers and maps a Hash string to its CachedItem. AddToCache fills it and
    ''' GetResultFromCache reads it. ClearCache empties it, and so does AddToCache once it grows
    ''' past CacheSize.
    ''' </summary>
    Private Shared Cache As New Collections.Hashtable
    ''' <summary>
    ''' The limit is read from configuration on the first add and kept as text. It stays set for the
    ''' life of the process.
    ''' </summary>
    Private Shared CacheSize As String

    Public Shared Sub ClearCache()
        Cache.Clear()
    End Sub

    ''' <summary>
    ''' Loads the limit lazily from the executing assembly's .config file (appSettings key
    ''' LookupCacheSize), falls back to the default constant, and then stores the item.
    ''' </summary>
    Private Shared Sub AddToCache(ByVal CachedItem As CachedItem)
        If String.IsNullOrEmpty(CacheSize) Then
            Dim co As System.Configuration.Configuration
            co = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly.Location)
            If Not (co.AppSettings.Settings("LookupCacheSize") Is Nothing) Then
                CacheSize = co.AppSettings.Settings("LookupCacheSize").Value
            Else
                CacheSize = DEFAULTCACHESIZE
            End If
        End If

        ' The whole cache is dropped rather than trimmed. The check runs before adding, so with
        ' the default of 1500 the 1501st entry still fits. The next add clears everything and
        ' leaves one entry, so at most limit + 1 entries are held. The text limit is converted to
        ' a number for the comparison.
        If Cache.Count > CacheSize Then Cache.Clear()
        ' Hashtable.Add throws when the key already exists. GetSubComponent only gets here after a
        ' miss for the same key, which keeps keys unique in normal flow.
        Cache.Add(CachedItem.Hash, CachedItem)
    End Sub

    ''' <summary>
    ''' Returns the stored CachedItem itself rather than its Result, or Nothing on a miss. The
    ''' argument is used only for its Hash.
    ''' </summary>
    Private Shared Function GetResultFromCache(ByVal CachedItem As CachedItem) As Object
        Dim Result As CachedItem = Nothing
        If Cache.ContainsKey(CachedItem.Hash) Then
            Return Cache.Item(CachedItem.Hash)
        ElseIf Not (Result Is Nothing) Then
            Return Result
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Shared so the upgrade message is shown at most once per process, whichever overload hits the
    ''' error first.
    ''' </summary>
    Private Shared UnsupportedDesignerErrorShown As Boolean = False


    ''' <summary>
    ''' Entry point for callers that don't know the record's type. It matches the exact runtime
    ''' type, so subclasses don't match, sets a ComponentTypes value and hands over to the overload
    ''' below. Exceptions that escape that overload are turned into display text instead of being
    ''' rethrown.
    ''' </summary>
    Public Shared Function GetSubComponent(ByVal ACTField As ACTField, ByVal Component As Object, ByVal SubType As Globals.ComponentTypes, ByVal TableName As String, ByVal FieldDescriptor As Act.Framework.ComponentModel.DBFieldDescriptor) As Object
        Try
            Dim ParentType As Globals.ComponentTypes

            If (Component.GetType Is GetType(Act.Framework.Activities.Activity)) Then
                ' A type not listed here leaves ParentType at the enum's default value, and the
                ' overload below then matches no branch for it.
                ParentType = Globals.ComponentTypes.Activity
            ElseIf (Component.GetType Is GetType(Act.Framework.Contacts.Contact)) Then
                ParentType = Globals.ComponentTypes.Contact
            ElseIf (Component.GetType Is GetType(Act.Framework.Histories.History)) Then
                ParentType = Globals.ComponentTypes.History
            ElseIf (Component.GetType Is GetType(Act.Framework.Notes.Note)) Then
                ParentType = Globals.ComponentTypes.Note
            ElseIf (Component.GetType Is GetType(Act.Framework.Opportunities.Opportunity)) Then
                ParentType = Globals.ComponentTypes.Opportunity
            ElseIf (Component.GetType Is GetType(Act.Framework.Opportunities.OpportunityProduct)) Then
                ParentType = Globals.ComponentTypes.Product
            ElseIf (Component.GetType Is GetType(Act.Framework.Companies.Company)) Then
                ParentType = Globals.ComponentTypes.Company
            ElseIf (Component.GetType Is GetType(Act.Framework.CustomEntities.CustomSubEntity)) Then
                ParentType = Globals.ComponentTypes.CustomSubEntity
            End If

            Return GetSubComponent(ACTField, Component, ParentType, SubType, TableName, FieldDescriptor)
        Catch ex As MissingMethodException
            ' A missing-method error whose message contains "DNA." shows the upgrade message once.
            ' Every missing-method error still returns the text "No Data" for the field.
            If ex.Message.Contains("DNA.") AndAlso UnsupportedDesignerErrorShown = False Then
                ErrorController.HandleError(ex, "You have an unsupported version of Norreren Designer running.  Please upgrade to the latest version of Norreren Designer for compatibility")
                UnsupportedDesignerErrorShown = True
            End If
            Return "No Data"
        Catch ex As Exception
            ' Any other failure is reported and returns an empty string, so callers may get a
            ' String instead of a record.
            ErrorController.HandleError(ex, "There was an unexpected error retrieving field values")
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Returns the first record of type SubType linked to Component. It returns Nothing when there
    ''' is no such record, and Component itself when the pair of types has no branch below. Cached
    ''' answers are returned first, and new answers other than Nothing are stored. Several branches
    ''' call this method again for an intermediate record, so each step of a chain is cached under
    ''' its own key.
    ''' </summary>
    Public Shared Function GetSubComponent(ByVal ACTField As ACTField, ByVal Component As Object, ByVal ParentType As Globals.ComponentTypes, ByVal SubType As Globals.ComponentTypes, ByVal TableName As String, ByVal FieldDescriptor As Act.Framework.ComponentModel.DBFieldDescriptor) As Object
        If Component Is Nothing Then Return Nothing
        Dim ci As CachedItem

        ' The tag is part of the key, so callers must pass the same ACTField, or Nothing, when
        ' storing and when reading.
        If Not (ACTField Is Nothing) Then
            ci = GetResultFromCache(New CachedItem(Component, ParentType, SubType, TableName, ACTField.Tag, FieldDescriptor, ""))
        Else
            ci = GetResultFromCache(New CachedItem(Component, ParentType, SubType, TableName, Nothing, FieldDescriptor, ""))
        End If

        ' A hit returns the stored record without going to the database.
        If Not (ci Is Nothing) Then Return ci.Result

        ' The branches below overwrite Component. The original is kept so the new cache entry is
        ' keyed by the source record, matching the lookup above.
        Dim oldComponent As Object = Component

        Try
            Select Case ParentType
                Case Globals.ComponentTypes.Opportunity
                    Select Case SubType
                        Case Globals.ComponentTypes.Contact
                            ' Takes the opportunity's first linked contact, or Nothing when it has
                            ' none. Companies are handled the same way below.
                            Dim cl As Act.Framework.Contacts.ContactList = CType(Component, Act.Framework.Opportunities.Opportunity).GetContacts(Nothing)
                            If cl.Count > 0 Then
                                Component = cl.Item(0)
                            Else
                                Component = Nothing
                            End If

                        Case Globals.ComponentTypes.Company
                            Dim cl As Act.Framework.Companies.CompanyList = CType(Component, Act.Framework.Opportunities.Opportunity).GetCompanies(Nothing)
                            If cl.Count > 0 Then
                                Component = cl.Item(0)
                            Else
                                Component = Nothing
                            End If

                        Case Globals.ComponentTypes.Activity
                            ' No direct link is used here. The opportunity's first contact is
                            ' found first, then that contact's chosen activity through the Contact
                            ' to Activity branch. An opportunity without a contact gives Nothing.
                            Dim c As Act.Framework.Contacts.Contact = GetSubComponent(ACTField, Component, ParentType, Globals.ComponentTypes.Contact, TableName, FieldDescriptor)
                            If Not (c Is Nothing) Then
                                Component = CType(GetSubComponent(ACTField, c, Globals.ComponentTypes.Contact, Globals.ComponentTypes.Activity, TableName, FieldDescriptor), Act.Framework.Activities.Activity)
                            Else
                                Component = Nothing
                            End If

                    End Select

                Case Globals.ComponentTypes.Activity
                    Select Case SubType
                        Case Globals.ComponentTypes.Contact
                            ' The first scheduled contact's Key is used to load the full Contact
                            ' by ID. An activity with no scheduled contacts gives Nothing.
                            If CType(Component, Act.Framework.Activities.Activity).ActivityContacts.Count > 0 Then
                                Dim ac As Act.Framework.Activities.ActivityContact = CType(Component, Act.Framework.Activities.Activity).ActivityContacts.Item(0)
                                Component = Globals.ACTApp.Contacts.GetContactsByID(Nothing, New Guid() {ac.Key}).Item(0)
                            Else
                                Component = Nothing
                            End If

                        Case Globals.ComponentTypes.Company
                            ' Chains Activity to Contact to Company. If the activity has no
                            ' contact, the second call gets Nothing and returns Nothing at its
                            ' first line.
                            Dim c As Act.Framework.Contacts.Contact = GetSubComponent(ACTField, Component, ParentType, Globals.ComponentTypes.Contact, TableName, FieldDescriptor)
                            Component = GetSubComponent(ACTField, c, Globals.ComponentTypes.Contact, Globals.ComponentTypes.Company, TableName, FieldDescriptor)

                    End Select

                Case Globals.ComponentTypes.History
                    Select Case SubType
                        Case Globals.ComponentTypes.Contact
                            ' Takes the first contact in the history's list. An empty list throws
                            ' here; the Catch at the end reports it and the result is Nothing.
                            Component = CType(Component, Act.Framework.Histories.History).ContactList.Item(0)

                        Case Globals.ComponentTypes.Company
                            ' Company and group lists are checked for Nothing and for being empty
                            ' before the first item is taken. Either case gives Nothing.
                            If Not (CType(Component, Act.Framework.Histories.History).CompanyList Is Nothing) AndAlso CType(Component, Act.Framework.Histories.History).CompanyList.Count > 0 Then
                                Component = CType(Component, Act.Framework.Histories.History).CompanyList.Item(0)
                            Else
                                Component = Nothing
                            End If

                        Case Globals.ComponentTypes.Group
                            If Not (CType(Component, Act.Framework.Histories.History).GroupList Is Nothing) AndAlso CType(Component, Act.Framework.Histories.History).GroupList.Count > 0 Then
                                Component = CType(Component, Act.Framework.Histories.History).GroupList.Item(0)
                            Else
                                Component = Nothing
                            End If

                    End Select

                Case Globals.ComponentTypes.Note
                    Select Case SubType
                        Case Globals.ComponentTypes.Contact
                            ' Notes resolve their contact like histories, taking the first item of
                            ' the note's contact list.
                            Component = CType(Component, Act.Framework.Notes.Note).ContactList.Item(0)

                        Case Globals.ComponentTypes.Company
                            If Not (CType(Component, Act.Framework.Notes.Note).CompanyList Is Nothing) AndAlso CType(Component, Act.Framework.Notes.Note).CompanyList.Count > 0 Then
                                Component = CType(Component, Act.Framework.Notes.Note).CompanyList.Item(0)
                            Else
                                Component = Nothing
                            End If

                    End Select

                Case Globals.ComponentTypes.Contact
                    Select Case SubType
                        Case Globals.ComponentTypes.Activity
                            ' Reads the contact's activities that are not timeless, sorted by
                            ' start date ascending and including every instance of recurring ones.
                            Dim crit As New ActivitySortCriteria(New ActivityFieldDescriptor(ActivityField.StartDate), ListSortDirection.Ascending)
                            Dim c(0) As Act.Framework.Activities.IActivityFilterCriteria
                            c(0) = New ActivityComparisonFilterCriteria(New ActivityFieldDescriptor(ActivityField.Timeless), ComparisonFilterCriteria.Operation.Equals, "False")
                            Dim al As ActivityList = Globals.ACTApp.Activities.GetActivitiesForContact(crit, c, CType(Component, Contact), FirstInstanceRestriction.AllInstances)
                            Dim foundTodayOrFutureActivity As Boolean = False
                            If al.Count > 0 Then
                                ' Each start time is compared with today's midnight. Any earlier
                                ' activity sets the flag and replaces Component, so the last one
                                ' before today wins and later ones are then passed over. Only when
                                ' none lies before today is the first activity from today on
                                ' picked. Example: starts on the 1st, 5th and 20th with today the
                                ' 10th give the 5th; starts on the 15th and 20th give the 15th.
                                For Each oActivity As Act.Framework.Activities.Activity In al
                                    If oActivity.StartTime < New Date(Now.Year, Now.Month, Now.Day) Then
                                        foundTodayOrFutureActivity = True
                                        Component = oActivity
                                    Else
                                        If foundTodayOrFutureActivity = False Then
                                            Component = oActivity
                                            foundTodayOrFutureActivity = True
                                            Exit For
                                        End If
                                    End If
                                Next

                                If foundTodayOrFutureActivity = False Then Component = Nothing
                            Else
                                Component = Nothing
                            End If

                        Case Globals.ComponentTypes.Company
                            ' An empty GUID means the contact has no company and gives Nothing.
                            ' Otherwise the company is loaded by ID and the first result is taken.
                            Dim CompanyID As Guid = CType(Component, Act.Framework.Contacts.Contact).CompanyID
                            If CompanyID.ToString <> Guid.Empty.ToString Then
                                Component = Globals.ACTApp.Companies.GetCompaniesByID(Nothing, New Guid() {CompanyID})(0)
                            Else
                                Component = Nothing
                            End If

                    End Select

                Case Globals.ComponentTypes.Product
                    Select Case SubType
                        Case Globals.ComponentTypes.Opportunity
                            ' Takes the product's first opportunity, or Nothing when the product
                            ' belongs to none.
                            Dim os As Act.Framework.Opportunities.OpportunityList = CType(Component, Act.Framework.Opportunities.OpportunityProduct).GetOpportunities(Nothing)
                            If os.Count > 0 Then
                                Component = os.Item(0)
                            Else
                                Component = Nothing
                            End If

                        Case Globals.ComponentTypes.Contact
                            ' Product to Opportunity to Contact. The first opportunity is found
                            ' here, and its contact through the Opportunity to Contact branch.
                            Dim os As Act.Framework.Opportunities.OpportunityList = CType(Component, Act.Framework.Opportunities.OpportunityProduct).GetOpportunities(Nothing)
                            Dim o As Act.Framework.Opportunities.Opportunity = Nothing

                            If os.Count > 0 Then
                                o = os.Item(0)
                                Dim c As Act.Framework.Contacts.Contact = GetSubComponent(ACTField, o, Globals.ComponentTypes.Opportunity, Globals.ComponentTypes.Contact, TableName, FieldDescriptor)
                                If Not (c Is Nothing) Then
                                    Component = c
                                Else
                                    c = Nothing
                                End If
                            Else
                                o = Nothing
                                Component = Nothing
                            End If

                        Case Globals.ComponentTypes.Activity
                            ' Product to Opportunity to Activity. If any step gives Nothing, the
                            ' next call returns Nothing.
                            Dim o As Act.Framework.Opportunities.Opportunity = GetSubComponent(ACTField, Component, Globals.ComponentTypes.Product, Globals.ComponentTypes.Opportunity, TableName, FieldDescriptor)
                            Component = CType(GetSubComponent(ACTField, o, Globals.ComponentTypes.Opportunity, Globals.ComponentTypes.Activity, TableName, FieldDescriptor), Act.Framework.Activities.Activity)

                        Case Globals.ComponentTypes.Company
                            ' Product to Opportunity to Contact to Company, as three cached steps.
                            Dim o As Act.Framework.Opportunities.Opportunity = GetSubComponent(ACTField, Component, Globals.ComponentTypes.Product, Globals.ComponentTypes.Opportunity, TableName, FieldDescriptor)
                            Dim c As Act.Framework.Contacts.Contact = GetSubComponent(ACTField, o, Globals.ComponentTypes.Opportunity, Globals.ComponentTypes.Contact, TableName, FieldDescriptor)
                            Component = CType(GetSubComponent(ACTField, c, Globals.ComponentTypes.Contact, Globals.ComponentTypes.Company, TableName, FieldDescriptor), Act.Framework.Companies.Company)

                    End Select

                Case Globals.ComponentTypes.CustomSubEntity
                    ' A custom sub-record reaches other records in one of two ways. One is a
                    ' Relationship stored in ACTField.Tag, whose child field holds the target's ID
                    ' as text. The other is the framework's own link lists.
                    Dim s As Act.Framework.CustomEntities.CustomSubEntity = CType(Component, Act.Framework.CustomEntities.CustomSubEntity)
                    Select Case SubType
                        Case Globals.ComponentTypes.History

                        Case Globals.ComponentTypes.Note

                        Case Globals.ComponentTypes.Contact
                            Dim cl As Act.Framework.Contacts.ContactList = Nothing
                            Dim oRelationship As Relationship = CType(ACTField.Tag, Relationship)

                            ' With a relationship whose child field is not the contact link
                            ' itself, the ID string stored in that field names the contact. If
                            ' that field is empty, cl stays Nothing and the result is Nothing.
                            If Not (oRelationship Is Nothing) AndAlso Not (oRelationship.ChildTableField Is Nothing) AndAlso oRelationship.ChildTableField.IsContactField = False Then
                                Dim ContactGuid As String = CType(CType(oRelationship.ChildTableField.FieldDescriptor, ACTFieldDescriptor).FieldDescriptor.GetValue(Component), String)
                                If Not (ContactGuid Is Nothing) Then
                                    Try
                                        ' These early returns leave the Try before the caching at
                                        ' the end, so contacts found through a relationship field
                                        ' are read again on every call. Text that is not a valid
                                        ' GUID gives Nothing.
                                        Return Globals.ACTApp.Contacts.GetContactsByID(Nothing, New Guid() {New Guid(ContactGuid)})(0)
                                    Catch
                                        Return Nothing
                                    End Try
                                End If
                            Else
                                cl = s.GetContacts(Nothing)
                            End If

                            If Not (cl Is Nothing) AndAlso cl.Count > 0 Then
                                Component = cl.Item(0)
                            Else
                                Component = Nothing
                            End If

                        Case Globals.ComponentTypes.Company
                            'Check to see if there is a relationship that links this.

                            Dim cl As Act.Framework.Companies.CompanyList = Nothing
                            Dim oRelationship As Relationship = CType(ACTField.Tag, Relationship)

                            ' With no relationship, or one whose child field is the company link,
                            ' the record's linked companies are used. Otherwise the company ID is
                            ' read from the field and loaded directly, and an empty value gives
                            ' Nothing. As in the contact case, the direct load returns without
                            ' caching.
                            If oRelationship Is Nothing OrElse oRelationship.ChildTableField.IsCompanyField Then
                                cl = s.GetCompanies(Nothing)
                            Else
                                Dim CompanyGuid As String = CType(CType(oRelationship.ChildTableField.FieldDescriptor, ACTFieldDescriptor).FieldDescriptor.GetValue(Component), String)
                                If Not String.IsNullOrEmpty(CompanyGuid) Then
                                    Return Globals.ACTApp.Companies.GetCompaniesByID(Nothing, New Guid() {New Guid(CompanyGuid)})(0)
                                Else
                                    Return Nothing
                                End If
                            End If

                            If Not (cl Is Nothing) AndAlso cl.Count > 0 Then
                                Component = cl.Item(0)
                            Else
                                Component = Nothing
                            End If


                        Case Globals.ComponentTypes.Group
                            Dim cl As Act.Framework.Groups.GroupList = Nothing
                            Dim oRelationship As Relationship = CType(ACTField.Tag, Relationship)

                            ' Groups follow the same scheme. An empty or invalid ID makes the Guid
                            ' constructor throw, which the outer Catch reports and turns into
                            ' Nothing.
                            If oRelationship Is Nothing OrElse oRelationship.ChildTableField.IsGroupField Then
                                cl = s.GetGroups(Nothing)
                            Else
                                Dim GroupID As String = CType(CType(oRelationship.ChildTableField.FieldDescriptor, ACTFieldDescriptor).FieldDescriptor.GetValue(Component), String)
                                Return Globals.ACTApp.Groups.GetGroupsByID(Nothing, New Guid() {New Guid(GroupID)})(0)
                            End If

                            If Not (cl Is Nothing) AndAlso cl.Count > 0 Then
                                Component = cl.Item(0)
                            Else
                                Component = Nothing
                            End If

                        Case Globals.ComponentTypes.Activity
                            Dim oRelationship As Relationship = CType(ACTField.Tag, Relationship)
                            Dim cl As Act.Framework.Activities.ActivityList = Nothing
                            ' Activities and opportunities are always found through the
                            ' relationship's child field, so these cases need an ACTField whose
                            ' Tag is a Relationship. The record is loaded by that ID and returned
                            ' without caching.
                            Dim ActivityID As String = CType(CType(CType(ACTField.Tag, Relationship).ChildTableField.FieldDescriptor, ACTFieldDescriptor).FieldDescriptor.GetValue(Component), String)

                            Return Globals.ACTApp.Activities.GetActivityInstancesByActivityId(New Guid() {New Guid(ActivityID)})(0)

                        Case Globals.ComponentTypes.Opportunity
                            Dim oRelationship As Relationship = CType(ACTField.Tag, Relationship)
                            Dim cl As Act.Framework.Opportunities.OpportunityList = Nothing
                            Dim OpportunityID As String = CType(CType(CType(ACTField.Tag, Relationship).ChildTableField.FieldDescriptor, ACTFieldDescriptor).FieldDescriptor.GetValue(Component), String)
                            Return Globals.ACTApp.Opportunities.GetOpportunities(New Guid() {New Guid(OpportunityID)}, Nothing)(0)

                        Case Globals.ComponentTypes.CustomSubEntity
                            Dim CustomSubEntityID As Object = Nothing

                            Try
                                ' For a link between two custom tables, the given descriptor is
                                ' read on the record first. Any failure leaves the ID as Nothing.
                                CustomSubEntityID = CType(FieldDescriptor, PropertyDescriptor).GetValue(Component)
                            Catch
                            End Try

                            ' The relationship path is tried only when no value came back. When a
                            ' value is found, Component is left as it is, and the source record
                            ' itself is returned and cached.
                            If CustomSubEntityID Is Nothing Then
                                Try
                                    Return GetSubComponentCustomTable(Component, ParentType, SubType, TableName, FieldDescriptor, ACTField)
                                Catch ex As MissingMethodException
                                    ' Same once-only upgrade message as the outer overload, but
                                    ' here every missing-method error qualifies, not only those
                                    ' mentioning "DNA.".
                                    If UnsupportedDesignerErrorShown = False Then
                                        ErrorController.HandleError(ex, "You have an unsupported version of Norreren Designer running.  Please upgrade to the latest version of Norreren Designer for compatibility.")
                                        UnsupportedDesignerErrorShown = True
                                    End If
                                    Return "No Data"
                                End Try
                            End If

                    End Select
            End Select
        Catch ex As Exception
            ' Any failure while resolving is reported and gives Nothing. Nothing is not cached, so
            ' the next call tries again.
            ErrorController.HandleError(ex, "There was an error in GetSubComponent")
            Component = Nothing
        End Try

        ' Only found records are cached; a Nothing result is looked up afresh every time.
        If Not (ACTField Is Nothing) Then
            If Not (Component Is Nothing) Then AddToCache(New CachedItem(oldComponent, ParentType, SubType, TableName, ACTField.Tag, FieldDescriptor, Component))
        Else
            If Not (Component Is Nothing) Then AddToCache(New CachedItem(oldComponent, ParentType, SubType, TableName, Nothing, FieldDescriptor, Component))
        End If

        Return Component
    End Function

    ''' <summary>
    ''' Looks up a record in another custom table. The ID text is read from the relationship's child
    ''' field on Component and fetched through the manager that the designer's custom-table list
    ''' holds under TableName. No relationship, an empty ID or a failed lookup gives Nothing.
    ''' </summary>
    Private Shared Function GetSubComponentCustomTable(ByVal Component As Object, ByVal ParentType As Globals.ComponentTypes, ByVal SubType As Globals.ComponentTypes, ByVal TableName As String, ByVal FieldDescriptor As Act.Framework.ComponentModel.DBFieldDescriptor, ByVal ACTField As ACTField) As Object
        'See if there is a relationship IDENTIFIED between the custom sub entity and the othe entity

        Dim Relationship As TeldaFen.Relationship = Nothing
        Dim EntityFound As Boolean = False

        Relationship = CType(ACTField.Tag, Relationship)

        If Not (Relationship Is Nothing) Then
            Dim EntityID As String = CType(Relationship.ChildTableField.FieldDescriptor, ACTFieldDescriptor).FieldDescriptor.GetValue(Component)
            If Not EntityID Is Nothing Then
                Try
                    ' The manager is cast to the generic custom-entity manager so it can fetch by
                    ' ID. A missing table name or a bad GUID throws inside this Try and returns
                    ' Nothing.
                    Dim el As Act.Framework.CustomEntities.CustomEntityList(Of Act.Framework.CustomEntities.CustomSubEntity) = CType(Globals.Designer.CTM.CustomTables(TableName).Manager, Act.Framework.CustomEntities.CustomEntityManager(Of Act.Framework.CustomEntities.CustomSubEntity)).GetCustomEntitiesByID(Nothing, New Guid() {New Guid(EntityID)})
                    If el.Count > 0 Then
                        Return el.Item(0)
                    End If
                Catch
                    Return Nothing
                End Try
            End If
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the activity fields offered to users. These are the wrapped framework descriptors
    ''' minus those filtered out below, plus computed fields that take their place or add derived
    ''' values.
    ''' </summary>
    Public Shared Function GetActivityFields() As ArrayList
        Dim fl As New ArrayList

        'Add the existing act system fields

        For Each fd As Act.Framework.ComponentModel.DBFieldDescriptor In Globals.ACTApp.Activities.GetFieldDescriptors
            ' Drops descriptors with no caption, names containing "Icon", URL fields, the raw time
            ' and date columns, Priority, DurationDaysUp and Details. The Details, OccurDate and
            ' StartTime names come back below as computed fields.
            If Not (fd.DisplayName = "") AndAlso fd.Name.IndexOf("Icon") = -1 AndAlso fd.ACTFieldType <> Act.Framework.Database.FieldDataType.ACTURL AndAlso _
                fd.Name <> "EndTime" AndAlso _
                fd.Name <> "ListDisplayOccurTime" AndAlso fd.Name <> "ListDisplayOccurEndTime" AndAlso fd.Name <> "OccurEndTime" AndAlso fd.Name <> "OccurTime" AndAlso _
                fd.Name <> "StartTime" AndAlso fd.Name <> "Priority" AndAlso fd.Name <> "DurationDaysUp" AndAlso _
                fd.Name <> "OccurDate" AndAlso _
                Not fd.DisplayName = "Details" Then

                fl.Add(New ACTField(fd, Globals.ComponentTypes.Activity))
            End If
        Next

        ' Each DynamicACTField pairs a field name and caption with a function called as f(Name,
        ' Obj) on the activity. StartDate and OccurDate share one function and differ only in
        ' their declared data type.
        fl.Add(New DynamicACTField(Nothing, Globals.ComponentTypes.Activity, "DayOfWeek", "Day", AddressOf dfActivityDayOfWeek, False, False, IField.DataTypes.actText))
        fl.Add(New DynamicACTField(Nothing, Globals.ComponentTypes.Activity, "Details", "Details", AddressOf dfDetails))
        fl.Add(New DynamicACTField(Nothing, Globals.ComponentTypes.Activity, "OccurDate", "Date", AddressOf dfOccurDate, True, , IField.DataTypes.actDateTime))
        fl.Add(New DynamicACTField(Nothing, Globals.ComponentTypes.Activity, "RegardingDetails", "Regarding & Details", AddressOf dfRegardingDetails))
        fl.Add(New DynamicACTField(Nothing, Globals.ComponentTypes.Activity, "ScheduledContacts", "Scheduled Contacts", AddressOf dfScheduledContacts))
        fl.Add(New DynamicACTField(Nothing, Globals.ComponentTypes.Activity, "DurationHours", "Duration (Hours)", AddressOf dfActivityDuration, , True, IField.DataTypes.actCurrency))
        fl.Add(New DynamicACTField(Nothing, Globals.ComponentTypes.Activity, "StartDate", "Start Date", AddressOf dfOccurDate, True, , IField.DataTypes.actDate))
        fl.Add(New DynamicACTField(Nothing, Globals.ComponentTypes.Activity, "StartTime", "Start Time", AddressOf dfActivityStartTime, , , IField.DataTypes.actTime))
        Return fl
    End Function

    ''' <summary>
    ''' Returns the weekday of the occurrence date as the English enum name, such as "Tuesday". A
    ''' value that can't be turned into a date is reported and gives "".
    ''' </summary>
    Private Shared Function dfActivityDayOfWeek(ByVal Name As String, ByVal Obj As Object) As Object
        Try
            Dim d As Date = CType(dfOccurDate("", Obj), DateTime)
            Return d.DayOfWeek.ToString
        Catch ex As Exception
            ErrorController.HandleError(ex, "Could not get the day of week")
        End Try
        Return ""

    End Function

    Private Shared Function dfScheduledContacts(ByVal Name As String, ByVal Obj As Object) As Object
        Dim Result As String = ""
        Dim oActivity As Act.Framework.Activities.Activity = CType(Obj, Act.Framework.Activities.Activity)
        ' Names are joined with ";" and the trailing one is cut; no scheduled contacts give "".
        For Each ac As Act.Framework.Activities.ActivityContact In oActivity.ActivityContacts
            Result &= ac.DisplayName & ";"
        Next
        If Result = "" Then Return ""
        Return Result.Substring(0, Result.Length - 1)
    End Function

    ''' <summary>
    ''' Details are stored as RTF and are converted to plain text before they are returned.
    ''' </summary>
    Private Shared Function dfDetails(ByVal Name As String, ByVal Obj As Object) As Object
        Return Norreren.Globals.ConvertRTFToText(CType(Globals.ACTApp.Activities.GetFieldDescriptor("Details").GetValue(Obj), String))

    End Function

    ''' <summary>
    ''' Joins the Regarding text and the plain-text details with " - ", for example "Call back -
    ''' Asked for a quote".
    ''' </summary>
    Private Shared Function dfRegardingDetails(ByVal Name As String, ByVal Obj As Object) As Object
        Dim oREGfd As Act.Framework.ComponentModel.DBFieldDescriptor = Globals.ACTApp.Activities.GetFieldDescriptor("Regarding")
        Dim oDetailsfd As Act.Framework.ComponentModel.DBFieldDescriptor = Globals.ACTApp.Activities.GetFieldDescriptor("Details")
        Dim REG As String = oREGfd.GetValue(Obj)
        Dim Details As String = Norreren.Globals.ConvertRTFToText(CType(oDetailsfd.GetValue(Obj), String))

        Return REG & " - " & Details

    End Function
    ''' <summary>
    ''' Parses the occurrence date text and returns its short time string in the current culture,
    ''' for example "2:30 PM". Text that doesn't parse returns a DateTime at 12:00 instead of a
    ''' string.
    ''' </summary>
    Private Shared Function dfActivityStartTime(ByVal Name As String, ByVal Obj As Object) As Object
        Dim occurDate As Date
        If Date.TryParse(CType(Globals.ACTApp.Activities.GetFieldDescriptor("OccurDate").GetValue(Obj), String), occurDate) Then
            Return occurDate.ToShortTimeString
        Else
            Return New DateTime(2000, 1, 1, 12, 0, 0)
        End If
    End Function

    ''' <summary>
    ''' For timeless activities, a non-empty occurrence value is parsed into a Date, and a parse
    ''' failure keeps the raw value. Timed activities return the raw value.
    ''' </summary>
    Private Shared Function dfOccurDate(ByVal Name As String, ByVal Obj As Object) As Object
        Dim OccurDate As Object = Globals.ACTApp.Activities.GetFieldDescriptor("OccurDate").GetValue(Obj)
        If Not (OccurDate Is Nothing) AndAlso Not OccurDate.ToString = "" AndAlso CType(Obj, Act.Framework.Activities.Activity).IsTimeless Then
            Try
                OccurDate = Date.Parse(OccurDate)
            Catch
            End Try
        End If

        Return OccurDate

    End Function

    ''' <summary>
    ''' Turns the duration text into hours by collecting number and unit runs separated by spaces.
    ''' Example "1 hour 30 minutes": the space after "hour" flushes "1 hour" as 60, and the end
    ''' flushes "30 minutes" as 30, giving 90 / 60 = 1.5. An empty text gives 0.
    ''' </summary>
    Private Shared Function dfActivityDuration(ByVal Name As String, ByVal Obj As Object) As Object
        Dim regardingstr As String = CType(Globals.ACTApp.Activities.GetFieldDescriptor("Duration").GetValue(Obj), String)
        Dim TotalMinutes As Long = 0

        Dim NumAsString As String = ""
        Dim unit As String = ""
        ' Digits build the number and other non-space characters build the unit. A space flushes
        ' only once a unit exists, so the space between a number and its unit is skipped.
        For x As Integer = 0 To regardingstr.Length - 1
            If IsNumeric(regardingstr.Chars(x)) Then
                NumAsString &= regardingstr.Chars(x)
            Else
                If regardingstr.Chars(x) = " " Then
                    If unit <> "" Then
                        Dim s As String = NumAsString & " " & unit
                        TotalMinutes += fdActivityDurationConvert(s)
                        NumAsString = ""
                        unit = ""
                    End If
                Else
                    unit &= regardingstr.Chars(x)
                End If
            End If
        Next

        ' The last pair has no trailing space, so it is flushed here. The division returns a
        ' Double.
        TotalMinutes += fdActivityDurationConvert(NumAsString & " " & unit)
        Return TotalMinutes / 60
    End Function

    ''' <summary>
    ''' Returns the minutes for one "number unit" pair. The whole pair is searched for the unit: day
    ''' first, then hour (where "heure" also counts), then minute. Example "2 days" gives 2 × 1440 =
    ''' 2880. An unknown unit gives 0. The number is the text before the first space.
    ''' </summary>
    Private Shared Function fdActivityDurationConvert(ByVal Part As String) As Long
        Part = Trim(Part)
        If (Part.Contains("day")) Then
            Return CInt(Part.Substring(0, Part.IndexOf(" "))) * 1440
        ElseIf Part.Contains("hour") OrElse Part.Contains("heure") Then
            Return CInt(Part.Substring(0, Part.IndexOf(" "))) * 60
        ElseIf Part.Contains("minute") Then
            Return CInt(Part.Substring(0, Part.IndexOf(" ")))
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Every contact descriptor is kept, plus a computed field for days since the last edit.
    ''' </summary>
    Public Shared Function GetContactFields() As ArrayList
        Dim fl As New ArrayList

        For Each fd As Act.Framework.ComponentModel.DBFieldDescriptor In Globals.ACTApp.Contacts.GetContactFieldDescriptors
            fl.Add(New ACTField(fd, Globals.ComponentTypes.Contact))
        Next

        fl.Add(New DynamicACTField(Nothing, Globals.ComponentTypes.Contact, "NumDaysSinceEdit", "# of Days Since Edit", AddressOf dfNumDaysSinceLastEdited))

        If Norreren.Globals.CheckCustomOption("PrideLor") OrElse Norreren.Globals.CheckCustomOption("Norreren") Then
        End If

        Return fl
    End Function

    ''' <summary>
    ''' Whole days between the EDITDATE column and now. TimeSpan.Days drops the fraction, so an edit
    ''' 3 days 20 hours ago gives 3. Any read or conversion failure gives 0.
    ''' </summary>
    Private Shared Function dfNumDaysSinceLastEdited(ByVal Name As String, ByVal Obj As Object) As Object
        Dim fd As Act.Framework.ComponentModel.DBFieldDescriptor = CType(Globals.ACTApp.Contacts, Act.Framework.MutableEntities.MutableEntityManager).GetFieldDescriptor("TBL_CONTACT.EDITDATE", True)

        Try
            Dim EditDate As Date = CType(fd.GetValue(Obj), Date)
            Return Now.Subtract(EditDate).Days
        Catch
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Counts referral associations in a contact field that holds entries separated by "|", each of
    ''' the form id=part:type. Example "a=x:Referral|b=y:Client" gives 1. An empty value gives 0,
    ''' and a missing field descriptor gives "".
    ''' </summary>
    Private Shared Function dfContactNumAssociations(ByVal Name As String, ByVal Obj As Object) As Object
        Dim c As Contact = CType(Obj, Contact)
        Dim f As ContactFieldDescriptor = Globals.ACTApp.Contacts.GetContactFieldDescriptor(Globals.ACTApp.Fields.GetFields(Act.Framework.RecordType.Contact).Item("THE_ASSOCIATOR_GUIDS_BY_DC").TableName & "." & Globals.ACTApp.Fields.GetFields(Act.Framework.RecordType.Contact).Item("THE_ASSOCIATOR_GUIDS_BY_DC").ColumnName, True)
        If Not (f Is Nothing) Then
            Dim AssociationStringStructure As String = CType(CType(f, Act.Framework.MutableEntities.MutableEntityFieldDescriptor).GetValue(c), String)
            If Not (AssociationStringStructure Is Nothing) AndAlso AssociationStringStructure.Length > 0 Then
                Dim ListOfSplitAssociations As String() = AssociationStringStructure.Split("|")
                Dim NumReferrals As Integer = 0
                For Each association As String In ListOfSplitAssociations
                    If association.Length > 0 Then
                        Dim s As String() = association.Split("=")
                        Dim AssID As String = s(0)
                        ' The type is the text after the first ":" in the part after "=". It is
                        ' compared in lower case against four spellings.
                        Dim AssType As String = LCase(s(1).Split(":")(1))
                        If AssType = "referral" OrElse AssType = "refferal" OrElse AssType = "refferal(s)" OrElse AssType = "referral(s)" Then
                            NumReferrals += 1
                        End If
                    End If
                Next
                Return NumReferrals
            Else
                Return 0
            End If
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' History descriptors minus Details, which comes back as plain text, plus a duration in hours.
    ''' </summary>
    Public Shared Function GetHistoryFields() As ArrayList
        Dim fl As New ArrayList

        'Add the existing act system fields
        For Each fd As Act.Framework.ComponentModel.DBFieldDescriptor In Globals.ACTApp.Histories.GetFieldDescriptors
            If Not fd.DisplayName = "Details" Then
                fl.Add(New ACTField(fd, Globals.ComponentTypes.History))
            End If
        Next

        fl.Add(New DynamicACTField(Nothing, Globals.ComponentTypes.History, "HistoryDurationHours", "Duration (Hours)", AddressOf dfHistoryDuration, , True, IField.DataTypes.actCurrency))
        fl.Add(New DynamicACTField(Nothing, Globals.ComponentTypes.History, "Details", "Details", AddressOf dfHistoryDetails))

        Return fl
    End Function

    Private Shared Function dfHistoryDetails(ByVal Name As String, ByVal Obj As Object) As Object
        Return Norreren.Globals.ConvertRTFToText(CType(Globals.ACTApp.Histories.GetFieldDescriptor("Details").GetValue(Obj), String))

    End Function

    ''' <summary>
    ''' Parses the duration like the activity version, but each unit goes through the history
    ''' converter, which looks only at the text after the number.
    ''' </summary>
    Private Shared Function dfHistoryDuration(ByVal Name As String, ByVal Obj As Object) As Object
        Dim regardingstr As String = CType(Globals.ACTApp.Histories.GetFieldDescriptor("Duration").GetValue(Obj), String)
        Dim TotalMinutes As Long = 0

        Dim NumAsString As String = ""
        Dim unit As String = ""
        For x As Integer = 0 To regardingstr.Length - 1
            If IsNumeric(regardingstr.Chars(x)) Then
                NumAsString &= regardingstr.Chars(x)
            Else
                If regardingstr.Chars(x) = " " Then
                    If unit <> "" Then
                        Dim s As String = NumAsString & " " & unit
                        TotalMinutes += fdHistoryDurationConvert(s)
                        NumAsString = ""
                        unit = ""
                    End If
                Else
                    unit &= regardingstr.Chars(x)
                End If
            End If
        Next
        TotalMinutes += fdHistoryDurationConvert(NumAsString & " " & unit)

        Return TotalMinutes / 60
    End Function

    ''' <summary>
    ''' Works like the activity converter, but the unit is searched only after the first space and
    ''' "heure" is not recognised. Example "45 minutes" gives 45, and "3 hours" gives 180.
    ''' </summary>
    Private Shared Function fdHistoryDurationConvert(ByVal Part As String) As Long
        Part = Trim(Part)
        If Part.Substring(Part.IndexOf(" ") + 1).IndexOf("day") <> -1 Then
            Return CInt(Part.Substring(0, Part.IndexOf(" "))) * 1440
        ElseIf Part.Substring(Part.IndexOf(" ") + 1).IndexOf("hour") <> -1 Then
            Return CInt(Part.Substring(0, Part.IndexOf(" "))) * 60
        ElseIf Part.Substring(Part.IndexOf(" ") + 1).IndexOf("minute") <> -1 Then
            Return CInt(Part.Substring(0, Part.IndexOf(" ")))
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' The Regarding descriptor is replaced by a computed field with the same caption, which shows
    ''' the NoteText column as plain text.
    ''' </summary>
    Public Shared Function GetNoteFields() As ArrayList
        Dim fl As New ArrayList

        'Add the existing act system fields
        For Each fd As Act.Framework.ComponentModel.DBFieldDescriptor In Globals.ACTApp.Notes.GetFieldDescriptors
            If Not fd.DisplayName = "Regarding" Then
                fl.Add(New ACTField(fd, Globals.ComponentTypes.Note))
            End If
        Next

        fl.Add(New DynamicACTField(Nothing, Globals.ComponentTypes.Note, "NoteText", "Regarding", AddressOf dfNoteRegarding))
        Return fl
    End Function

    Private Shared Function dfNoteRegarding(ByVal Name As String, ByVal Obj As Object) As Object
        Return Norreren.Globals.ConvertRTFToText(CType(Globals.ACTApp.Notes.GetFieldDescriptor("NoteText").GetValue(Obj), String))
    End Function


    ''' <summary>
    ''' Status is replaced by a computed label, and EstimatedCloseDate is declared as a date. A
    ''' failure in the outer loop returns whatever fields were gathered up to that point.
    ''' </summary>
    Public Shared Function GetOpportunityFields() As ArrayList
        Dim fl As New ArrayList

        Try
            For Each fd As Act.Framework.ComponentModel.DBFieldDescriptor In CType(Globals.ACTApp.Opportunities, Act.Framework.MutableEntities.MutableEntityManager).GetFieldDescriptors
                ' A descriptor that fails is reported and skipped, and the rest are still listed.
                Try
                    If Not (fd.DisplayName = "Status") Then
                        Dim f As ACTField = New ACTField(fd, Globals.ComponentTypes.Opportunity)
                        If UCase(f.Name) = "ESTIMATEDCLOSEDATE" Then f.SetDataType(IField.DataTypes.actDate)

                        fl.Add(f)
                    End If
                Catch ex As Exception
                    ErrorController.HandleError(ex, "There was an error getting an opportunity field")
                End Try
            Next

            fl.Add(New DynamicACTField(Nothing, Globals.ComponentTypes.Opportunity, "NumDaysTillClose", "# of Days Till Close", AddressOf dfNumDaysTillClose))
            fl.Add(New DynamicACTField(Nothing, Globals.ComponentTypes.Opportunity, "DashProductNames", "Product Names", AddressOf dfProductNames))
            fl.Add(New DynamicACTField(Nothing, Globals.ComponentTypes.Opportunity, "Status", "Status", AddressOf dfOppStatus))
        Catch ex As Exception
            ErrorController.HandleError(ex, "There was an error getting opportunity fields")
        End Try
        Return fl
    End Function

    ''' <summary>
    ''' Comparison function that orders two stage names by their stage numbers in the opportunity's
    ''' process and returns 1, -1 or 0. Stage names are upper-cased before comparing, so First and
    ''' Second must be passed in upper case. Example: QUALIFY (2) against PROPOSAL (3) gives -1. A
    ''' name not found in the process counts as 0, and any error counts as equal.
    ''' </summary>
    Private Shared Function sStageSort(ByVal Component As IDataComponent, ByVal Field As IField, ByVal First As Object, ByVal Second As Object) As Integer
        Try
            Dim FirstNumber As Integer = 0
            Dim SecondNumber As Integer = 0
            Dim op As OpportunityInfo = CType(Component, OpportunityInfo)

            For Each p As Act.Framework.Opportunities.Process In Globals.ACTApp.StageManager.Processes
                If op.Process = p.Name Then
                    For Each s As Stage In p.Stages
                        If UCase(s.Name) = First Then
                            FirstNumber = s.Number
                        ElseIf UCase(s.Name) = Second Then
                            SecondNumber = s.Number
                        End If
                    Next
                End If
            Next
            If FirstNumber > SecondNumber Then
                Return 1
            ElseIf SecondNumber > FirstNumber Then
                Return -1
            ElseIf FirstNumber = SecondNumber Then
                Return 0
            End If
        Catch
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Returns the record manager of the opportunity's first company, or "" when it has none.
    ''' </summary>
    Private Shared Function dfHTOwner(ByVal Name As String, ByVal Obj As Object) As Object

        Dim cl As Act.Framework.Companies.CompanyList = CType(Obj, Act.Framework.Opportunities.Opportunity).GetCompanies(Nothing)
        If cl.Count > 0 Then
            Return cl.Item(0).RecordManager
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Returns the quarter of the estimated close date with the probability; for example, a close
    ''' in May at 60 gives "Q2: 60%".
    ''' </summary>
    Private Shared Function dfHTTiming(ByVal Name As String, ByVal Obj As Object) As Object
        Dim o As Act.Framework.Opportunities.Opportunity = CType(Obj, Act.Framework.Opportunities.Opportunity)
        Dim d As Date = o.EstimatedCloseDate
        Dim pct As Integer = o.Probability
        If d.Month = 1 OrElse d.Month = 2 OrElse d.Month = 3 Then
            Return String.Format("Q1: {0}%", pct)
        ElseIf d.Month = 4 OrElse d.Month = 5 OrElse d.Month = 6 Then
            Return String.Format("Q2: {0}%", pct)
        ElseIf d.Month = 7 OrElse d.Month = 8 OrElse d.Month = 9 Then
            Return String.Format("Q3: {0}%", pct)
        ElseIf d.Month = 10 OrElse d.Month = 11 OrElse d.Month = 12 Then
            Return String.Format("Q4: {0}%", pct)
        End If
        Return "?"
    End Function

    ''' <summary>
    ''' Whole days from now to the estimated close date, negative once it has passed; for example,
    ''' 10.5 days ahead gives 10. If the date can't be read, the result is 0.
    ''' </summary>
    Private Shared Function dfNumDaysTillClose(ByVal Name As String, ByVal Obj As Object) As Object
        Dim fd As Act.Framework.ComponentModel.DBFieldDescriptor = CType(Globals.ACTApp.Opportunities, Act.Framework.MutableEntities.MutableEntityManager).GetFieldDescriptor("EstimatedCloseDate")
        Try
            Dim CloseDate As Date = CType(fd.GetValue(Obj), Date)
            Return CloseDate.Subtract(Now).Days
        Catch
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Returns the product names joined by ";" with the trailing separator cut, or "" when there
    ''' are no products.
    ''' </summary>
    Private Shared Function dfProductNames(ByVal Name As String, ByVal Obj As Object) As Object
        Dim result As String = ""
        Dim o As Act.Framework.Opportunities.Opportunity = CType(Obj, Act.Framework.Opportunities.Opportunity)
        For Each p As Act.Framework.Opportunities.OpportunityProduct In o.GetProducts(Nothing)
            result &= p.Name & ";"
        Next

        If result.Length > 0 Then
            Return result.Substring(0, result.Length - 1)
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Gives readable labels for the four known statuses; any other value shows its enum name.
    ''' </summary>
    Private Shared Function dfOppStatus(ByVal Name As String, ByVal Obj As Object) As Object
        Dim o As Act.Framework.Opportunities.Opportunity = CType(Obj, Act.Framework.Opportunities.Opportunity)

        Select Case o.Status
            Case OpportunityStatus.Closed_Won
                Return "Closed - Won"
            Case OpportunityStatus.Closed_Lost
                Return "Closed - Lost"
            Case OpportunityStatus.Inactive
                Return "Inactive"
            Case OpportunityStatus.Open
                Return "Open"
            Case Else
                Return o.Status.ToString
        End Select
    End Function

    ''' <summary>
    ''' Returns the share of the opportunity credited to one user. The user value is the field name
    ''' with the suffixes below removed, for example "JSplitOut" becomes "J". It is compared with
    ''' four consecutive opportunity fields starting at index 28.
    ''' </summary>
    Private Shared Function dfQuamenixUsersSplitPct(ByVal Name As String, ByVal Obj As Object) As Object
        Dim splitClause As String = Name _
            .Replace("SplitOut", "") _
            .Replace("BidOut", "") _
            .Replace("DollarClosed", "") _
            .Replace("DollarEstClose", "")

        Dim o As Act.Framework.Opportunities.Opportunity = CType(Obj, Act.Framework.Opportunities.Opportunity)
        Dim FoundUser As Boolean = False
        Dim UsersOnThisOpp As Integer = 0
        ' Counts every non-empty field, the matching one included, and records whether the user is
        ' among them.
        For x As Integer = 0 To 3
            If o.OpportunityFields.Item(28 + x).ToString = splitClause Then
                UsersOnThisOpp += 1
                FoundUser = True
            ElseIf o.OpportunityFields.Item(28 + x).ToString.Length > 0 Then
                UsersOnThisOpp += 1
            End If
        Next

        ' 100 / n / 100 equals 1 / n, so the user and one other filled name give 0.5. A user who
        ' is not found gets 0.
        Return IIf(FoundUser, 100 / UsersOnThisOpp / 100, 0)
    End Function

    ''' <summary>
    ''' The user's share of the product total, for example 0.5 × 10000 = 5000. It is 0 when the user
    ''' has no share.
    ''' </summary>
    Private Shared Function dfQuamenixUsersBidOut(ByVal Name As String, ByVal Obj As Object) As Object
        Dim pct As Single = CType(dfQuamenixUsersSplitPct(Name, Obj), Single)
        Dim o As Act.Framework.Opportunities.Opportunity = CType(Obj, Act.Framework.Opportunities.Opportunity)
        If pct = 0 Then
            Return 0
        Else
            Return pct * CType(o.ProductTotal, Single)
        End If
    End Function

    ''' <summary>
    ''' The user's share of the weighted total, computed with Single precision.
    ''' </summary>
    Private Shared Function dfQuamenixUsersEstClose(ByVal Name As String, ByVal Obj As Object) As Object
        Dim pct As Single = CType(dfQuamenixUsersSplitPct(Name, Obj), Single)
        Dim o As Act.Framework.Opportunities.Opportunity = CType(Obj, Act.Framework.Opportunities.Opportunity)
        If pct = 0 Then
            Return 0
        Else
            Dim est As Decimal = o.WeightedTotal

            Return pct * CType(est, Single)
        End If
    End Function

    ''' <summary>
    ''' The user's share of the amount in User5, only when that text is numeric; otherwise 0.
    ''' </summary>
    Private Shared Function dfQuamenixUsersClosed(ByVal Name As String, ByVal Obj As Object) As Object
        Dim pct As Single = CType(dfQuamenixUsersSplitPct(Name, Obj), Single)
        Dim o As Act.Framework.Opportunities.Opportunity = CType(Obj, Act.Framework.Opportunities.Opportunity)
        If pct = 0 Then
            Return 0
        Else
            Dim closed As String = o.User5

            If IsNumeric(closed) Then
                Return pct * CType(closed, Single)
            Else
                Return 0
            End If

        End If
    End Function

    ''' <summary>
    ''' Every group descriptor is wrapped as it is; company fields below are built the same way.
    ''' </summary>
    Public Shared Function GetGroupFields() As ArrayList
        Dim fl As New ArrayList

        For Each fd As Act.Framework.ComponentModel.DBFieldDescriptor In CType(Globals.ACTApp.Groups, Act.Framework.MutableEntities.MutableEntityManager).GetFieldDescriptors
            fl.Add(New ACTField(fd, Globals.ComponentTypes.Group))
        Next
        Return fl
    End Function

    Public Shared Function GetCompanyFields() As ArrayList
        Dim fl As New ArrayList

        For Each fd As Act.Framework.ComponentModel.DBFieldDescriptor In CType(Globals.ACTApp.Companies, Act.Framework.MutableEntities.MutableEntityManager).GetFieldDescriptors
            fl.Add(New ACTField(fd, Globals.ComponentTypes.Company))
        Next
        Return fl
    End Function

    ''' <summary>
    ''' Product fields come from the opportunity-product custom entity manager. Quantity is declared
    ''' numeric instead of its default type.
    ''' </summary>
    Public Shared Function GetProductFields() As ArrayList
        Dim fl As New ArrayList

        For Each fd As Act.Framework.ComponentModel.DBFieldDescriptor In New PropertyDescriptorCollection(CType(Globals.ACTApp.Products.OpportunityProductManager, Act.Framework.CustomEntities.CustomEntityManager(Of Act.Framework.Opportunities.OpportunityProduct)).GetCustomEntityFieldDescriptors)
            Dim f As New ACTField(fd, Globals.ComponentTypes.Product)
            If f.DisplayName = "Quantity" Then f.SetDataType(IField.DataTypes.actNumeric)
            fl.Add(f)
        Next
        Return fl

    End Function

    ''' <summary>
    ''' Users have no framework descriptors here, so every field is computed from a User object.
    ''' </summary>
    Public Shared Function GetUserFields() As ArrayList
        Dim fl As New ArrayList
        fl.Add(New DynamicACTField(Nothing, Globals.ComponentTypes.User, "UserName", "User Name", AddressOf dfUserName))
        fl.Add(New DynamicACTField(Nothing, Globals.ComponentTypes.User, "DisplayName", "Display Name", AddressOf dfDisplayName))
        fl.Add(New DynamicACTField(Nothing, Globals.ComponentTypes.User, "Status", "Status", AddressOf dfStatus))
        fl.Add(New DynamicACTField(Nothing, Globals.ComponentTypes.User, "Role", "Role", AddressOf dfRole))
        fl.Add(New DynamicACTField(Nothing, Globals.ComponentTypes.User, "LastLogonDate", "Last Logon Date", AddressOf dfLastLogonDate, True, , IField.DataTypes.actDate))
        fl.Add(New DynamicACTField(Nothing, Globals.ComponentTypes.User, "DaysSinceLastLogon", "# Days Since Last Logon", AddressOf dfDaysSinceLastLogon, , True, IField.DataTypes.actNumeric))
        Return fl
    End Function

    Private Shared Function dfUserName(ByVal Name As String, ByVal Obj As Object) As Object
        Return CType(Obj, User).UserLogOn
    End Function

    Private Shared Function dfDisplayName(ByVal Name As String, ByVal Obj As Object) As Object
        Return CType(Obj, User).DisplayName
    End Function

    Private Shared Function dfStatus(ByVal Name As String, ByVal Obj As Object) As Object
        Return CType(Obj, User).Status.ToString
    End Function

    Private Shared Function dfRole(ByVal Name As String, ByVal Obj As Object) As Object
        Return CType(Obj, User).Role.Name
    End Function

    ''' <summary>
    ''' An unset date (the Date default value) shows "Never".
    ''' </summary>
    Private Shared Function dfLastLogonDate(ByVal Name As String, ByVal Obj As Object) As Object
        Dim d As Date = CType(Obj, User).LastLogOnDate
        If d = Nothing Then
            Return "Never"
        Else
            Return d
        End If
    End Function

    ''' <summary>
    ''' Returns -1 for a user who has never logged on, otherwise whole days since the last logon.
    ''' </summary>
    Private Shared Function dfDaysSinceLastLogon(ByVal Name As String, ByVal Obj As Object) As Object
        Dim d As Date = CType(Obj, User).LastLogOnDate
        If d = Nothing Then
            Return -1
        Else
            Return Now.Subtract(d).Days
        End If
    End Function

    ''' <summary>
    ''' Sync fields read a SyncDB. The seven date and duration fields share dfSyncRemoteInfo, which
    ''' chooses the value by the Name argument, so these names must match the ones it tests.
    ''' </summary>
    Public Shared Function GetSyncFields() As ArrayList
        Dim fl As New ArrayList
        fl.Add(New DynamicACTField(Nothing, Globals.ComponentTypes.Sync, "RemoteName", "Remote Name", AddressOf dfRemoteName))
        fl.Add(New DynamicACTField(Nothing, Globals.ComponentTypes.Sync, "DaysLeft", "# Days Left", AddressOf dfDaysLeftTillExpires, , True, IField.DataTypes.actNumeric))
        fl.Add(New DynamicACTField(Nothing, Globals.ComponentTypes.Sync, "SyncsCompleted", "# Syncs Completed", AddressOf dfNumSyncsCompleted, , True, IField.DataTypes.actNumeric))

        fl.Add(New DynamicACTField(Nothing, Globals.ComponentTypes.Sync, "Status", "Status", AddressOf dfSyncStatus))
        fl.Add(New DynamicACTField(Nothing, Globals.ComponentTypes.Sync, "CreateDate", "Create Date", AddressOf dfSyncRemoteInfo, True, , IField.DataTypes.actDateTime))
        fl.Add(New DynamicACTField(Nothing, Globals.ComponentTypes.Sync, "LastSuccessDate", "Last Success Date", AddressOf dfSyncRemoteInfo, True, , IField.DataTypes.actDateTime))
        fl.Add(New DynamicACTField(Nothing, Globals.ComponentTypes.Sync, "LastAttemptDate", "Last Attempt Date", AddressOf dfSyncRemoteInfo, True, , IField.DataTypes.actDateTime))
        fl.Add(New DynamicACTField(Nothing, Globals.ComponentTypes.Sync, "LastCompleteDate", "Last Complete Date", AddressOf dfSyncRemoteInfo, True, , IField.DataTypes.actDateTime))
        fl.Add(New DynamicACTField(Nothing, Globals.ComponentTypes.Sync, "RecvSuccessDate", "Receive Success Date", AddressOf dfSyncRemoteInfo, True, , IField.DataTypes.actDateTime))
        fl.Add(New DynamicACTField(Nothing, Globals.ComponentTypes.Sync, "RecvAttemptDate", "Receive Attempt Date", AddressOf dfSyncRemoteInfo, True, , IField.DataTypes.actDateTime))
        fl.Add(New DynamicACTField(Nothing, Globals.ComponentTypes.Sync, "SyncDur", "Last Sync Duration", AddressOf dfSyncRemoteInfo, , True, IField.DataTypes.actNumeric))

        Return fl
    End Function

    Private Shared Function dfRemoteName(ByVal Name As String, ByVal Obj As Object) As Object
        Return CType(Obj, SyncDB).DBName
    End Function

    Private Shared Function dfLastSuccessDate(ByVal Name As String, ByVal Obj As Object) As Object
        Return CType(Obj, SyncDB).LastSuccessSyncDate
    End Function

    ''' <summary>
    ''' Expiry is the last successful sync plus ExpireDays. The result is the whole days left,
    ''' negative once expired. Example: last success 10 days 2 hours ago with 30 expire days gives
    ''' 19.
    ''' </summary>
    Private Shared Function dfDaysLeftTillExpires(ByVal Name As String, ByVal Obj As Object) As Object
        Dim s As SyncDB = CType(Obj, SyncDB)
        Dim d As Date = s.LastSuccessSyncDate

        d = d.AddDays(s.ExpireDays)

        Return d.Subtract(Now).Days
    End Function

    ''' <summary>
    ''' DeActivated is shown as "Disabled", and any status other than the two tested is "Unknown".
    ''' </summary>
    Private Shared Function dfSyncStatus(ByVal Name As String, ByVal Obj As Object) As Object
        Dim s As SyncDB = CType(Obj, SyncDB)

        If s.SyncDBStatus = Act.Framework.Synchronization.Utils.SyncDBStatus.Active Then
            Return "Active"
        ElseIf s.SyncDBStatus = Act.Framework.Synchronization.Utils.SyncDBStatus.DeActivated Then
            Return "Disabled"
        Else
            Return "Unknown"
        End If

    End Function

    ''' <summary>
    ''' Holds the completed-sync counts by remote database name. Once a count is stored, later calls
    ''' return it without reading the log again.
    ''' </summary>
    Private Shared NumSyncsCache As New Collections.Hashtable

    ''' <summary>
    ''' Holds the last event log text and the time it was read. All databases share it, so a
    ''' non-empty log is fetched at most once every ten minutes.
    ''' </summary>
    Private Shared SyncEventLogSetTime As Date
    Private Shared SyncEventLog As String = ""

    ''' <summary>
    ''' Counts completed sync sessions with this remote database in the last 30 days by parsing the
    ''' text event log.
    ''' </summary>
    Private Shared Function dfNumSyncsCompleted(ByVal Name As String, ByVal Obj As Object) As Object
        Dim CommandSearch As String = "Server establishing synchronization with remote database: "
        Dim s As SyncDB = CType(Obj, SyncDB)
        Dim result As String = ""

        If NumSyncsCache.ContainsKey(s.DBName) Then
            Return NumSyncsCache.Item(s.DBName)
        Else

            ' Reloads the log when nothing is held or the copy is older than ten minutes. Runs of
            ' "========" are collapsed to "=" so the log splits on "=" into a header piece (" SYNC
            ' SESSION - " and a date) followed by a body piece.
            If SyncEventLog = "" OrElse SyncEventLogSetTime.AddMinutes(10) < Now Then
                result = Globals.ACTApp.SynchronizationManager.EventLog
                result = result.Replace("========", "=")
                SyncEventLog = result
                SyncEventLogSetTime = Now
            Else
                result = SyncEventLog
            End If

            Dim sArray As String() = result.Split("=")
            Dim c As Long = 0
            ' Index 0 is the text before the first separator and is skipped.
            For x As Integer = 1 To sArray.Length - 1
                Try
                    Dim sDate As String = sArray(x)
                    sDate = sDate.Replace(" SYNC SESSION - ", "")
                    Dim d As Date = Date.Parse(sDate)
                    ' A header whose date parses takes the next piece as its body. A failed parse
                    ' leaves x as it is, so the next piece is tried as a header, and any error
                    ' inside a pair is swallowed.
                    x += 1

                    sDate = sArray(x)
                    Dim sPosition As Integer = sDate.IndexOf(CommandSearch) + CommandSearch.Length
                    ' The name after the "establishing synchronization" text, up to the next CR,
                    ' must equal the database name ignoring case, and the body must report
                    ' completion. Only sessions dated within the last 30 days are counted.
                    If LCase(sDate.Substring(sPosition, sDate.IndexOf(Chr(13), sPosition) - sPosition)) = LCase(s.DBName) AndAlso sDate.IndexOf("Synchronization completion done. ") > -1 Then
                        If d.AddDays(30) > Now Then c += 1
                    End If
                Catch
                End Try
            Next

            NumSyncsCache.Add(s.DBName, c)
            Return c
        End If
    End Function

    ''' <summary>
    ''' SyncInfo holds the last direct-query result. SyncPreviewReport holds the stored-procedure
    ''' report text, or "NoSP" when that procedure is missing. _SyncRemoteInfoCache holds answers
    ''' parsed from the report, keyed by database name plus field name.
    ''' </summary>
    Private Shared SyncInfo As New Collections.Hashtable
    Private Shared SyncInfoSetTime As Date
    Private Shared SyncPreviewReport As String
    Private Shared SyncPreviewSetTime As Date
    Private Shared _SyncRemoteInfoCache As New Collections.Hashtable

    ''' <summary>
    ''' Returns one sync date or duration for a remote database. Cached report answers are returned
    ''' first.
    ''' </summary>
    Private Shared Function dfSyncRemoteInfo(ByVal Name As String, ByVal Obj As Object) As Object
        Dim s As SyncDB = CType(Obj, SyncDB)
        Dim Key As String = s.DBName & Name
        If _SyncRemoteInfoCache.ContainsKey(Key) Then
            Return _SyncRemoteInfoCache.Item(Key)
        Else
            ' The report is fetched only while no report text and no query result are held. After
            ' one successful fetch, this method keeps using the same text.
            If String.IsNullOrEmpty(SyncPreviewReport) AndAlso SyncInfo.Count = 0 Then
                GetSyncPreviewReport()
            End If

            ' Without the stored procedure, every call queries the sync tables for this database,
            ' and these answers are not cached. Missing values give "".
            If SyncPreviewReport = "NoSP" Then
                Dim h As Collections.Hashtable = GetSyncInfo(s.DBName)
                If (Name = "CreateDate") AndAlso (h.Contains("CreateDate")) Then
                    Return h.Item("CreateDate")
                ElseIf (Name = "LastSuccessDate") AndAlso (h.Contains("LastSuccessDate")) Then
                    Return h.Item("LastSuccessDate")
                ElseIf (Name = "LastAttemptDate") AndAlso (h.Contains("LastAttemptDate")) Then
                    Return h.Item("LastAttemptDate")
                ElseIf (Name = "LastCompleteDate") AndAlso (h.Contains("LastCompleteDate")) Then
                    Return h.Item("LastCompleteDate")
                ElseIf (Name = "SyncDur") AndAlso ((h.Contains("LastAttemptDate")) AndAlso (h.Contains("LastCompleteDate"))) Then
                    Dim LCD As Date = CType(h.Item("LastCompleteDate"), Date)
                    'test whether laastcompletedate has a value
                    If LCD <> Nothing Then
                        Dim EllapsedTime As TimeSpan = LCD.Subtract(h.Item("LastAttemptDate"))
                        Return EllapsedTime.TotalMinutes
                    Else
                        Return 0
                    End If
                ElseIf (Name = "RecvSuccessDate") AndAlso (h.Contains("ReceiveSuccessDate")) Then
                    Return h.Item("ReceiveSuccessDate")
                ElseIf (Name = "RecvAttemptDate") AndAlso (h.Contains("ReceiveAttemptDate")) Then
                    Return h.Item("ReceiveAttemptDate")
                Else
                    Return ""
                End If
            Else
                ' Splits the report into blocks that each start at "SYNCDBID:" and scans each
                ' block for this database.
                Dim report As String = SyncPreviewReport
                Dim LastPosition As Integer = 0

                While LastPosition <> -1 AndAlso report.IndexOf("SYNCDBID:", LastPosition) <> -1
                    Dim nextPosition As Integer = LastPosition
                    LastPosition = report.IndexOf("SYNCDBID:", LastPosition + 1)
                    Dim str As String
                    If LastPosition = -1 Then
                        str = report.Substring(nextPosition)
                    Else
                        str = report.Substring(nextPosition, (LastPosition - nextPosition))
                    End If

                    ' Text before the first "SYNCDBID:" also forms a block, and this test skips
                    ' it.
                    If str.Substring(0, 8) = "SYNCDBID" Then
                        Dim FoundDBName As String = ""
                        Dim lines As String() = str.Split(Chr(13))
                        Dim int As Integer = 0
                        ' Lines are scanned until one contains "TABLEDOMAIN", with the counter
                        ' capped at 10000.
                        While lines(int).Contains("TABLEDOMAIN") = False AndAlso int <= 10000
                            Dim line As String = lines(int)
                            If FoundDBName = "" OrElse FoundDBName = s.DBName Then
                                'continue in this DBID
                                If line.Contains("SYNCDBID") Then
                                    Dim SyncID As String = Trim(line.Substring(line.IndexOf(":") + 1, 5))
                                End If

                                ' The block's "  DATABASE:" line, with two leading spaces, decides
                                ' the block. Another name ends the scan of this block. The wanted
                                ' name turns on the field checks below for the rest of the block.
                                If line.Contains("  DATABASE:") Then
                                    Dim DBName As String = Trim(line.Substring(line.IndexOf(":") + 1))
                                    If s.DBName <> DBName Then
                                        'Not the db we want... close loop
                                        Exit While
                                    Else
                                        FoundDBName = Trim(line.Substring(line.IndexOf(":") + 1))
                                    End If
                                End If

                                If FoundDBName <> "" Then
                                    If Name = "CreateDate" Then
                                        If lines(int).Contains("CREATE DATE") Then
                                            Dim CreateDateString As String = Trim(line.Substring(line.IndexOf(":") + 1))
                                            _SyncRemoteInfoCache.Add(Key, CreateDateString)
                                            Return CreateDateString
                                        End If
                                    ElseIf Name = "LastSuccessDate" Then
                                        If lines(int).Contains("LAST SUCCESS DATE") Then
                                            Dim sPosition As Integer = line.IndexOf("LAST SUCCESS DATE")
                                            ' Values sit at fixed offsets after the label. "LAST
                                            ' SUCCESS DATE" is 17 characters, so +19 skips it and
                                            ' two more characters, and the next 20 characters are
                                            ' trimmed. Each value found is cached under Key.
                                            Dim LastSuccessDateString As String = Trim(line.Substring(sPosition + 19, 20))
                                            _SyncRemoteInfoCache.Add(Key, LastSuccessDateString)
                                            Return LastSuccessDateString
                                        End If
                                    ElseIf Name = "LastAttemptDate" Then
                                        If lines(int).Contains("LAST ATTEMPT DATE") Then
                                            Dim sPosition As Integer = line.IndexOf("LAST ATTEMPT DATE")
                                            Dim LastAttemptDateString As String = Trim(line.Substring(sPosition + 19, 20))
                                            _SyncRemoteInfoCache.Add(Key, LastAttemptDateString)
                                            Return LastAttemptDateString
                                        End If
                                    ElseIf Name = "LastCompleteDate" Then
                                        If lines(int).Contains("LAST COMPLETE DATE") Then
                                            Dim sPosition As Integer = line.IndexOf("LAST COMPLETE DATE")
                                            Dim LastCompleteDateString As String = Trim(line.Substring(sPosition + 20, 20))
                                            _SyncRemoteInfoCache.Add(Key, LastCompleteDateString)
                                            Return LastCompleteDateString
                                        End If
                                    ElseIf Name = "SyncDur" Then
                                        If lines(int).Contains("SYNC DUR") Then
                                            Dim sPosition As Integer = line.IndexOf("SYNC DUR")
                                            ' The duration is the rest of the line from 20
                                            ' characters after the start of its label.
                                            Dim SyncDurString As String = Trim(line.Substring(sPosition + 20))
                                            _SyncRemoteInfoCache.Add(Key, SyncDurString)
                                            Return SyncDurString
                                        End If
                                    ElseIf Name = "RecvSuccessDate" Then
                                        If lines(int).Contains("RECV SUCCESS DATE") Then
                                            Dim RecvSuccessDateString As String
                                            Try
                                                Dim sPosition As Integer = line.IndexOf("RECV SUCCESS DATE")
                                                RecvSuccessDateString = Trim(line.Substring(sPosition + 19, 20))
                                                _SyncRemoteInfoCache.Add(Key, RecvSuccessDateString)
                                            Catch
                                            End Try
                                            Return RecvSuccessDateString
                                        End If
                                    ElseIf Name = "RecvAttemptDate" Then
                                        If lines(int).Contains("RECV ATTEMPT DATE") Then
                                            Dim RecvAttemptDateString As String
                                            Try
                                                Dim sPosition As Integer = line.IndexOf("RECV ATTEMPT DATE")
                                                RecvAttemptDateString = Trim(line.Substring(sPosition + 19, 20))
                                                _SyncRemoteInfoCache.Add(Key, RecvAttemptDateString)
                                            Catch
                                            End Try
                                            Return RecvAttemptDateString
                                        End If
                                    End If
                                End If
                            End If
                            int = int + 1
                        End While

                    End If
                End While

                ' When no block gives the value, "" is cached so the report isn't scanned again
                ' for this database and field.
                _SyncRemoteInfoCache.Add(Key, "")
                Return ""
            End If
        End If

    End Function

    ''' <summary>
    ''' Runs the sync preview stored procedure when no report is held or the held one is older than
    ''' ten minutes. It joins the first column of every row with CRLF into SyncPreviewReport, and
    ''' the shared timestamp is set before the query runs.
    ''' </summary>
    Public Shared Function GetSyncPreviewReport() As String
        If SyncPreviewReport = "" OrElse SyncPreviewSetTime.AddMinutes(10) < Now Then
            Logging.WriteToLog("Refreshing Sync Report", Logging.DiagnosticLevel.InfoLog)
            SyncPreviewSetTime = Now

            Dim ds As DataSet = New DataSet()

            ' The Act connection string is split on ";" and rebuilt from the segments at fixed
            ' positions, so it depends on the order of its parts. The appended Connect Timeout
            ' adds one more segment.
            Dim ConnectionInfo As String() = (ACTDB.CommandLoader.ConnectionString & ";Connect Timeout=60").Split(";"c)

            Dim server = ConnectionInfo(1)
            Dim db = ConnectionInfo(2)
            Dim uid = ConnectionInfo(3)
            Dim password = ConnectionInfo(4)
            Dim appname = ConnectionInfo(6)
            Dim connectionstringID = ConnectionInfo(7)

            Dim cmd As SqlCommand = New SqlCommand("EXEC PRC_Util_SyncPreviewReport")
            cmd.Connection = New SqlConnection( _
                String.Format("{0};{1};{2};{3};{4};{5}", server, db, uid, password, appname, connectionstringID))

            cmd.CommandTimeout = 60

            Dim da As SqlDataAdapter = New SqlDataAdapter(cmd)

            ' Only the missing-procedure error is recognised. It sets "NoSP", which makes
            ' dfSyncRemoteInfo use GetSyncInfo. Other errors are swallowed here.
            Try
                da.Fill(ds)
            Catch ex As Exception
                If ex.Message = "Could not find stored procedure 'PRC_Util_SyncPreviewReport'." Then
                    SyncPreviewReport = "NoSP"
                    Return "NoSP"
                End If
            End Try

            ' Each row adds its first column followed by CRLF. The parsers split on CR, so every
            ' line after the first keeps a leading LF, which Trim removes from the extracted
            ' values.
            SyncPreviewReport = ""
            For Each dr As DataRow In ds.Tables(0).Rows
                SyncPreviewReport &= dr(0) & vbCrLf
            Next

            Dim LastPosition As Integer = 0
            While SyncPreviewReport.IndexOf("SYNCDBID:", LastPosition + 1) <> -1
                Dim nextPosition As Integer = LastPosition
                LastPosition = SyncPreviewReport.IndexOf("SYNCDBID:", LastPosition + 1)
                Dim str As String = SyncPreviewReport.Substring(nextPosition, LastPosition - nextPosition)

                If str.Substring(0, 8) = "SYNCDBID" Then
                    Dim FoundDBName As String = ""
                    Dim lines As String() = str.Split(Chr(13))
                    Dim int As Integer = 0
                    While lines(int).Contains("TABLEDOMAIN") = False AndAlso int <= 10000
                        Dim line As String = lines(int)

                        If line.Contains("SYNCDBID") Then
                            Dim SyncDBID As String = Trim(line.Substring(line.IndexOf(":") + 1, 5))
                        End If

                        If line.Contains("  DATABASE") Then
                            Dim DBName As String = Trim(line.Substring(line.IndexOf(":") + 1))
                        End If

                        If lines(int).Contains("CREATE DATE") Then
                            Dim LastSuccessDateString As String = Trim(line.Substring(line.IndexOf(":") + 1))
                        End If

                        If lines(int).Contains("LAST SUCCESS DATE") Then
                            Dim sPosition As Integer = line.IndexOf("LAST SUCCESS DATE")
                            Dim LastSuccessDateString As String = Trim(line.Substring(sPosition + 19, 20))
                        End If

                        If lines(int).Contains("LAST ATTEMPT DATE") Then
                            Dim sPosition As Integer = line.IndexOf("LAST ATTEMPT DATE")
                            Dim LastAttemptDateString As String = Trim(line.Substring(sPosition + 19, 20))
                        End If

                        If lines(int).Contains("LAST COMPLETE DATE") Then
                            Dim sPosition As Integer = line.IndexOf("LAST COMPLETE DATE")
                            Dim LastcompleteDateString As String = Trim(line.Substring(sPosition + 20, 20))
                        End If

                        If lines(int).Contains("SYNC DUR") Then
                            Dim sPosition As Integer = line.IndexOf("SYNC DUR")
                            Dim SynCDURString As String = Trim(line.Substring(sPosition + 10))
                        End If

                        If lines(int).Contains("RECV SUCCESS DATE") Then
                            Try
                                Dim sPosition As Integer = line.IndexOf("RECV SUCCESS DATE")
                                Dim RecvSuccessDateString As String = Trim(line.Substring(sPosition + 19, 20))
                            Catch
                            End Try
                        End If

                        If lines(int).Contains("RECV ATTEMPT DATE") Then
                            Dim RecvAttemptDateString As String
                            Try
                                Dim sPosition As Integer = line.IndexOf("RECV ATTEMPT DATE")
                                RecvAttemptDateString = Trim(line.Substring(sPosition + 19, 20))
                            Catch
                            End Try
                        End If

                        int = int + 1
                    End While
                End If
            End While
        End If

        Return SyncPreviewReport
    End Function


    ''' <summary>
    ''' Reads the sync map information for one subscriber database by name and returns a table of
    ''' its dates under fixed keys. The table also becomes the shared SyncInfo.
    ''' </summary>
    Private Shared Function GetSyncInfo(ByVal DBName As String) As Collections.Hashtable
        Dim ds As DataSet = New DataSet()

        Dim ConnectionInfo As String() = (ACTDB.CommandLoader.ConnectionString & ";Connect Timeout=60").Split(";"c)

        Dim server = ConnectionInfo(1)
        Dim db = ConnectionInfo(2)
        Dim uid = ConnectionInfo(3)
        Dim password = ConnectionInfo(4)
        Dim appname = ConnectionInfo(6)
        Dim connectionstringID = ConnectionInfo(7)

        Dim cmd As SqlCommand = New SqlCommand("SELECT SDB.SYNCDBID, SDB.CREATEDATE, DBMI.LAST_SUCCESSDATE, DBMI.LAST_ADDSYNCROWID, " & _
                                "DBMI.LAST_DELSYNCROWID, DBMI.LAST_UPDSENDDATE, DBMI.LAST_ATTEMPTDATE, DBMI.LAST_COMPLETEDATE, " & _
                                "DBMI.RECV_SUCCESSDATE, DBMI.RECV_ATTEMPTDATE, SDB.ISATTACHSYNC, SDB.ISSUPPFILESYNC, DBMI.SYNCDBMAPID, " & _
                                "CASE WHEN (DBMI.LAST_COMPLETEDATE IS NOT NULL AND DATEDIFF(MINUTE,ISNULL(DBMI.LAST_ATTEMPTDATE,N''),ISNULL(DBMI.LAST_COMPLETEDATE,N'')) >= 0) " & _
                                "THEN" & " CAST(DATEDIFF(MINUTE,ISNULL(DBMI.LAST_ATTEMPTDATE,N''),ISNULL(DBMI.LAST_COMPLETEDATE,N'')) AS NVARCHAR(30)) ELSE N'N/A' END " & _
                                "FROM dbo.CTL_SYNCDBMAPINFO DBMI " & _
                                "INNER JOIN dbo.CTL_SYNCDBMAP DBM ON DBM.SYNCDBMAPID = DBMI.SYNCDBMAPID " & _
                                "INNER JOIN dbo.VWX_SYNCDB SDB ON SDB.SYNCDBID = DBM.SUBDBID " & _
                                "INNER JOIN dbo.VWX_SYNCDB PDB ON DBM.PUBDBID = PDB.SYNCDBID " & _
                                "WHERE sdb.DATABASENAME  = @DBName;")
        ' A Nothing name is sent as DBNull, which matches no row in the WHERE clause and so gives
        ' an empty table.
        cmd.Parameters.AddWithValue("@DBName", If(DBName, CObj(DBNull.Value)))
        cmd.Connection = New SqlConnection( _
            String.Format("{0};{1};{2};{3};{4};{5}", server, db, uid, password, appname, connectionstringID))
        cmd.CommandTimeout = 60
        Dim da As SqlDataAdapter = New SqlDataAdapter(cmd)
        da.Fill(ds)
        Dim h As New Collections.Hashtable
        ' Values are filled only when exactly one row matches. No row or several rows leave the
        ' table empty, and dfSyncRemoteInfo then returns "".
        If ds.Tables(0).Rows.Count = 1 Then
            Dim dr As DataRow = ds.Tables(0).Rows.Item(0)
            h.Add("CreateDate", GetDRValueDate(dr, "CREATEDATE"))
            h.Add("LastSuccessDate", GetDRValueDate(dr, "LAST_SUCCESSDATE"))
            h.Add("LastAttemptDate", GetDRValueDate(dr, "LAST_ATTEMPTDATE"))
            h.Add("LastCompleteDate", GetDRValueDate(dr, "LAST_COMPLETEDATE"))
            h.Add("ReceiveSuccessDate", GetDRValueDate(dr, "RECV_SUCCESSDATE"))
            h.Add("ReceiveAttemptDate", GetDRValueDate(dr, "RECV_ATTEMPTDATE"))
        End If
        ' Storing the result makes SyncInfo non-empty, which stops dfSyncRemoteInfo from fetching
        ' the report again.
        SyncInfo = h
        Return h

    End Function

    ''' <summary>
    ''' DBNull and unparsable text both give the Date default value, which callers test with =
    ''' Nothing. Date values pass through as they are.
    ''' </summary>
    Private Shared Function GetDRValueDate(ByVal dr As DataRow, ByVal Column As String) As Date
        Dim value As Object = dr.Item(Column)
        If IsDBNull(value) Then
            Return Nothing
        Else
            If value.GetType Is GetType(Date) Then
                Return value
            Else
                Dim d As Date
                Date.TryParse(CType(value, String), d)
                Return d
            End If
        End If
    End Function


    ''' <summary>
    ''' Wraps every descriptor of a custom sub-entity manager and labels each with the managed
    ''' entity's display name. A Nothing manager gives an empty list.
    ''' </summary>
    Public Shared Function GetCustomSubEntityFields(ByVal SubEntityManager As Act.Framework.CustomEntities.CustomSubEntityManager(Of Act.Framework.CustomEntities.CustomSubEntity)) As ArrayList
        Dim fl As New ArrayList

        If Not (SubEntityManager Is Nothing) Then

            Dim fdl As Act.Framework.ComponentModel.DBFieldDescriptor() = CType(SubEntityManager, Act.Framework.CustomEntities.CustomEntityManager(Of Act.Framework.CustomEntities.CustomSubEntity)).GetCustomEntityFieldDescriptors
            For Each fd As Act.Framework.ComponentModel.DBFieldDescriptor In fdl
                Dim f As ACTField = New ACTField(fd, Globals.ComponentTypes.CustomSubEntity, CType(SubEntityManager, Act.Framework.CustomEntities.CustomEntityManager(Of Act.Framework.CustomEntities.CustomSubEntity)).ManagedEntity.DisplayName)
                fl.Add(f)
            Next
        End If

        Return fl

    End Function

    ''' <summary>
    ''' Builds the fields reachable through a relationship. Each field gets the Relationship as Tag,
    ''' which GetSubComponent reads to follow the link and which becomes part of its cache key.
    ''' </summary>
    Public Shared Function GetCustomSubEntityFields(ByVal Relationship As Relationship, ByVal Entity As ACTEntity) As ArrayList
        Dim fl As New ArrayList
        If Not (Entity Is Nothing) Then
            Dim FieldDescriptorList As List(Of TeldaFen.Field) = Entity.FieldDescriptors
            For Each f As TeldaFen.Field In FieldDescriptorList
                ' Only an exact ACTFieldDescriptor counts here. It wraps a custom-table descriptor
                ' and gives a custom sub-entity field.
                If f.FieldDescriptor.GetType Is GetType(ACTFieldDescriptor) Then
                    Dim fd As Act.Framework.ComponentModel.DBFieldDescriptor = CType(f.FieldDescriptor, ACTFieldDescriptor).FieldDescriptor
                    Dim ACTField As ACTField = New ACTField(fd, Globals.ComponentTypes.CustomSubEntity, Entity.DisplayName)
                    ACTField.Tag = Relationship
                    fl.Add(ACTField)
                ElseIf f.FieldDescriptor.GetType.IsSubclassOf(GetType(Act.Framework.ComponentModel.DBFieldDescriptor)) Then
                    Dim ACTField As ACTField = Nothing

                    Select Case Entity.EntityType
                        Case TeldaFen.MetaDataManager.EntityTypes.Activity
                            ACTField = New ACTField(f.FieldDescriptor, Globals.ComponentTypes.Activity, Entity.DisplayName)
                        Case TeldaFen.MetaDataManager.EntityTypes.Contact
                            ACTField = New ACTField(f.FieldDescriptor, Globals.ComponentTypes.Contact, Entity.DisplayName)
                        Case TeldaFen.MetaDataManager.EntityTypes.Company
                            ACTField = New ACTField(f.FieldDescriptor, Globals.ComponentTypes.Company, Entity.DisplayName)
                        Case TeldaFen.MetaDataManager.EntityTypes.Group
                            ACTField = New ACTField(f.FieldDescriptor, Globals.ComponentTypes.Group, Entity.DisplayName)
                        Case TeldaFen.MetaDataManager.EntityTypes.Opportunity
                            ACTField = New ACTField(f.FieldDescriptor, Globals.ComponentTypes.Opportunity, Entity.DisplayName)
                    End Select

                    If Not (ACTField Is Nothing) Then
                        ACTField.DisplayCategory = Relationship.ChildTableFieldName
                        ACTField.Tag = Relationship
                        fl.Add(ACTField)
                    End If
                End If
            Next
        End If
        Return fl
    End Function

    ''' <summary>
    ''' Turns the columns of a query's final SQL into OLEDBField entries, after select-star columns
    ''' have been expanded into named fields.
    ''' </summary>
    Public Shared Function GetAdvancedQueryColumns(ByVal BaseQuery As BaseQuery) As ArrayList
        Dim result As New ArrayList
        If Not (BaseQuery Is Nothing) Then
            Dim c As Integer = 0
            For Each f As QueryField In QueryTools.GetFieldsFromQuery(Globals.QueryEngine, QueryTools.ConvertSelectStarFieldsToNormalFields(Globals.QueryEngine, BaseQuery.FinalSQL))
                Try
                    Dim tableAlias As String = f.QueryTable.TableAlias
                    Dim oc As OLEDBField
                    If Not (f.Field Is Nothing) Then
                        ' Known fields use their display name and Act data type; only {0} appears
                        ' in the format, so the table alias is not part of the caption. Computed
                        ' columns use their alias and "nvarchar".
                        oc = New OLEDBField(f.FieldAlias, tableAlias, String.Format("{0}", f.Field.DisplayName, tableAlias), f.Field.ActDataType, f)
                        result.Add(oc)
                    Else
                        oc = New OLEDBField(f.FieldAlias, tableAlias, String.Format("{0}", f.FieldAlias, tableAlias), "nvarchar", f)
                        result.Add(oc)
                    End If
                Catch ex As Exception
                    ' The first column that fails stops the listing with a new exception whose
                    ' message includes the original one.
                    Throw New Exception("There was a problem getting a list of fields.  " & ex.Message)
                End Try
                c += 1
            Next
        End If
        Return result
    End Function

    ''' <summary>
    ''' Three opportunity margin fields, all declared as text because they return a percent string
    ''' or "".
    ''' </summary>
    Public Shared Function GetBraraLorMarginFields() As ArrayList
        Dim fl As New ArrayList
        fl.Add(New DynamicACTField(Nothing, Globals.ComponentTypes.Opportunity, "ProductMargin", "Product Margin", AddressOf dfProductMargin, , , IField.DataTypes.actText))
        fl.Add(New DynamicACTField(Nothing, Globals.ComponentTypes.Opportunity, "ServiceMargin", "Service Margin", AddressOf dfServiceMargin, , , IField.DataTypes.actText))
        fl.Add(New DynamicACTField(Nothing, Globals.ComponentTypes.Opportunity, "Total Margin", "Total Margin", AddressOf dfTotalMargin, , , IField.DataTypes.actText))
        Return fl
    End Function

    Private Shared Function dfProductMargin(ByVal Name As String, ByVal Obj As Object) As Object
        Dim o As Act.Framework.Opportunities.Opportunity = CType(Obj, Act.Framework.Opportunities.Opportunity)
        Dim totalPrice As Decimal
        Dim totalCost As Decimal
        For Each p As Act.Framework.Opportunities.OpportunityProduct In o.GetProducts(Nothing)
            If p.ItemNumber = "Product" Then
                totalPrice += p.Price
                totalCost += p.Cost
            End If
        Next
        ' Margin = (price − cost) / price × 100, rounded to 2 places with banker's rounding.
        ' Example: price 200, cost 150 gives "25%". With no matching items, or only items priced
        ' 0, the price is 0 and the margin is "". CStr uses the current culture's decimal
        ' separator.
        If totalPrice = 0 Then Return ""
        Return CStr(Math.Round(((totalPrice - totalCost) / totalPrice) * 100, 2)) & "%"

    End Function

    ''' <summary>
    ''' Uses the same formula as the product margin, over items whose ItemNumber is "Service".
    ''' </summary>
    Private Shared Function dfServiceMargin(ByVal Name As String, ByVal Obj As Object) As Object
        Dim o As Act.Framework.Opportunities.Opportunity = CType(Obj, Act.Framework.Opportunities.Opportunity)
        Dim totalPrice As Decimal
        Dim totalCost As Decimal

        For Each p As Act.Framework.Opportunities.OpportunityProduct In o.GetProducts(Nothing)
            If p.ItemNumber = "Service" Then
                totalPrice += p.Price
                totalCost += p.Cost
            End If
        Next
        If totalPrice = 0 Then Return ""
        Return CStr(Math.Round(((totalPrice - totalCost) / totalPrice) * 100, 2)) & "%"

    End Function

    ''' <summary>
    ''' Combines both item kinds. Example: products priced 200 with cost 150 and services priced 100
    ''' with cost 40 give (300 − 190) / 300 × 100 = 36.67, shown as "36.67%".
    ''' </summary>
    Private Shared Function dfTotalMargin(ByVal Name As String, ByVal Obj As Object) As Object
        Dim o As Act.Framework.Opportunities.Opportunity = CType(Obj, Act.Framework.Opportunities.Opportunity)
        Dim totalPrice As Decimal
        Dim totalCost As Decimal

        For Each p As Act.Framework.Opportunities.OpportunityProduct In o.GetProducts(Nothing)
            If p.ItemNumber = "Service" OrElse p.ItemNumber = "Product" Then
                totalPrice += p.Price
                totalCost += p.Cost
            End If
        Next
        If totalPrice = 0 Then Return ""
        Return CStr(Math.Round(((totalPrice - totalCost) / totalPrice) * 100, 2)) & "%"

    End Function

    ''' <summary>
    ''' Chooses which property GetField compares with.
    ''' </summary>
    Public Enum FieldNameType
        DisplayName
        Name
    End Enum

    ''' <summary>
    ''' Finds one field by caption or by name, ignoring case, in the list for the type. The list is
    ''' built anew on every call, so each lookup reads the descriptors again. The query variants of
    ''' company, contact and group share the plain lists. Other types get a warning and Nothing.
    ''' </summary>
    Public Shared Function GetField(ByVal ComponentType As Globals.ComponentTypes, ByVal NameType As FieldNameType, ByVal Name As String) As IField
        Dim fl As ArrayList = Nothing
        Select Case ComponentType
            Case Globals.ComponentTypes.Activity
                fl = GetActivityFields()
            Case Globals.ComponentTypes.CompanyQuery, Globals.ComponentTypes.Company
                fl = GetCompanyFields()
            Case Globals.ComponentTypes.ContactQuery, Globals.ComponentTypes.Contact
                fl = GetContactFields()
            Case Globals.ComponentTypes.GroupQuery, Globals.ComponentTypes.Group
                fl = GetGroupFields()
            Case Globals.ComponentTypes.History
                fl = GetHistoryFields()
            Case Globals.ComponentTypes.Note
                fl = GetNoteFields()
            Case Globals.ComponentTypes.Opportunity
                fl = GetOpportunityFields()
            Case Globals.ComponentTypes.Product
                fl = GetProductFields()
            Case Globals.ComponentTypes.User
                fl = GetUserFields()
            Case Globals.ComponentTypes.Sync
                fl = GetSyncFields()
        End Select

        If Not (fl Is Nothing) Then
            For Each f As IField In fl
                If NameType = FieldNameType.DisplayName AndAlso LCase(f.DisplayName) = LCase(Name) Then
                    Return f
                ElseIf NameType = FieldNameType.Name AndAlso LCase(f.Name.Replace("$", "").Replace("TBL_OPPORTUNITY.", "")) = LCase(Name) Then
                    Return f
                End If
            Next
        Else
            Logging.WriteToLog("Cannot find field: " & ComponentType.ToString & "." & Name, Logging.DiagnosticLevel.WarningLog)
            Return Nothing
        End If

        ' No field matched, so a warning is logged and Nothing is returned.
        Logging.WriteToLog("Cannot find field: " & ComponentType.ToString & "." & Name, Logging.DiagnosticLevel.WarningLog)
        Return Nothing
    End Function

End Class
