''' <summary>
''' Stores licensing and configuration data as history records on the contact of a dedicated
''' designer user in the Act framework. VerifyDesignerUser makes sure that user exists. The other
''' methods then reach its contact through the MetaDataManager and read or write histories told
''' apart by their Regarding text: License, DatabaseUniqueId, PurchasesMetadata and Metadata. The
''' database id is a GUID whose first and last characters are replaced by check digits worked out
''' from the current database name. It is cached in a shared field and used as the encryption key
''' for purchases metadata, so purchases metadata is neither saved nor read until CreateDatabaseId
''' has stored a valid id.
''' </summary>
Public Class DesignerUserController

    Private Property Manager As MetaDataManager

    ''' <summary>
    ''' Name-only key constant; none of the methods here read it.
    ''' </summary>
    Private Const Key As String = "KEY_PLACEHOLDER"

    ''' <summary>
    ''' Shared cache for the validated database id, so it is common to all instances. It stays set
    ''' until ResetCachedDatabaseId clears it, even if another database is opened.
    ''' </summary>
    Private Shared DatabaseId As String

    Private Const BLANKRTF As String = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\fnil\fcharset0 Tahoma;}}\viewkind4\uc1\pard\f0\fs17\par}"
    ''' <summary>
    ''' RTF wrapper put in front of stored metadata in a history's Details. Readers remove it again
    ''' with Replace before decrypting, so the text must match exactly on both sides.
    ''' </summary>
    Private Const BLANKRTF1 As String = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\fnil\fcharset0 Microsoft Sans Serif;}}\viewkind4\uc1\pard\f0\fs17 [hidden data - do not open this record]\par}"

    ''' <summary>
    ''' True means the cached purchases metadata must be read again from the database. It starts
    ''' True and is set True again by SavePurchasesMetadata.
    ''' </summary>
    Private Shared PurchaseMetadataRefreshed As Boolean = True
    Private Shared CachedPurchaseMetadata As String = ""

    Public Sub New(ByVal MetadataManager As MetaDataManager)
        Me.Manager = MetadataManager
    End Sub

    Private ReadOnly Property ActFwk As Act.Framework.ActFramework
        Get
            Return Manager.ActFwk
        End Get
    End Property

    ''' <summary>
    ''' Clears the shared cache so the next GetDatabaseId call scans the designer contact's
    ''' histories again.
    ''' </summary>
    Public Shared Sub ResetCachedDatabaseId()
        DatabaseId = ""
    End Sub

    Public Function VerifyDesignerUser() As Boolean
        Dim verified As Boolean = False
        Try
            Log.WriteToLog("Verifying Designer User", Log.DiagnosticLevel.InfoLog)
            ' The designer user is matched on logon name or display name by GetUser.
            If GetUser("designer x do not delete") Is Nothing Then

                ' A subscriber database skips creation, and the GoTo leaves verified at False.
                If ActFwk.SynchronizationManager.IsSubscriberDB Then GoTo Done

                Log.WriteToLog("Designer User does not exist.", Log.DiagnosticLevel.InfoLog)
                'If the user only has browse access or restricted access to contacts, don't do any of this
                'because we won't have permission to create anything.  Instead just return not verified.
                'When verified returns false, we present a license error.
                If ActFwk.CurrentUser.Role.RoleID.ToString = "dcd9ff3a-117b-4585-932d-03cd56ef10de" OrElse ActFwk.CurrentUser.Role.RoleID.ToString = "bb4bfa48-a9dd-423b-8e8c-21675e7f5d53" Then
                    'Create the contact for the designer user.
                    Dim contact As Act.Framework.Contacts.Contact
                    contact = ActFwk.Contacts.CreateContact()
                    Manager.ATM(MetaDataManager.EntityTypes.Contact).FieldDescriptor("Contact").SetValue(contact, "Designer - Do Not Delete")
                    ' The contact is saved before CreateUser so that the new user is linked to a
                    ' stored record.
                    CType(contact, Act.Framework.MutableEntities.MutableEntity).Update()
                    'Create the designer user.
                    ActFwk.Users.CreateUser("designer x do not delete", "", ActFwk.Roles.Role_Browse, contact, Act.Framework.Users.Status.Enabled, False, False)
                    verified = True
                Else
                    verified = False
                End If
Done:
            Else
                verified = True
            End If

        Catch ex As Exception
            verified = False
        End Try

        Return verified

    End Function

    ''' <summary>
    ''' Linear scan over all users that returns the first match, or Nothing when none matches.
    ''' </summary>
    Private Function GetUser(ByVal name As String) As Act.Framework.Users.User
        For Each User As Act.Framework.Users.User In ActFwk.Users.Users
            If User.UserLogOn = name OrElse User.DisplayName = name Then
                Return User
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Adds a License history holding the encrypted serial number, but only if the designer contact
    ''' has no history with that Regarding yet. Repeated calls therefore add at most one such
    ''' record.
    ''' </summary>
    Public Sub VerifyDesignerUserHasSerialNumber()
        If Manager.DesignerUser IsNot Nothing Then
            Dim HasSerialNumber As Boolean = False
            Dim contact As Act.Framework.Contacts.Contact = Manager.DesignerContact
            If contact IsNot Nothing Then
                Dim hList As Act.Framework.Histories.HistoryList = ActFwk.Histories.GetHistories(Nothing, contact)
                If hList.Count > 0 Then
                    For Each h As Act.Framework.Histories.History In hList
                        If h.Regarding = "License" Then
                            HasSerialNumber = True
                        End If
                    Next
                End If

                If Not HasSerialNumber Then
                    Dim hist As Act.Framework.Histories.History = ActFwk.Histories.CreateHistory(Manager.DesignerContact, Nothing, ActFwk.Histories.GetHistoryType("Data Moved"), False, Now(), Now(), "License", Encryption.Encrypt(Manager.SerialNumber, "ENCRYPTION_KEY_PLACEHOLDER"))
                    hist.Update()
                End If
            End If
        End If
    End Sub

    Public Sub CreateDatabaseId()
        'If we are at Browse or Restricted level, we can't write to the database
        If Manager.DesignerUser IsNot Nothing Then
            If Not ActFwk.SynchronizationManager.IsSubscriberDB Then
                Dim HasSerialNumber As Boolean = False
                Dim contact As Act.Framework.Contacts.Contact = Manager.DesignerContact
                If contact IsNot Nothing Then
                    ' Writes a new id only when GetDatabaseId finds no valid one. The shared cache
                    ' is left empty here, so the next GetDatabaseId call reads the new record back
                    ' from the database.
                    If String.IsNullOrEmpty(GetDatabaseId) Then
                        Dim hist As Act.Framework.Histories.History = ActFwk.Histories.CreateHistory(Manager.DesignerContact, Nothing, ActFwk.Histories.GetHistoryType("Data Moved"), False, Now(), Now(), "DatabaseUniqueId", GenerateNewDatabaseId())
                        hist.Update()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' A cached value is returned without touching the database. Otherwise every DatabaseUniqueId
    ''' history is checked, and because the loop never exits early, the last one that passes
    ''' validation in list order is cached. A Details string shorter than two characters makes
    ''' ValidateDatabaseId throw on Substring.
    ''' </summary>
    Public Function GetDatabaseId() As String
        If String.IsNullOrEmpty(DatabaseId) Then
            If Manager.DesignerUser IsNot Nothing Then
                Dim contact As Act.Framework.Contacts.Contact = Manager.DesignerContact
                If contact IsNot Nothing Then
                    Dim hList As Act.Framework.Histories.HistoryList = ActFwk.Histories.GetHistories(Nothing, contact)
                    If hList.Count > 0 Then
                        For Each h As Act.Framework.Histories.History In hList
                            If h.Regarding = "DatabaseUniqueId" Then
                                'We need to validate the database id against the databasename.  If it is not correct, that means the 
                                'name has changed and we need to rebuild our data structure
                                If ValidateDatabaseId(h.Details) Then
                                    DatabaseId = h.Details
                                End If
                            End If
                        Next
                    End If
                End If
            End If
        End If

        Return DatabaseId

    End Function
    'Database naming Convention for our encryption
    'fUniqueKeyf
    'f = historyId.databasename mod 10 and append this to the front
    'Then on either side of the historyId, add the number of letters in the database original name mod 10

    Private Function GenerateNewDatabaseId() As String
        ' A GUID string is 36 characters long. The outer characters are dropped and replaced by
        ' two digits, so the result is also 36 characters.
        Dim NewId As String = Guid.NewGuid.ToString
        Dim DatabaseName As String = Manager.ActFwk.CurrentDatabase

        Dim DatabaseNumRemainder As Long = 0
        Dim DatabaseLetterRemainder As Long = 0
        ' The first sum adds the character codes. The second adds each code minus one, which
        ' equals the first sum minus the name length.
        For Each oneletter In DatabaseName
            DatabaseNumRemainder += Asc(oneletter)
            DatabaseLetterRemainder += Asc(oneletter) - 1
        Next

        ' Example with database name "AB": codes 65+66=131 give 1 as the last digit; 64+65=129
        ' give 9 as the first, so the id is "9" + 34 middle GUID characters + "1". An empty name
        ' gives 0 at both ends.
        NewId = (DatabaseLetterRemainder Mod 10) & NewId.Substring(1, NewId.Length - 2) & (DatabaseNumRemainder Mod 10)
        Return NewId
    End Function
    'Database naming Convention for our encryption
    'fUniqueKeyf
    'f = historyId.databasename mod 10 and append this to the front
    'Then on either side of the historyId, add the number of letters in the database original name mod 10
    Public Function ValidateDatabaseId() As Boolean
        ' Checks the cached or stored id with the same digit rule as GenerateNewDatabaseId. If
        ' GetDatabaseId returns an empty string, Substring throws.
        Dim newId As String = GetDatabaseId()
        Dim DatabaseName As String = Manager.ActFwk.CurrentDatabase

        Dim DatabaseNumRemainder As Long = 0
        Dim DatabaseLetterRemainder As Long = 0
        For Each oneletter In DatabaseName
            DatabaseNumRemainder += Asc(oneletter)
            DatabaseLetterRemainder += Asc(oneletter) - 1
        Next

        newId = (DatabaseLetterRemainder Mod 10) & newId.Substring(1, newId.Length - 2) & (DatabaseNumRemainder Mod 10)

        If newId = GetDatabaseId() Then
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Rebuilds the two check digits from the current database name and compares them with the ends
    ''' of the given id. Any id that was made for a database with a different name sum fails, and so
    ''' does a renamed database.
    ''' </summary>
    Public Function ValidateDatabaseId(ByVal DatabaseId As String) As Boolean
        ' Subscriber databases accept any id without checking it.
        If Manager.ActFwk.SynchronizationManager.IsSubscriberDB Then
            Return True
        Else
            Dim newBDatabase As String = DatabaseId
            Dim DatabaseName As String = Manager.ActFwk.CurrentDatabase

            Dim DatabaseNumRemainder As Long = 0
            Dim DatabaseLetterRemainder As Long = 0
            For Each oneletter In DatabaseName
                DatabaseNumRemainder += Asc(oneletter)
                DatabaseLetterRemainder += Asc(oneletter) - 1
            Next

            newBDatabase = (DatabaseLetterRemainder Mod 10) & newBDatabase.Substring(1, newBDatabase.Length - 2) & (DatabaseNumRemainder Mod 10)

            If newBDatabase = DatabaseId Then
                Return True
            End If

            Return False
        End If
    End Function

    Public Sub SavePurchasesMetadata(ByVal Metadata As String)
        ' Nothing is saved without a valid database id, because that id is the encryption key.
        If String.IsNullOrEmpty(GetDatabaseId) Then Exit Sub
        If ActFwk.CurrentUser.Role = ActFwk.Roles.Role_Browse OrElse ActFwk.CurrentUser.Role = ActFwk.Roles.Role_Restricted Then Exit Sub
        Dim h As Act.Framework.Histories.History = GetDesignerUserHistoryRecord("PurchasesMetadata")
        'Delete the existing record if one exists
        If h IsNot Nothing Then
            Try
                ' The old record is deleted before the new one is written, so a failed create can
                ' leave no PurchasesMetadata record at all. Both failures are only logged.
                ActFwk.Histories.DeleteHistory(h)
            Catch ex As Exception
                Log.WriteToLog("Cannot delete old PurchasesMetadata", ex, Log.DiagnosticLevel.ErrorLog)
            End Try
        End If

        'Create the new record
        Dim Details As String = BLANKRTF1 & Encryption.Encrypt(Metadata, GetDatabaseId())
        Try
            Dim History As Act.Framework.Histories.History = ActFwk.Histories.CreateHistory(Manager.DesignerContact, Nothing, ActFwk.Histories.GetHistoryType("Data Moved"), False, Now(), Now(), "PurchasesMetadata", Details)
            History.Update()
        Catch ex As Exception
            Log.WriteToLog("Cannot create PurchasesMetadata history record.", ex, Log.DiagnosticLevel.ErrorLog)
        End Try
        ' Set even when creation failed, so the next read goes back to the database instead of
        ' returning stale cache.
        PurchaseMetadataRefreshed = True
    End Sub

    Public Function GetPurchaseMetadata() As String
        If String.IsNullOrEmpty(GetDatabaseId) Then
            Return ""
        End If

        ' The cache is used only after a successful read. When no record exists, "" is returned
        ' and the flag stays True, so each call tries again.
        If PurchaseMetadataRefreshed Then
            Dim h As Act.Framework.Histories.History = GetDesignerUserHistoryRecord("PurchasesMetadata")
            If h IsNot Nothing Then
                'Get the clear text metadata and cache it
                Dim encrMetadata As String = h.Details
                ' Removes the RTF prefix and decrypts with the database id, which is the same key
                ' SavePurchasesMetadata used.
                Dim cleartextMetadata As String = Encryption.Decrypt(encrMetadata.Replace(BLANKRTF1, ""), GetDatabaseId)
                CachedPurchaseMetadata = cleartextMetadata

                'Get rid of the rtf tags and return the clear text
                PurchaseMetadataRefreshed = False
                Return cleartextMetadata
            End If
        Else
            Return CachedPurchaseMetadata
        End If

        Return ""
    End Function

    Public Sub SaveDesignerMetadata(ByVal Metadata As String)

        Try
            Dim h As Act.Framework.Histories.History = GetDesignerUserHistoryRecord("Metadata")

            'Create the new record
            Dim hType As Act.Framework.Histories.HistoryType = Nothing
            ' Picks the history type with this fixed GUID; if several match, the last one wins. If
            ' none matches, nothing is written and no error is logged.
            For Each ht In Manager.ActFwk.Histories.GetHistoryTypes
                If ht.HistoryTypeGuid.ToString = "9fe1a1c4-b194-40d6-b2f3-f4d56f9356b1" Then
                    hType = ht
                End If
            Next
            If hType IsNot Nothing Then
                ' Unlike purchases metadata, this uses EncryptUnicode with a fixed key, so it does
                ' not depend on the database id.
                Dim History As Act.Framework.Histories.History = Manager.ActFwk.Histories.CreateHistory(Manager.DesignerContact, Nothing, hType, False, Now(), Now(), "Metadata", BLANKRTF1 & Encryption.EncryptUnicode(Metadata, "ENCRYPTION_KEY_PLACEHOLDER"))
                History.Update()
                'Delete the existing record, once the new one is written
                If h IsNot Nothing Then
                    ActFwk.Histories.DeleteHistory(h)
                End If
            End If

        Catch ex As Exception
            Log.WriteToLog("There was a problem saving your metadata to the designer user record.", ex, Log.DiagnosticLevel.ErrorLog)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the stored text with only the RTF prefix removed; it is not decrypted here.
    ''' </summary>
    Public Function GetDesignerMetadata() As String
        Dim h As Act.Framework.Histories.History = GetDesignerUserHistoryRecord("Metadata")
        If Not h Is Nothing Then
            Dim encrMetadata As String = h.Details
            encrMetadata = encrMetadata.Replace(BLANKRTF1, "")
            Return encrMetadata
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Sorts the designer contact's histories by CREATEDATE, newest first, and returns the first
    ''' one with the matching Regarding, so duplicates resolve to the latest. Returns Nothing when
    ''' there is no designer user or contact, or no match.
    ''' </summary>
    Private Function GetDesignerUserHistoryRecord(ByVal Regarding As String) As Act.Framework.Histories.History
        Dim createDateField As Act.Framework.ComponentModel.DBFieldDescriptor = CType(Manager.ATM(MetaDataManager.EntityTypes.History).FieldDescriptor("CREATEDATE").FieldDescriptor, Act.Framework.ComponentModel.DBFieldDescriptor)
        If Manager IsNot Nothing AndAlso Manager.DesignerUser IsNot Nothing Then
            Dim contact As Act.Framework.Contacts.Contact = Manager.DesignerContact
            If contact IsNot Nothing Then
                Dim sortOrder() As Act.Framework.Histories.HistorySortCriteria = New Act.Framework.Histories.HistorySortCriteria() {New Act.Framework.Histories.HistorySortCriteria(CType(createDateField, Act.Framework.Histories.HistoryFieldDescriptor), System.ComponentModel.ListSortDirection.Descending)}
                Dim hList As Act.Framework.Histories.HistoryList = ActFwk.Histories.GetHistories(sortOrder, contact)
                If hList.Count > 0 Then
                    For Each h As Act.Framework.Histories.History In hList
                        If h.Regarding = Regarding Then
                            Return h
                        End If
                    Next
                End If
            End If
        End If

        Return Nothing
    End Function
End Class
