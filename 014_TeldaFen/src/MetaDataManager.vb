' Holds the design-time model of custom tables, relationships, relationship calculations,
' main-entity field changes, layouts, templates and scripts, and moves it to and from XML. Save
' decides from the lock flags on tables and scripts whether to write plain XML or a single locked
' wrapper element with an encrypted payload. Both forms, and the copy handed to
' DesignerUserController, are built by LoadXmlWriter. LoadMetaData tries the designer-stored
' string first, then the metadata file, then several backup files, and the load paths lead to
' Deserialize, which fills the shared Relationships and Calculations lists and updates tables
' through CTM, ATM and ScriptManager. Personal grid and screen settings use a separate XML format
' that finds relationships and tables by name, so they only take effect for objects that the
' metadata has already loaded.
Imports System.Xml
Imports System.IO
Imports System.Text
Imports Act.Framework
Imports TeldaFen.Layout
Imports TeldaFen.Scripting
Imports Act.Framework.MutableEntities
Imports Act.Framework.Database



''' <summary>
''' The table managers, layout manager, script manager and calculation list are created lazily on
''' first access, and each receives this instance, so one MetaDataManager serves as the shared
''' context for all of them.
''' </summary>
Public Class MetaDataManager
    'This class handles the saving and loading of metadata during the development process.
    'IT IS NOT TO BE USED AT RUNTIME.  The goal is to produce runtime code

    Private _ActUI As Act.UI.ActApplication
    ''' <summary>
    ''' Holds a full path, not just a file name: the MetadataFile setter prefixes the workgroup
    ''' Layouts folder to whatever value it is given, and the getter returns Nothing until the
    ''' setter has run.
    ''' </summary>
    Private _MetadataFile As String
    ''' <summary>
    ''' Full path built by the MetadataBackupFile setter under the workgroup Reports folder. Save
    ''' copies the freshly written metadata file here, and LoadMetaData falls back to it when the
    ''' primary file is missing.
    ''' </summary>
    Private _MetadataBackupFile As String
    Private _ATM As ACTTableManager
    Private _CTM As CustomTableManager
    Private _LayoutManager As LayoutManager
    ''' <summary>
    ''' Created with the instance, so Relationships never returns Nothing. Deserialize and
    ''' AddRelationship append to it without clearing it first, and its order is the order used when
    ''' relationships and their grid settings are written out.
    ''' </summary>
    Private _Relationships As New List(Of Relationship)
    Private _Calculations As List(Of Calculation)
    Private _ScriptManager As ScriptManager
    Private _ActFwk As ActFramework
    ''' <summary>
    ''' Filled from the Version attribute of the MetadataManager element while deserializing, and
    ''' read by VerifyVersion; it stays Nothing until a load has reached that element.
    ''' </summary>
    Private _MetadataVersion As String
    Private _ContactLayoutLoaded As Boolean

    ''' <summary>
    ''' Set to True by Deserialize when the version check rejects the loaded data. Nothing in this
    ''' class resets it, so once set it stays set for the life of the instance.
    ''' </summary>
    Public DeserializedFailedVersionProblem As Boolean = False

    Public ReadOnly Property ActFwk() As ActFramework
        Get
            Return _ActFwk
        End Get
    End Property

    Public ReadOnly Property ActUI() As Act.UI.ActApplication
        Get
            Return _ActUI
        End Get
    End Property

    ''' <summary>
    ''' Only stores the framework and UI objects. Nothing is loaded here; callers set MetadataFile
    ''' and MetadataBackupFile or let LoadMetaData supply default names, then call LoadMetaData.
    ''' </summary>
    Public Sub New(ByVal ActFwk As ActFramework, ByVal ActUI As Act.UI.ActApplication)

        _ActFwk = ActFwk
        _ActUI = ActUI

    End Sub

    Public Property MetadataFile() As String
        Get
            Return _MetadataFile
        End Get
        Set(ByVal Value As String)
            ' Example: with a workgroup path of W and a Value of "Metadata.dna.xml", the stored
            ' path is W\Layouts\Metadata.dna.xml. Assigning a full path here would prefix it a
            ' second time.
            _MetadataFile = ActFwk.SupplementalFileManager.Workgroup.Path + "\Layouts\" + Value
        End Set
    End Property

    Public Property MetadataBackupFile() As String
        Get
            Return _MetadataBackupFile
        End Get
        Set(ByVal Value As String)
            ' Example: a Value of "Metadata.dna.xml.bak" becomes
            ' W\Reports\DoNotDelete-Metadata.dna.xml.bak.env, where W is the workgroup path.
            _MetadataBackupFile = ActFwk.SupplementalFileManager.Workgroup.Path + "\Reports\DoNotDelete-" + Value + ".env"
        End Set
    End Property



    ''' <summary>
    ''' Created on first use and then reused, so every caller works with the same ACTTableManager;
    ''' Deserialize and SetPermissionsFlags index it by EntityTypes value.
    ''' </summary>
    Public ReadOnly Property ATM() As ACTTableManager
        Get
            If _ATM Is Nothing Then
                _ATM = New ACTTableManager(Me)
            End If

            Return _ATM
        End Get
    End Property
    Public ReadOnly Property CTM() As CustomTableManager
        Get
            If _CTM Is Nothing Then
                _CTM = New CustomTableManager(Me)
            End If

            Return _CTM
        End Get
    End Property

    Public ReadOnly Property LayoutManager() As LayoutManager
        Get
            If _LayoutManager Is Nothing Then
                _LayoutManager = New LayoutManager(Me)
            End If

            Return _LayoutManager
        End Get
    End Property

    Public Property ContactLayoutLoaded() As Boolean
        Get
            Return _ContactLayoutLoaded
        End Get
        Set(ByVal value As Boolean)
            _ContactLayoutLoaded = value
        End Set
    End Property

    ''' <summary>
    ''' Deserialize casts the integer EntityType attribute of a MainEntity element straight to this
    ''' enum and indexes ATM with it, so these numbers are also the values stored in the metadata
    ''' XML.
    ''' </summary>
    Public Enum EntityTypes
        'Note, these numbers must match the numbers used for screen ids in the modTemplate values table.
        Activity = 0
        Company = 1
        Contact = 2
        CustomEntity = 3
        Group = 4
        History = 5
        Note = 6
        Opportunity = 7
    End Enum

    ''' <summary>
    ''' Each value is a distinct power of two, so permissions can be combined with Or and tested
    ''' with And. Full is a single bit of its own and not the union of the other values.
    ''' </summary>
    Public Enum EntityPermissions
        Full = 1
        ViewEntity = 2
        CreateTable = 4
        CreateField = 8
        CreateScreen = 16
        CreateRelationship = 32
        EditTable = 64
        EditField = 128
        EditScreen = 256
        EditRelationship = 512
        DeleteTable = 1024
        DeleteField = 2048
        DeleteScreen = 4096
        DeleteRelationship = 8192
        EditScript = 16384
    End Enum

    Public Enum UserPermissionsList
        ReplaceFieldValues = 1
    End Enum


    ''' <summary>
    ''' Bit set built by SetPermissionsFlags and tested by CanIUserPermission; it starts at zero,
    ''' which grants nothing until SetPermissionsFlags has run.
    ''' </summary>
    Public UserPermissions As UserPermissionsList


    ''' <summary>
    ''' Created lazily with the framework, the UI and this manager. The setter lets a caller replace
    ''' the instance, and Save and LoadXmlWriter then use the replacement.
    ''' </summary>
    Public Property ScriptManager() As ScriptManager
        Get
            If _ScriptManager Is Nothing Then
                _ScriptManager = New ScriptManager(ActFwk, ActUI, Me)
            End If

            Return _ScriptManager
        End Get
        Set(ByVal value As ScriptManager)
            _ScriptManager = value
        End Set
    End Property

    ''' <summary>
    ''' Values 0 to 17 are plain field kinds; values from 100 up are kinds that link to another
    ''' entity, leaving the 18 to 99 gap described below.
    ''' </summary>
    Public Enum FieldDataTypes
        YesNo = 0
        Character = 1
        InitalCaps = 2
        Lowercase = 3
        Uppercase = 4
        Memo = 5
        Url = 6
        Number = 7
        Currency = 8
        [Decimal] = 9
        [Date] = 10
        Time = 11
        DateTime = 12
        AnnualEvent = 13
        Picture = 14
        Calculated = 15
        Email = 16
        Phone = 17

        '18-99 reserved
        Activity = 100
        Opportunity = 101
        Lookup = 102
        Contact = 103
        Company = 104
        Group = 105
    End Enum

    Public ReadOnly Property MetadataVersion() As String
        Get
            Return _MetadataVersion
        End Get
    End Property

    Public Property SkipVersionVerification As Boolean = False

    Private Function VerifyVersion() As Boolean
        If SkipVersionVerification Then
            Return True
        End If

        Dim FileVersion As String = Me.MetadataVersion
        ' The running version is taken from the assembly that contains Globals, which is the same
        ' value LoadXmlWriter writes into the Version attribute.
        Dim CurrentVersion = Reflection.Assembly.GetAssembly(GetType(Globals)).GetName.Version

        Try
            Dim FileVersionObject As New Version(FileVersion)
            If FileVersionObject > CurrentVersion Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Created on first access; Deserialize adds every RelationshipCalculation element it reads to
    ''' this list without checking for duplicates.
    ''' </summary>
    Public ReadOnly Property Calculations() As List(Of Calculation)
        Get
            If _Calculations Is Nothing Then
                _Calculations = New List(Of Calculation)
            End If

            Return _Calculations
        End Get
    End Property

    Public Sub AddCalculation(ByVal c As Calculation)
        Calculations.Add(c)
    End Sub
    ''' <summary>
    ''' List.Remove uses equality and removes only the first match; a calculation that is not in the
    ''' list is ignored.
    ''' </summary>
    Public Sub DeleteCalculation(ByVal c As Calculation)
        Calculations.Remove(c)
    End Sub

    ''' <summary>
    ''' Linear, case-sensitive search by name; the first match is returned and Nothing when no
    ''' calculation has that name.
    ''' </summary>
    Public Function GetCalculation(ByVal Name As String) As Calculation
        For Each c As Calculation In Calculations
            If c.Name = Name Then
                Return c
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Tables are matched by reference with Is, not by name, so the CustomTable passed in must be
    ''' the same object that CTM holds. Calculations without a relationship are skipped, and an
    ''' unknown table gives an empty list rather than Nothing.
    ''' </summary>
    Public Function GetCalculations(ByVal CustomTable As CustomTable) As List(Of Calculation)

        Dim rList As New List(Of Calculation)
        For Each c As Calculation In Calculations
            If c IsNot Nothing AndAlso c.Relationship IsNot Nothing Then
                If c.Relationship.ParentTable Is CustomTable OrElse c.Relationship.ChildTable Is CustomTable Then
                    rList.Add(c)
                End If
            End If
        Next

        Return rList

    End Function

    ''' <summary>
    ''' Saves everything: all include flags are True and the lists are empty. In LoadXmlWriter an
    ''' empty list means all custom tables and all calculations are written, but no templates and no
    ''' layouts, because those loops only write the files they are given.
    ''' </summary>
    Public Sub Save(ByVal FileName As String, ByVal Description As String)
        Save(FileName, Description, True, True, True, New ArrayList, New ArrayList, New ArrayList, New ArrayList)
    End Sub

    ''' <summary>
    ''' The steps run in a fixed order: copy the current file to .bak, scan for locked tables or
    ''' scripts, store a copy through the designer record, write the file in plain or encrypted
    ''' form, and copy the result to MetadataBackupFile. Any failure from the lock scan onwards
    ''' shows a message box and copies the .bak back over the file, so the previous file is what
    ''' survives.
    ''' </summary>
    Public Sub Save(ByVal Filename As String, ByVal Description As String, ByVal IncludeCustomEntities As Boolean, ByVal IncludeMainEntities As Boolean, ByVal IncludeGlobalACTScripts As Boolean, ByVal CustomEntitiesToSave As System.Collections.ArrayList, ByVal TemplatesToSave As System.Collections.ArrayList, ByVal LayoutsToSave As System.Collections.ArrayList, ByVal ScriptsToSave As System.Collections.ArrayList)
        'Making a backup in case there is a dumb save without password
        Try
            ' FileInfo.Length throws when the file does not exist yet, and the empty Catch lets a
            ' first save carry on without a .bak. An empty file is not copied, so an existing .bak
            ' from an earlier save is kept rather than overwritten with nothing.
            Dim fi As New FileInfo(Filename)
            If (fi.Length > 0) Then
                IO.File.Copy(Filename, Filename & ".bak", True)
            End If
        Catch ex As Exception

        End Try

        Try

            'Loop through entities to determine if we will have an encrypted save
            Dim Encrypt As Boolean = False

            'Tables
            If IncludeCustomEntities Then
                ' With a non-empty list only the named tables are checked for a lock; with an
                ' empty list every table in CTM is checked, which matches how LoadXmlWriter treats
                ' an empty list.
                If CustomEntitiesToSave.Count > 0 Then
                    For Each TableName As String In CustomEntitiesToSave
                        Dim CustomTable As CustomTable = CTM.CustomTable(TableName)

                        If CustomTable.IsLocked Then
                            Encrypt = True
                        End If

                    Next

                Else
                    For Each CustomTable As CustomTable In CTM.CustomTables
                        If CustomTable.IsLocked Then
                            Encrypt = True
                        End If

                    Next
                End If
            End If

            'Scripts
            If Encrypt = False AndAlso IncludeGlobalACTScripts Then
                If ScriptsToSave.Count > 0 Then
                    For Each ScriptName As String In ScriptsToSave
                        For Each Script As Script In ScriptManager.Scripts
                            If Script.Name = ScriptName Then
                                If Script.IsLocked Then
                                    Encrypt = True
                                End If
                            End If
                        Next
                    Next
                Else
                    For Each Script As Script In ScriptManager.Scripts
                        If Script.IsLocked Then
                            Encrypt = True
                        End If
                    Next
                End If

            End If

            ' The designer-record copy is written before the file, and its failure is only logged,
            ' so a problem there never stops the file save or triggers the restore from .bak.
            Try
                SerializeToHistory(Description, IncludeCustomEntities, IncludeMainEntities, IncludeGlobalACTScripts, CustomEntitiesToSave, TemplatesToSave, LayoutsToSave, ScriptsToSave)
            Catch ex As Exception
                Log.WriteToLog("There was a problem saving the metadata to the Designer contact record.", ex, Log.DiagnosticLevel.ErrorLog)
            End Try

            ' The same XML content is produced either way; the choice only decides whether the
            ' file holds it as plain text or as an encrypted attribute inside a locked wrapper
            ' element.
            If Encrypt Then
                SerializeEncrypted(Filename, Description, IncludeCustomEntities, IncludeMainEntities, IncludeGlobalACTScripts, CustomEntitiesToSave, TemplatesToSave, LayoutsToSave, ScriptsToSave)
            Else
                Serialize(Filename, Description, IncludeCustomEntities, IncludeMainEntities, IncludeGlobalACTScripts, CustomEntitiesToSave, TemplatesToSave, LayoutsToSave, ScriptsToSave)
            End If

            IO.File.Copy(Filename, MetadataBackupFile, True)

        Catch ex As Exception
            'Notify the designer of a failure to save
            Log.WriteToLog("There was an error saving the changes that you made to the layouts folder.  Please make sure that your database is shared correctly and try again.", ex, Log.DiagnosticLevel.ErrorLog, 3, False)
            ' The message box is shown after logging, so the designer sees the failure at once;
            ' the restore below then runs.
            MsgBox("There was an error saving the changes that you made to the layouts folder.  Please make sure that your database is shared correctly and try again.", vbCritical Or vbOKOnly, "Problem Saving")

            'Restoring prerevioius state
            Try
                ' On a first save there is no .bak yet, and the failed copy is ignored, leaving
                ' whatever partial file was written.
                IO.File.Copy(Filename & ".bak", Filename, True)
            Catch
                'Do nothing
            End Try

        End Try

    End Sub


    ''' <summary>
    ''' Writes the XML straight to the target file as UTF-8. The Finally closes the writer even when
    ''' LoadXmlWriter throws, which releases the file so that Save can copy the .bak back over the
    ''' partial output.
    ''' </summary>
    Private Sub Serialize(ByVal Filename As String, ByVal Description As String, ByVal IncludeCustomEntities As Boolean, ByVal IncludeMainEntities As Boolean, ByVal IncludeGlobalACTScripts As Boolean, ByVal CustomEntitiesToSave As System.Collections.ArrayList, ByVal TemplatesToSave As System.Collections.ArrayList, ByVal LayoutsToSave As System.Collections.ArrayList, ByVal ScriptsToSave As System.Collections.ArrayList)

        Dim xw As New XmlTextWriter(Filename, System.Text.Encoding.UTF8)

        Try
            LoadXmlWriter(xw, Description, IncludeCustomEntities, IncludeMainEntities, IncludeGlobalACTScripts, CustomEntitiesToSave, TemplatesToSave, LayoutsToSave, ScriptsToSave)
        Finally
            xw.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Builds the full metadata XML in memory first, then writes a small wrapper file whose Data
    ''' attribute carries the encrypted text. Because the XML is written to a StringWriter, its
    ''' declaration names utf-16, but it still starts with "&lt;?xml", which LoadEncryptedFromString
    ''' checks after decrypting.
    ''' </summary>
    Private Sub SerializeEncrypted(ByVal Filename As String, ByVal Description As String, ByVal IncludeCustomEntities As Boolean, ByVal IncludeMainEntities As Boolean, ByVal IncludeGlobalACTScripts As Boolean, ByVal CustomEntitiesToSave As System.Collections.ArrayList, ByVal TemplatesToSave As System.Collections.ArrayList, ByVal LayoutsToSave As System.Collections.ArrayList, ByVal ScriptsToSave As System.Collections.ArrayList)

        'Set up the string writer
        Dim sb As New System.Text.StringBuilder
        Dim xw As New StringWriter(sb)
        Dim XmlWriter As New XmlTextWriter(xw)

        'Load up the string
        LoadXmlWriter(XmlWriter, Description, IncludeCustomEntities, IncludeMainEntities, IncludeGlobalACTScripts, CustomEntitiesToSave, TemplatesToSave, LayoutsToSave, ScriptsToSave)

        'Encrypt the string
        'Encrypt the file

        Dim FileXw As New XmlTextWriter(Filename, System.Text.Encoding.UTF8)
        ' XmlTextWriter defaults to no indentation, so the declaration and the TeldaFen start tag
        ' are written with nothing between them; Load recognises a locked file by exactly that
        ' text at the start of the file.
        FileXw.WriteStartDocument()
        FileXw.WriteStartElement("TeldaFen")
        FileXw.WriteAttributeString("Type", "Locked")
        FileXw.WriteAttributeString("Version", GetType(MetaDataManager).Assembly.GetName.Version.ToString)
        FileXw.WriteAttributeString("Creator", "")
        ' The encrypted text is HTML-encoded before the writer applies its own attribute escaping.
        ' On load, the XmlReader undoes the writer's escaping, and the value read is then passed
        ' to Decrypt.
        FileXw.WriteAttributeString("Data", System.Web.HttpUtility.HtmlEncode(Encryption.EncryptUnicode(sb.ToString, "ENCRYPTION_KEY_PLACEHOLDER")))
        FileXw.WriteEndElement()
        FileXw.WriteEndDocument()
        FileXw.Flush()
        FileXw.Close()
    End Sub

    ''' <summary>
    ''' Produces the same XML as a plain file save but keeps it as a string and passes it to
    ''' DesignerUserController.SaveDesignerMetadata. LoadMetaData later reads it back through
    ''' GetDesignerMetadata before looking at any file.
    ''' </summary>
    Private Sub SerializeToHistory(ByVal Description As String, ByVal IncludeCustomEntities As Boolean, ByVal IncludeMainEntities As Boolean, ByVal IncludeGlobalACTScripts As Boolean, ByVal CustomEntitiesToSave As System.Collections.ArrayList, ByVal TemplatesToSave As System.Collections.ArrayList, ByVal LayoutsToSave As System.Collections.ArrayList, ByVal ScriptsToSave As System.Collections.ArrayList)
        'Save to designer user contact history record
        Dim sb As New StringBuilder()
        Dim xw As New StringWriter(sb)
        Dim XmlWriter As New XmlTextWriter(xw)

        'Load up the string
        LoadXmlWriter(XmlWriter, Description, IncludeCustomEntities, IncludeMainEntities, IncludeGlobalACTScripts, CustomEntitiesToSave, TemplatesToSave, LayoutsToSave, ScriptsToSave)

        Dim saver As New DesignerUserController(Me)
        saver.SaveDesignerMetadata(sb.ToString)

    End Sub

    ''' <summary>
    ''' Writes one MetadataManager root in a fixed order: root attributes, relationships,
    ''' calculations, custom tables, main entities, templates, layouts and scripts. Deserialize
    ''' reads the result in a single forward pass, so an element's position decides which objects
    ''' already exist when it is read. The writer is closed at the end, which also closes the
    ''' underlying StringWriter; the StringBuilder behind it can still be read afterwards.
    ''' </summary>
    Private Sub LoadXmlWriter(ByRef xw As XmlTextWriter, ByVal Description As String, ByVal IncludeCustomEntities As Boolean, ByVal IncludeMainEntities As Boolean, ByVal IncludeGlobalACTScripts As Boolean, ByVal CustomEntitiesToSave As System.Collections.ArrayList, ByVal TemplatesToSave As System.Collections.ArrayList, ByVal LayoutsToSave As System.Collections.ArrayList, ByVal ScriptsToSave As System.Collections.ArrayList)

        ''Adding the xmlTexwriter for the Metadata manager
        xw.WriteStartDocument()
        xw.WriteStartElement("MetadataManager")
        xw.WriteAttributeString("Version", GetType(MetaDataManager).Assembly.GetName.Version.ToString)
        xw.WriteAttributeString("Description", Description)
        ' The Boolean globals are written as the strings True and False by implicit conversion,
        ' which is the form Boolean.TryParse in Deserialize accepts.
        xw.WriteAttributeString("ShowNavBarGroups", Globals.ShowNavBarGroups)
        xw.WriteAttributeString("AllowSolutionPlace", Globals.AllowSolutionPlace)
        ' The personal settings XML is HTML-encoded before being stored as an attribute, and
        ' Deserialize applies HtmlDecode to restore it. For example, a leading "<PersonalSettings"
        ' is stored as "&lt;PersonalSettings" before the writer's own escaping.
        xw.WriteAttributeString("DefaultPersonalSettings", System.Web.HttpUtility.HtmlEncode(Globals.DefaultPersonalSettings))

        'Tables
        If IncludeCustomEntities Then

            'Relationships
            For Each Relationship As Relationship In Relationships
                Relationship.Serialize(xw)
            Next

            For Each Calc As Calculation In Calculations
                ' An empty list writes every calculation. Otherwise a calculation is written only
                ' when its relationship's parent or child table name is in the list, either as
                ' given or upper-cased; ArrayList.Contains is case-sensitive, so a list holding
                ' "INVOICE" matches a table named "Invoice" only through the ToUpper form.
                ' Calculations without a relationship are dropped when a list is given.
                If CustomEntitiesToSave.Count = 0 OrElse (Calc.Relationship IsNot Nothing AndAlso (CustomEntitiesToSave.Contains(Calc.Relationship.ParentTableName) = True OrElse CustomEntitiesToSave.Contains(Calc.Relationship.ChildTableName) = True OrElse CustomEntitiesToSave.Contains(Calc.Relationship.ParentTableName.ToUpper) OrElse CustomEntitiesToSave.Contains(Calc.Relationship.ChildTableName.ToUpper))) Then
                    Calc.Serialize(xw)
                End If
            Next

            'New Custom Tables
            For Each CustomTable As CustomTable In CTM.CustomTables
                ' Tables are filtered by exact, case-sensitive name only, without the upper-case
                ' match used for calculations.
                If CustomEntitiesToSave.Count = 0 OrElse CustomEntitiesToSave.Contains(CustomTable.Name) = True Then
                    CustomTable.Serialize(xw)
                End If
            Next
        End If

        ' When included, all main entities are written; there is no per-entity selection list for
        ' them.
        If IncludeMainEntities Then
            'Main Entity Updates
            For Each OOBTable As ACTTable In ATM.ACTEntities
                OOBTable.Serialize(xw)
            Next

        End If

        'Templates
        For Each Filename As String In TemplatesToSave
            Dim TemplateBytes As Byte() = GetFileAsBytes(Filename)
            Dim TemplateString As String = Convert.ToBase64String(TemplateBytes)

            xw.WriteStartElement("Template")
            xw.WriteAttributeString("Filename", System.IO.Path.GetFileName(Filename))
            xw.WriteAttributeString("Template", TemplateString)
            xw.WriteEndElement()
        Next

        ' Unlike templates, missing layout files are skipped without an error. The text is read
        ' with StreamReader's encoding detection and then re-encoded as UTF-8 before Base64, so
        ' the stored bytes can differ from the bytes on disk.
        For Each Filename As String In LayoutsToSave
            If System.IO.File.Exists(Filename) Then
                Dim sr As New IO.StreamReader(Filename)
                Dim TextToConvert As String = sr.ReadToEnd()
                sr.Close()

                Dim LayoutType As String = "?"
                ' The extension match is case-sensitive, so a file ending in ".CLY", or any other
                ' extension, is written with the Type "?".
                Select Case System.IO.Path.GetExtension(Filename)
                    Case ".cly"
                        LayoutType = "Contact"
                    Case ".aly"
                        LayoutType = "Company"
                    Case ".gly"
                        LayoutType = "Group"
                    Case ".oly"
                        LayoutType = "Opportunity"
                End Select

                Dim Layout As String = Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(TextToConvert))

                xw.WriteStartElement("Layout")
                xw.WriteAttributeString("Type", LayoutType)
                xw.WriteAttributeString("Layout", Layout)
                xw.WriteAttributeString("Filename", System.IO.Path.GetFileName(Filename))
                xw.WriteEndElement()
            End If
        Next

        ' ScriptManager receives the selection list as it stands, including an empty one; how it
        ' treats an empty list is decided inside ScriptManager.Serialize.
        If IncludeGlobalACTScripts Then

            ScriptManager.Serialize(xw, ScriptsToSave)

        End If

        ' Closes the root element; the Close that follows also closes the StringWriter or file
        ' stream underneath.
        xw.WriteEndElement()
        xw.WriteEndDocument()
        xw.Flush()
        xw.Close()

    End Sub

    ''' <summary>
    ''' Reads a file in chunks into an ArrayList and returns the bytes. In Visual Basic,
    ''' baBuff(1024) has 1025 elements, so the loop continues only while each read fills the whole
    ''' buffer. Example: a 2,500-byte file gives reads of 1025, 1025 and 450, and the last chunk is
    ''' trimmed to 450 bytes. An empty file gives a read of 0, ReDim to an upper bound of -1 makes
    ''' an empty array, and an empty result is returned.
    ''' </summary>
    Private Function GetFileAsBytes(ByVal Filename As String) As Byte()
        Dim fi As FileInfo = New FileInfo(Filename)
        Dim fs As FileStream = fi.OpenRead()
        Dim baBuff(1024) As Byte
        Dim bytesRead As Integer = 0
        Dim al As New ArrayList()

        bytesRead = fs.Read(baBuff, 0, baBuff.Length)
        ' A short read is taken as the end of the file. When the size is an exact multiple of
        ' 1025, the final read returns 0 and an empty chunk is appended.
        Do Until bytesRead <> 1025
            al.AddRange(baBuff)
            Array.Clear(baBuff, 0, baBuff.Length)
            bytesRead = fs.Read(baBuff, 0, baBuff.Length)
        Loop
        ReDim Preserve baBuff(bytesRead - 1)
        al.AddRange(baBuff)
        fs.Close()
        Return CType(al.ToArray(GetType(Byte)), Byte())
    End Function

    ''' <summary>
    ''' Returns False only when an exception escapes this method. Load and LoadEncrypted catch and
    ''' log their own errors, and a missing file with no usable backup still returns True with
    ''' nothing loaded, so callers cannot tell from the result alone whether any data arrived.
    ''' </summary>
    Public Function LoadMetaData() As Boolean

        Try
            ' The check works on an unset path too, because Nothing compares equal to "" in Visual
            ' Basic. The default names pass through the setters, so they become full paths under
            ' Layouts and Reports.
            If MetadataFile = "" Then
                MetadataFile = "Metadata.dna.xml"
            End If
            If MetadataBackupFile = "" Then
                MetadataBackupFile = "Metadata.dna.xml.bak"
            End If

            'Load from DesignerUser Contact Record 'IF EXISTS ELSE Load below
            Dim saver As New DesignerUserController(Me)
            ' When the designer record holds data that LoadEncryptedFromString accepts, the method
            ' returns here and neither the file nor any backup is read.
            Dim metadataString As String = saver.GetDesignerMetadata

            If Not String.IsNullOrEmpty(metadataString) Then
                If LoadEncryptedFromString(metadataString) Then
                    Return True
                End If
            End If

            If IO.File.Exists(MetadataFile) Then

                'Check file size.  If it is very small, then copy a backup back over
                Try
                    Dim fi As New FileInfo(MetadataFile)

                    ' A file under 100 bytes is treated as damaged and replaced by the .bak copy
                    ' that Save leaves beside it, when one exists, before it is loaded.
                    If (fi.Length < 100) Then
                        If IO.File.Exists(MetadataFile & ".bak") Then
                            Log.WriteToLog("There was a problem with the metadata file.  Attempting to use a backup", Log.DiagnosticLevel.WarningLog)
                            IO.File.Copy(MetadataFile & ".bak", MetadataFile, True)
                        End If

                    End If

                Catch ex As Exception
                    Log.WriteToLog("There was a problem loading the metadata file, or restoring the backup.", ex, Log.DiagnosticLevel.ErrorLog)
                End Try
                Log.WriteToLog("Loading metadata: " & MetadataFile, Log.DiagnosticLevel.InfoLog)
                Load(MetadataFile)

            Else
                'If the metadata file does not exist, we need to do some work
                Log.WriteToLog("Cannot find XML File.  Looking for backup", Log.DiagnosticLevel.InfoLog)
                ' Fallbacks run in order: the Reports backup path, then that same path with ".dna"
                ' removed, then the newest file in the Layouts folder whose name contains
                ' "Metadata.dna" and ends in ".xml". Each successful copy becomes the primary file
                ' and is loaded from there.
                If IO.File.Exists(MetadataBackupFile) Then
                    IO.File.Copy(MetadataBackupFile, MetadataFile)
                    Load(MetadataFile)
                Else
                    ' Example: a backup path ending in DoNotDelete-Metadata.dna.xml.bak.env is
                    ' tried as DoNotDelete-Metadata.xml.bak.env.
                    If MetadataBackupFile IsNot Nothing AndAlso IO.File.Exists(MetadataBackupFile.Replace(".dna", "")) Then
                        IO.File.Copy(MetadataBackupFile.Replace(".dna", ""), MetadataFile)
                        Load(MetadataFile)
                    Else
                        'Look for other metadata files to copy from
                        Dim Folder As String = Path.GetDirectoryName(MetadataFile)
                        Dim Files As New Hashtable
                        For Each Filename As String In IO.Directory.GetFiles(Folder)
                            ' The name test is case-sensitive, and the primary file is not among
                            ' the results because it has just been found missing, so only other
                            ' copies whose names contain that text take part.
                            If Filename.Contains("Metadata.dna") Then
                                If Path.GetExtension(Filename) = ".xml" Then
                                    Files.Add(Filename, IO.File.GetLastWriteTime(Filename))
                                End If
                            End If
                        Next
                        'Here we can loop through our hash and determine which item has a creation date
                        'closest to today's date.  We will use the key as the filename and that will 
                        'be our candidate

                        If Files.Count > 0 Then

                            Dim CandidateFile As String = ""
                            Dim CandidateFileDate As DateTime = DateTime.MinValue

                            For Each Key As String In Files.Keys
                                ' Picks the file with the latest last-write time. The Hashtable
                                ' value is parsed back through its string form, so times that
                                ' differ by less than that form shows count as equal, and the
                                ' first file visited wins a tie; Hashtable enumeration order is
                                ' not defined.
                                If DateTime.Parse(Files(Key)) > CandidateFileDate Then
                                    CandidateFile = Key
                                    CandidateFileDate = Files(Key)
                                End If

                            Next

                            Dim Recovered As Boolean = False
                            If CandidateFile.Length > 0 Then
                                'Backing up to primary file.  If we do not do this, we will never fully 
                                'lock down a Runner.  We want to use all the faculties at our disposal
                                Try
                                    ' The copy goes to the fixed name Metadata.dna.xml in the same
                                    ' folder, which is the file Load then reads only when
                                    ' MetadataFile uses the default name.
                                    IO.File.Copy(CandidateFile, Folder & "\Metadata.dna.xml", True)

                                    'AND NOW THE PRIMARY FILE NAME SHOULD BE BACK IN ACTION!
                                    Load(MetadataFile)
                                    Recovered = True
                                Catch
                                    'Carry on.  We'll try to load and soon thereafter, our user will learn about a problem information
                                End Try
                            End If

                            ' The backups are deleted only once the copy and load succeeded.
                            If Recovered Then
                                For Each Filename As String In Files.Keys
                                    System.IO.File.Delete(Filename)
                                Next
                            End If

                        End If
                    End If
                End If


            End If

        Catch ex As Exception
            Log.WriteToLog("There was an error loading the metadata.", ex, Log.DiagnosticLevel.ErrorLog)
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Reads the whole file, sends locked files to LoadEncrypted, and otherwise renames both
    ''' capitalisations of one element name and deserializes the text. When a rename happens, the
    ''' changed text is written back to the same file with StreamWriter's default UTF-8 encoding, so
    ''' the file on disk is altered by loading. All errors are logged and swallowed.
    ''' </summary>
    Private Sub Load(ByVal Filename As String)
        'Called by metadata manager, loads from a file
        Try

            If IO.File.Exists(Filename) Then

                'Load file as string
                Dim sr As New StreamReader(Filename)
                Dim XMLString As String = sr.ReadToEnd()
                sr.Close()
                sr.Dispose()

                XMLString.Replace(ChrW(1), "")
                'Check if it's encrypted
                If XMLString.StartsWith("<?xml version=""1.0"" encoding=""utf-8""?><TeldaFen Type=""Locked""") Then
                    LoadEncrypted(Filename)
                Else
                    If XMLString.Contains("TopLine") Then
                        Log.WriteToLog("Removing TopLine instances from XML in MetaDataManager.Load", Log.DiagnosticLevel.InfoLog)
                        XMLString = XMLString.Replace("TopLine", "Norreren")
                        Dim sw As New StreamWriter(Filename)
                        sw.Write(XMLString)
                        sw.Close()
                        sw.Dispose()
                    End If
                    If XMLString.Contains("Topline") Then
                        Log.WriteToLog("Removing Topline instances from XML in MetaDataManager.Load", Log.DiagnosticLevel.InfoLog)
                        XMLString = XMLString.Replace("Topline", "Norreren")
                        Dim sw As New StreamWriter(Filename)
                        sw.Write(XMLString)
                        sw.Close()
                        sw.Dispose()
                    End If
                    Deserialize(XMLString)
                End If

            End If
        Catch ex As Exception
            Log.WriteToLog("There was an error loading the metadata.", ex, Log.DiagnosticLevel.ErrorLog)
        End Try

    End Sub

    ''' <summary>
    ''' Reads the file again and hands the whole text, wrapper included, to LoadEncryptedFromString;
    ''' that function's True or False result is not used here.
    ''' </summary>
    Private Sub LoadEncrypted(ByVal Filename As String)
        Try
            'Load in file
            Dim sr As New StreamReader(Filename)
            Dim XMLString As String = sr.ReadToEnd()
            sr.Close()

            LoadEncryptedFromString(XMLString)

        Catch ex As Exception
            Log.WriteToLog("There was an error loading the metadata.", ex, Log.DiagnosticLevel.ErrorLog)
        End Try

    End Sub

    ''' <summary>
    ''' Accepts two forms. Text starting with "&lt;?xml" is scanned for a TeldaFen, TopLine or
    ''' Topline element, and its Data attribute is decrypted; if several such elements occur, the
    ''' last one wins. Any other text is decrypted as a whole and must then start with "&lt;?xml",
    ''' or False is returned. Exceptions are logged and also give False.
    ''' </summary>
    Private Function LoadEncryptedFromString(ByVal XMLString As String) As Boolean
        Try
            Dim DecryptedXMLString As String = ""

            If XMLString.StartsWith("<?xml") Then
                Log.WriteToEventLog("Loading from XML")
                'We know it is XML

                'Load node message
                XMLString.Replace(ChrW(1), "")
                Dim rs As New XmlReaderSettings
                Dim r As XmlReader = XmlReader.Create(New System.IO.StringReader(XMLString), rs)
                Do
                    r.Read()
                    Select Case r.NodeType
                        Case XmlNodeType.Element
                            Select Case r.LocalName
                                Case "TeldaFen", "TopLine", "Topline"

                                    DecryptedXMLString = r.Item("Data")
                                    DecryptedXMLString = Encryption.Decrypt(DecryptedXMLString, "ENCRYPTION_KEY_PLACEHOLDER")
                                Case Else
                            End Select
                    End Select
                Loop Until (r.NodeType = XmlNodeType.None AndAlso r.LocalName = "")

            Else
                Log.WriteToEventLog("Loading directly")
                'Decrypt directly 
                DecryptedXMLString = Encryption.Decrypt(XMLString, "ENCRYPTION_KEY_PLACEHOLDER")
                If DecryptedXMLString.StartsWith("<?xml") = False Then
                    Return False
                End If
            End If

            ' The same renaming as in Load is applied, but only to the decrypted text in memory;
            ' the locked file or designer record is left as it is.
            If DecryptedXMLString.Contains("TopLine") Then
                Log.WriteToLog("Removing TopLine instances from XML in MetaDataManager LoadEncryptedFromString", Log.DiagnosticLevel.InfoLog)
                DecryptedXMLString = DecryptedXMLString.Replace("TopLine", "Norreren")
            End If

            If DecryptedXMLString.Contains("Topline") Then
                Log.WriteToLog("Removing Topline instances from XML in MetaDataManager LoadEncryptedFromString", Log.DiagnosticLevel.InfoLog)
                DecryptedXMLString = DecryptedXMLString.Replace("Topline", "Norreren")
            End If

            'Deserialize
            Deserialize(DecryptedXMLString)
            Return True

        Catch ex As Exception
            Log.WriteToLog("There was an error loading the metadata.", ex, Log.DiagnosticLevel.ErrorLog)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Makes one forward pass over the XML and acts on each element by name: root settings and the
    ''' version check, table updates, relationships, calculations, main-entity fields and scripts.
    ''' Elements with other names are passed over by the loop, and only tables and fields that
    ''' already exist are updated.
    ''' </summary>
    Private Sub Deserialize(ByVal XMLString As String)
        'Deserialize

        Dim rs As New XmlReaderSettings
        Dim r As XmlReader = XmlReader.Create(New System.IO.StringReader(XMLString), rs)

        'Read in Relationships
        Do
            r.Read()
            Select Case r.NodeType
                Case XmlNodeType.Element
                    Select Case r.LocalName
                        Case "MetadataManager"
                            Dim tempBool As Boolean

                            ' When an attribute is missing or is not True or False, TryParse fails
                            ' and the global keeps its current value.
                            If Boolean.TryParse(r.Item("ShowNavBarGroups"), tempBool) Then
                                Globals.ShowNavBarGroups = tempBool
                            End If

                            If Boolean.TryParse(r.Item("AllowSolutionPlace"), tempBool) Then
                                Globals.AllowSolutionPlace = tempBool
                            End If

                            _MetadataVersion = r.Item("Version")

                            Globals.DefaultPersonalSettings = System.Web.HttpUtility.HtmlDecode(r.Item("DefaultPersonalSettings"))


                            'See if we should load or cancel due to version problems
                            If ActUI IsNot Nothing Then
                                If VerifyVersion() = False Then
                                    DeserializedFailedVersionProblem = True
                                    Exit Do
                                End If
                            End If

                        Case "Table"
                            Dim TableName As String = r.Item("Name")

                            ' Only tables that CTM already knows are updated; a Table element for
                            ' an unknown name is ignored.
                            Dim CustomTable As CustomTable = CTM.CustomTable(TableName)
                            If CustomTable IsNot Nothing Then
                                CustomTable.Deserialize(r)
                            End If

                        Case "Relationship"
                            ' The relationship is built from the reader first and kept only when
                            ' its parent is a known custom table or one of the five built-in
                            ' entity names, and its child table resolves. Otherwise the object is
                            ' dropped and the rest of the document is still read.
                            Dim Relationship As New Relationship(Me, r)

                            If CTM.CustomTable(Relationship.ParentTableName) IsNot Nothing OrElse _
                            Relationship.ParentTableName = "Contact" OrElse _
                            Relationship.ParentTableName = "Company" OrElse _
                            Relationship.ParentTableName = "Group" OrElse _
                            Relationship.ParentTableName = "Activity" OrElse _
                            Relationship.ParentTableName = "Opportunity" Then
                                If Relationship.ChildTable IsNot Nothing Then
                                    Relationships.Add(Relationship)
                                End If
                            End If

                        Case "RelationshipCalculation"
                            Dim rc As New Calculation(Me)
                            rc.Deserialize(r)

                            ' Calculations are added without any check of their relationship or
                            ' name, so loading the same data twice gives duplicate entries.
                            Calculations.Add(rc)

                        Case "MainEntity"

                            Dim EntityName As String = r.Item("Name")
                            ' CInt throws on a missing or non-numeric EntityType; that exception
                            ' reaches the caller's handler, and the rest of the document is not
                            ' read.
                            Dim type As EntityTypes = CInt(r.Item("EntityType"))
                            ' The inner loop reads nodes until the closing MainEntity tag,
                            ' updating each named field that the entity descriptor knows and
                            ' skipping the rest. Nodes are matched by LocalName without checking
                            ' NodeType.
                            Do
                                r.Read()
                                Select Case r.LocalName
                                    Case "Field"
                                        Dim FieldName As String = r.Item("Name")
                                        If ATM(type) IsNot Nothing Then
                                            Dim Field As Field = ATM(type).FieldDescriptor(FieldName)
                                            If Field IsNot Nothing Then
                                                Field.Deserialize(r)
                                            End If
                                        End If
                                End Select

                            Loop Until r.NodeType = XmlNodeType.EndElement AndAlso r.Name = "MainEntity"

                        Case "Scripts"

                            ' The reader is handed over while positioned on the Scripts element,
                            ' and the outer loop resumes from wherever ScriptManager.Deserialize
                            ' leaves it.
                            ScriptManager.Deserialize(r)

                        Case Else

                    End Select
                Case Else

            End Select

        Loop Until r.NodeType = XmlNodeType.None AndAlso r.LocalName = ""
    End Sub

    Public ReadOnly Property Relationships() As List(Of Relationship)
        Get
            Return _Relationships
        End Get
    End Property

    ''' <summary>
    ''' Matches either the stored name or the clean name with a case-sensitive comparison, returning
    ''' the first match, or Nothing when no relationship matches. The personal settings loader uses
    ''' it to resolve names saved earlier.
    ''' </summary>
    Public Function GetRelationship(ByVal Name As String) As Relationship
        For Each Relationship As Relationship In Relationships
            If Relationship.RelationshipName = Name OrElse Relationship.RelationshipNameClean = Name Then
                Return Relationship
            End If
        Next

        Return Nothing
    End Function


    ''' <summary>
    ''' Resolves the parent through CTM or ATM depending on ParentTableType, makes sure a foreign
    ''' key field exists on the child (a Character field with a maximum length of 36, unless the key
    ''' is blank or "NOT USED"), and makes sure a display field exists on the parent (a Character
    ''' field with a maximum length of 200, created only for custom parents). Each failure is logged
    ''' and returns Nothing, and the new relationship is added to Relationships only when every step
    ''' succeeds.
    ''' </summary>
    Public Function CreateNewRelationship(ByVal RelationshipName As String, ByVal ParentTableType As EntityTypes, ByVal ParentTableName As String, ByVal ChildTableName As String, ByVal ForeignKey As String, ByVal DisplayNameField As String, ByVal ScreenName As String) As Relationship

        'Do the work
        Dim ChildTable As CustomTable = CTM.CustomTable(ChildTableName)
        Dim ParentTable As ACTEntity
        If ParentTableType = EntityTypes.CustomEntity Then
            ParentTable = CTM.CustomTable(ParentTableName)
        Else
            ParentTable = ATM(ParentTableType)
        End If

        'First need to see if a relationship field already exists
        Dim FK As Field = Nothing
        Try
            If Trim(ForeignKey) <> "" AndAlso ForeignKey <> "NOT USED" Then
                FK = ChildTable.GetField(ForeignKey)
                If FK Is Nothing Then
                    'Create the field
                    Dim descFK As FieldDescriptor = CTM.CustomTable(ChildTableName).AddField(ForeignKey, ForeignKey, ForeignKey, FieldDataType.Character, False)
                    CTM.SetMaxLength(descFK, 36, False)
                    ActFwk.Fields.Save(descFK)
                    FK = CTM.CustomTable(ChildTableName).AddFieldToList(descFK)
                End If
            End If

        Catch ex As Exception
            Log.WriteToLog("There was an error creating the foreign key field.  Relationship not created.", ex, Log.DiagnosticLevel.ErrorLog)
            Return Nothing
        End Try

        'We will assume that the bizlogic has already created the display name field if it was 
        'requested.  Consider this an exit condition if the display field cannot be found.
        Dim DF As Field = Nothing
        Try
            ' A blank display field name ends the method with Nothing before any screen or
            ' relationship work, but a foreign key field created above stays on the child table.
            If Trim(DisplayNameField) <> "" Then
                DF = ParentTable.FieldDescriptor(DisplayNameField)
                If DF Is Nothing Then
                    If ParentTableType = EntityTypes.CustomEntity Then
                        Dim descDF As FieldDescriptor = CTM.CustomTable(ParentTableName).AddField(DisplayNameField, DisplayNameField, DisplayNameField, FieldDataType.Character, False)
                        CTM.SetMaxLength(descDF, 200, False)
                        ActFwk.Fields.Save(descDF)
                        DF = CTM.CustomTable(ParentTableName).AddFieldToList(descDF)
                    Else
                        Log.WriteToLog("Cannot create a new field for a non-custom entity.  Relationship not created.", Log.DiagnosticLevel.ErrorLog)
                        Return Nothing
                    End If
                End If
            Else
                'Display name cannot be blank
                Log.WriteToLog("Display Name cannot be blank.  Relationship not created.", Log.DiagnosticLevel.ErrorLog)
                Return Nothing
            End If
        Catch ex As Exception
            Log.WriteToLog("There was an error creating the display field.  Relationship not created.", ex, Log.DiagnosticLevel.ErrorLog)
            Return Nothing
        End Try

        'If it's not a standard entity, then we need a foreign key
        If Not (ParentTableName <> "Contact" AndAlso _
                ParentTableName <> "Company" AndAlso _
                ParentTableName <> "Group" OrElse _
                FK IsNot Nothing) _
                OrElse FK IsNot Nothing AndAlso FK.FieldDescriptor IsNot Nothing Then

            'Deal with the screen name
            Try
                ' With no screen name given, the child table's first screen is used, or, when it
                ' has none, a new screen named after its display name is created and bound to it.
                If ScreenName = "" Then
                    If ChildTable.Screens.Count = 0 Then
                        Dim Screen As Screen = LayoutManager.AddScreen(ChildTable.DisplayName)
                        Screen.Table = ChildTable
                        ScreenName = Screen.Name
                    Else
                        ScreenName = ChildTable.Screens(0).Name
                    End If
                End If


                'Now we make our relationship
                Dim r As Relationship
                If FK IsNot Nothing Then
                    r = New Relationship(Me, RelationshipName, ParentTableName, ChildTableName, FK, DF, ScreenName)
                Else
                    r = New Relationship(Me, RelationshipName, ParentTableName, ChildTableName, DF, ScreenName)
                End If
                If r IsNot Nothing Then
                    AddRelationship(r)
                End If
                Return r
            Catch ex As Exception
                Log.WriteToLog("There was an error creating the relationship.", ex, Log.DiagnosticLevel.ErrorLog)
            End Try
        End If

        Return Nothing

    End Function

    Public Sub AddRelationship(ByVal r As Relationship)
        Relationships.Add(r)
    End Sub

    ''' <summary>
    ''' Clears the back-references held by the parent's display field and by the child field before
    ''' removing the relationship, so those fields no longer point at it. Removal uses List.Remove,
    ''' which ignores a relationship that is not in the list.
    ''' </summary>
    Public Sub DeleteRelationship(ByVal r As Relationship)

        If r.ParentTableDisplayField IsNot Nothing Then
            r.ParentTableDisplayField.Relationship = Nothing
        End If

        If r.ChildTableField IsNot Nothing Then
            r.ChildTableField.Relationship = Nothing
        End If

        Relationships.Remove(r)
    End Sub

    ''' <summary>
    ''' The name and display field are always replaced. The display field is looked up on the parent
    ''' table, and an empty ScreenName keeps the current screen.
    ''' </summary>
    Public Sub ModifyRelationship(ByVal Relationship As Relationship, ByVal Name As String, ByVal DisplayFieldName As String, ByVal ScreenName As String)
        Relationship.RelationshipName = Name
        Relationship.SetParentTableDisplayField(Relationship.ParentTable.GetField(DisplayFieldName))

        If ScreenName <> "" Then
            Relationship.ScreenName = ScreenName
        End If
    End Sub

    ''' <summary>
    ''' Only the list order changes; that order is used when LoadXmlWriter and
    ''' SavePersonalSettingsToString write relationships.
    ''' </summary>
    Public Sub MoveRelationshipToEnd(ByVal Relationship As Relationship)
        Relationships.Remove(Relationship)
        Relationships.Add(Relationship)
    End Sub

#Region "Designer User Permissions"
    ''' <summary>
    ''' The current personal settings are placed in Globals.DefaultPersonalSettings, and a full Save
    ''' then writes them into the root element's attribute. This needs MetadataFile to be set
    ''' already, because Save writes to that path.
    ''' </summary>
    Public Sub SavePersonalSettingsAsDefault()

        Globals.DefaultPersonalSettings = SavePersonalSettingsToString()

        'Perform a "Save" which will then have all of the contents for the DefaultPersonalSettings global variable
        Save(MetadataFile, "SaveDefaultPersonalSettings")

    End Sub

    Public Sub SavePersonalSettingsToFile()

        SavePersonalSettingsToFile(Globals.PersonalFile)

    End Sub

    ''' <summary>
    ''' Saving is skipped when the UI has a top-level control named DoNotSavePreferences; the search
    ''' does not look inside child controls. Write errors are logged and do not reach the caller.
    ''' </summary>
    Public Sub SavePersonalSettingsToFile(ByVal Filename As String)

        If ActUI Is Nothing OrElse ActUI.Controls.Find("DoNotSavePreferences", False).Length = 0 Then 'Wrapping with a test.  We don't want it to save if we are running in tests.
            Log.WriteToLog("Saving Personal Settings", Log.DiagnosticLevel.InfoLog)
            'Load up the string stream
            Dim myString As String = SavePersonalSettingsToString()

            Try
                Dim sw As New StreamWriter(Filename)
                sw.Write(myString)
                sw.Close()
            Catch ex As Exception
                Log.WriteToLog("Error Saving Personal Settings: " & ex.Message, Log.DiagnosticLevel.ErrorLog)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Builds the personal settings XML: a PersonalSettings root holding one GridData element,
    ''' which contains a Relationship element for each relationship and then a Table element for
    ''' each custom table. Grid filters are inserted with WriteRaw, so they must already be
    ''' well-formed GridFilter elements; the loader reads them back with ReadOuterXml. Items are
    ''' named by relationship, table and field alias, so loading matches them by name.
    ''' </summary>
    Public Function SavePersonalSettingsToString() As String

        'Load in the string
        Dim sb As New System.Text.StringBuilder
        Dim xw As New StringWriter(sb)
        Dim xmlw As New XmlTextWriter(xw)


        xmlw.WriteStartDocument()
        xmlw.WriteStartElement("PersonalSettings")
        xmlw.WriteAttributeString("ShowWelcomeScreen", Globals.ShowWelcomeScreen)

        'Save Grid Data 
        xmlw.WriteStartElement("GridData")

        'First the relationships
        For Each Relationship As Relationship In Relationships
            xmlw.WriteStartElement("Relationship")
            xmlw.WriteAttributeString("Name", Relationship.RelationshipName)

            'Get the grid filter
            If Relationship.GridFilter <> "" Then
                xmlw.WriteRaw(Relationship.GridFilter)
            End If

            For Each gc As GridColumn In Relationship.ChildGridColumns

                xmlw.WriteStartElement("ChildColumn")
                If gc.Field IsNot Nothing Then
                    If gc.Field.IsRelatedEntityField Then
                        ' For related-entity fields, the name of the relationship behind the field
                        ' is written so that the loader can resolve it with GetRelationship; the
                        ' loader reads this attribute back only for ChildColumn entries.
                        xmlw.WriteAttributeString("RelatedFieldRelationship", DirectCast(gc.Field.FieldDescriptor, RelatedEntityFieldDescriptor).Relationship.RelationshipName)
                    End If
                    xmlw.WriteAttributeString("Field", gc.Field.FieldAlias)
                End If
                ' A column without a field gets no Field attribute, and the loader skips entries
                ' whose Field is empty, so such columns do not come back.
                xmlw.WriteAttributeString("Width", gc.Width)
                xmlw.WriteAttributeString("SortType", gc.SortType)
                xmlw.WriteAttributeString("SummaryType", gc.SummaryType)
                xmlw.WriteEndElement()
            Next
            For Each gc As GridColumn In Relationship.ParentGridColumns

                xmlw.WriteStartElement("ParentColumn")
                If gc.Field IsNot Nothing Then
                    If gc.Field.IsRelatedEntityField Then
                        xmlw.WriteAttributeString("RelatedFieldRelationship", DirectCast(gc.Field.FieldDescriptor, RelatedEntityFieldDescriptor).Relationship.RelationshipName)
                    End If
                    xmlw.WriteAttributeString("Field", gc.Field.FieldAlias)
                End If
                xmlw.WriteAttributeString("Width", gc.Width)
                xmlw.WriteAttributeString("SortType", gc.SortType)
                xmlw.WriteAttributeString("SummaryType", gc.SummaryType)
                xmlw.WriteEndElement()
            Next


            For Each gc As GridColumn In Relationship.ChildGridGroups

                xmlw.WriteStartElement("ChildGroup")
                If gc.Field IsNot Nothing Then
                    If gc.Field.IsRelatedEntityField Then
                        xmlw.WriteAttributeString("RelatedFieldRelationship", DirectCast(gc.Field.FieldDescriptor, RelatedEntityFieldDescriptor).Relationship.RelationshipName)
                    End If
                    xmlw.WriteAttributeString("Field", gc.Field.FieldAlias)
                End If
                xmlw.WriteAttributeString("Width", gc.Width)
                xmlw.WriteAttributeString("SortType", gc.SortType)
                xmlw.WriteAttributeString("SummaryType", gc.SummaryType)
                xmlw.WriteEndElement()
            Next
            For Each gc As GridColumn In Relationship.ParentGridGroups

                xmlw.WriteStartElement("ParentGroup")
                If gc.Field IsNot Nothing Then
                    If gc.Field.IsRelatedEntityField Then
                        xmlw.WriteAttributeString("RelatedFieldRelationship", DirectCast(gc.Field.FieldDescriptor, RelatedEntityFieldDescriptor).Relationship.RelationshipName)
                    End If
                    xmlw.WriteAttributeString("Field", gc.Field.FieldAlias)
                End If
                xmlw.WriteAttributeString("Width", gc.Width)
                xmlw.WriteAttributeString("SortType", gc.SortType)
                xmlw.WriteAttributeString("SummaryType", gc.SummaryType)
                xmlw.WriteEndElement()
            Next
            xmlw.WriteEndElement()
        Next


        'Now Tables 
        For Each Table As CustomTable In CTM.CustomTables
            xmlw.WriteStartElement("Table")
            xmlw.WriteAttributeString("Name", Table.Name)
            ' Grid filter, columns and groups are written only when the table has grid columns;
            ' screen sizes are written whenever the table has screens.
            If Table.GridColumns IsNot Nothing AndAlso Table.GridColumns.Count > 0 Then
                'Get the grid filter
                If Table.GridFilter <> "" Then
                    xmlw.WriteRaw(Table.GridFilter)
                End If

                'Save Grid Columns
                For Each gc As GridColumn In Table.GridColumns
                    xmlw.WriteStartElement("GridColumn")
                    If gc.Field IsNot Nothing Then
                        xmlw.WriteAttributeString("Field", gc.Field.FieldAlias)
                    End If
                    xmlw.WriteAttributeString("Width", gc.Width)
                    xmlw.WriteAttributeString("SortType", gc.SortType)
                    xmlw.WriteAttributeString("SummaryType", gc.SummaryType)
                    xmlw.WriteEndElement()
                Next

                For Each gc As GridColumn In Table.GridGroups
                    xmlw.WriteStartElement("GridGroup")
                    If gc.Field IsNot Nothing Then
                        xmlw.WriteAttributeString("Field", gc.Field.FieldAlias)
                    End If
                    xmlw.WriteAttributeString("Width", gc.Width)
                    xmlw.WriteAttributeString("SortType", gc.SortType)
                    xmlw.WriteAttributeString("SummaryType", gc.SummaryType)

                    xmlw.WriteEndElement()
                Next
            End If

            'Screens 
            If Table.Screens.Count > 0 Then

                xmlw.WriteStartElement("Screens")
                For Each s As Screen In Table.Screens
                    xmlw.WriteStartElement("Screen")
                    xmlw.WriteAttributeString("Name", s.Name)
                    xmlw.WriteAttributeString("Width", s.ScreenWidth)
                    xmlw.WriteAttributeString("Height", s.ScreenHeight)
                    xmlw.WriteEndElement()
                Next
                xmlw.WriteEndElement()

            End If

            xmlw.WriteEndElement()
        Next

        xmlw.WriteEndElement()

        xmlw.WriteEndElement()
        xmlw.Flush()
        xmlw.Close()
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' A saved personal file takes precedence; otherwise the defaults that Deserialize placed in
    ''' Globals are used, so this should run after the metadata has loaded.
    ''' </summary>
    Public Sub LoadPersonalSettingsFromFile()
        Dim XmlString As String = ""
        If File.Exists(Globals.PersonalFile) Then
            Dim sr As New StreamReader(Globals.PersonalFile)
            XmlString = sr.ReadToEnd()
            sr.Close()
        Else
            XmlString = Globals.DefaultPersonalSettings
        End If
        LoadPersonalSettingsFromString(XmlString)
    End Sub

    ''' <summary>
    ''' Nothing or an empty string leaves all settings as they are. Relationships and tables are
    ''' found by name, and entries for ones that do not exist are skipped.
    ''' </summary>
    Public Sub LoadPersonalSettingsFromString(ByVal XMLString As String)

        If XMLString IsNot Nothing AndAlso XMLString.Length > 0 Then

            Dim rs As New XmlReaderSettings
            Dim r As XmlReader = XmlReader.Create(New System.IO.StringReader(XMLString), rs)
            Do
                r.Read()
                Select Case r.NodeType
                    Case XmlNodeType.Element
                        Select Case r.LocalName

                            Case "PersonalSettings"
                                ' TryParse writes straight into the global, and on failure the
                                ' global is set to True, so a missing or invalid attribute means
                                ' the welcome screen is shown.
                                If Not Boolean.TryParse(r.Item("ShowWelcomeScreen"), Globals.ShowWelcomeScreen) Then
                                    Globals.ShowWelcomeScreen = True
                                End If

                            Case "GridData"
                                Do
                                    r.Read()
                                    If r.NodeType = XmlNodeType.Element Then

                                        Select Case r.LocalName
                                            Case "Relationship"
                                                Dim RelationshipName As String = r.Item("Name")
                                                Dim Relationship As Relationship = GetRelationship(RelationshipName)

                                                If Relationship IsNot Nothing Then
                                                    ' A self-closing Relationship element keeps the
                                                    ' current settings. A Relationship element with
                                                    ' content clears all of them first, then rebuilds
                                                    ' them from its children.
                                                    If r.IsEmptyElement = False Then 'handles parent tag
                                                        Dim SubFoundRelationship As Boolean = False
                                                        'Clear whatever we had before with Relationship
                                                        Relationship.ClearAllPersonalSettings()
                                                        Do
                                                            ' ReadOuterXml in the GridFilter branch already
                                                            ' leaves the reader on the next node, so the flag
                                                            ' skips one Read to avoid passing over that node.
                                                            If SubFoundRelationship = False Then
                                                                r.Read()
                                                            End If
                                                            SubFoundRelationship = False

                                                            If r.NodeType = XmlNodeType.Element AndAlso r.LocalName = "ChildColumn" Then
                                                                'Build the Field
                                                                Dim gf As GridColumn = Nothing
                                                                If r.Item("Field") <> "" Then
                                                                    Dim sorttype As String = r.Item("SortType")
                                                                    ' An empty SortType becomes 0, which is stored in
                                                                    ' the String variable as "0". CInt on Width throws
                                                                    ' when Width is missing or not numeric, and nothing
                                                                    ' in this method catches that.
                                                                    If sorttype = "" Then sorttype = 0
                                                                    Dim strFieldRelRelationName As String = r.Item("RelatedFieldRelationship")
                                                                    Dim FieldRelRelation As Relationship
                                                                    ' Without a related relationship name the field is
                                                                    ' looked up directly on the child table; with one,
                                                                    ' the overload taking the relationship is used to
                                                                    ' resolve the related-entity field.
                                                                    If String.IsNullOrEmpty(strFieldRelRelationName) Then
                                                                        gf = New GridColumn(Relationship.ChildTable.GetField(r.Item("Field")), CInt(r.Item("Width")), sorttype, r.Item("SummaryType"))
                                                                    Else
                                                                        FieldRelRelation = GetRelationship(strFieldRelRelationName)
                                                                        gf = New GridColumn(Relationship.ChildTable.GetField(r.Item("Field"), FieldRelRelation, True), CInt(r.Item("Width")), sorttype, r.Item("SummaryType"))
                                                                    End If


                                                                End If
                                                                If gf IsNot Nothing Then
                                                                    Relationship.AddChildGridColumn(gf)
                                                                End If

                                                            ElseIf r.NodeType = XmlNodeType.Element AndAlso r.LocalName = "ParentColumn" Then
                                                                'Build the Field
                                                                Dim gf As GridColumn = Nothing
                                                                If r.Item("Field") <> "" Then
                                                                    Dim sorttype As String = r.Item("SortType")
                                                                    If sorttype = "" Then sorttype = 0
                                                                    gf = New GridColumn(Relationship.ParentTable.GetField(r.Item("Field")), CInt(r.Item("Width")), sorttype, r.Item("SummaryType"))
                                                                End If
                                                                If gf IsNot Nothing Then
                                                                    Relationship.AddParentGridColumn(gf)
                                                                End If
                                                            ElseIf r.NodeType = XmlNodeType.Element AndAlso r.LocalName = "ParentGroup" Then
                                                                'Build the Field
                                                                Dim gf As GridColumn = Nothing
                                                                If r.Item("Field") <> "" Then
                                                                    Dim sorttype As String = r.Item("SortType")
                                                                    If sorttype = "" Then sorttype = 0
                                                                    gf = New GridColumn(Relationship.ParentTable.GetField(r.Item("Field")), CInt(r.Item("Width")), sorttype, r.Item("SummaryType"))
                                                                End If
                                                                If gf IsNot Nothing Then
                                                                    Relationship.ParentGridGroups.Add(gf)
                                                                End If
                                                            ElseIf r.NodeType = XmlNodeType.Element AndAlso r.LocalName = "ChildGroup" Then
                                                                'Build the Field
                                                                Dim gf As GridColumn = Nothing
                                                                If r.Item("Field") <> "" Then
                                                                    Dim sorttype As String = r.Item("SortType")
                                                                    If sorttype = "" Then sorttype = 0
                                                                    gf = New GridColumn(Relationship.ChildTable.GetField(r.Item("Field")), CInt(r.Item("Width")), sorttype, r.Item("SummaryType"))
                                                                End If
                                                                If gf IsNot Nothing Then
                                                                    Relationship.ChildGridGroups.Add(gf)
                                                                End If
                                                            ElseIf r.NodeType = XmlNodeType.Element AndAlso r.LocalName = "GridFilter" Then
                                                                'Build the filters
                                                                Relationship.GridFilter = r.ReadOuterXml
                                                                SubFoundRelationship = True 'Because readouterxml reads past the end element tag for Child
                                                            End If

                                                        Loop Until r.NodeType = XmlNodeType.EndElement AndAlso r.LocalName = "Relationship"
                                                    End If
                                                End If


                                            Case "Table"
                                                Dim TableName As String = r.Item("Name")
                                                Dim Table As CustomTable = CTM.CustomTable(TableName)

                                                If Table IsNot Nothing Then
                                                    If r.IsEmptyElement = False Then 'handles parent tag
                                                        Dim SubFound As Boolean = False

                                                        Do
                                                            If SubFound = False Then
                                                                r.Read()
                                                            End If
                                                            SubFound = False

                                                            If r.NodeType = XmlNodeType.Element AndAlso r.LocalName = "GridColumn" Then
                                                                'Build the Field
                                                                Dim gf As GridColumn = Nothing
                                                                If r.Item("Field") <> "" Then
                                                                    Dim sorttype As String = r.Item("SortType")
                                                                    If sorttype = "" Then sorttype = 0
                                                                    gf = New GridColumn(Table.GetField(r.Item("Field")), CInt(r.Item("Width")), sorttype, r.Item("SummaryType"))
                                                                End If
                                                                If gf IsNot Nothing Then
                                                                    Table.GridColumns.Add(gf)
                                                                End If
                                                            ElseIf r.NodeType = XmlNodeType.Element AndAlso r.LocalName = "GridGroup" Then
                                                                'Build the Field
                                                                Dim gf As GridColumn = Nothing
                                                                If r.Item("Field") <> "" Then
                                                                    Dim sorttype As String = r.Item("SortType")
                                                                    If sorttype = "" Then sorttype = 0
                                                                    gf = New GridColumn(Table.GetField(r.Item("Field")), CInt(r.Item("Width")), sorttype, r.Item("SummaryType"))
                                                                End If
                                                                If gf IsNot Nothing Then
                                                                    Table.GridGroups.Add(gf)
                                                                End If

                                                            ElseIf r.NodeType = XmlNodeType.Element AndAlso r.LocalName = "GridFilter" Then
                                                                'Build the filters
                                                                Table.GridFilter = r.ReadOuterXml
                                                                SubFound = True 'Because readouterxml reads past the end element tag for Child

                                                            ElseIf r.NodeType = XmlNodeType.Element AndAlso r.LocalName = "Screens" Then
                                                                Do
                                                                    r.Read()
                                                                    If r.NodeType = XmlNodeType.Element AndAlso r.LocalName = "Screen" Then
                                                                        Dim ScreenName As String = r.Item("Name")
                                                                        Dim width As String = r.Item("Width")
                                                                        Dim height As String = r.Item("Height")
                                                                        ' Sizes are applied only when both width and height
                                                                        ' are numeric, and to every screen of the table with
                                                                        ' that exact name; names not found are ignored.
                                                                        If IsNumeric(width) AndAlso IsNumeric(height) Then
                                                                            For Each s As Screen In Table.Screens
                                                                                If s.Name = ScreenName Then
                                                                                    s.ScreenWidth = CInt(width)
                                                                                    s.ScreenHeight = CInt(height)
                                                                                End If
                                                                            Next
                                                                        End If
                                                                    End If

                                                                Loop Until r.NodeType = XmlNodeType.EndElement AndAlso r.LocalName = "Screens"

                                                            End If

                                                        Loop Until r.NodeType = XmlNodeType.EndElement AndAlso r.LocalName = "Table"
                                                    End If
                                                End If


                                        End Select

                                    End If

                                Loop Until r.NodeType = XmlNodeType.EndElement AndAlso r.LocalName = "GridData" OrElse r.NodeType = XmlNodeType.EndElement AndAlso r.LocalName = "PersonalSettings"


                            Case Else

                        End Select
                    Case Else

                End Select

            Loop Until r.NodeType = XmlNodeType.None AndAlso r.LocalName = ""

        End If
    End Sub

#End Region

#Region "Licensing"

    Private _SerialNumber As String
    Private _Edition As String
    Public _secureLicense As DeployLX.Licensing.v5.SecureLicense

    Public ReadOnly Property SerialNumber() As String
        Get
            Return _SerialNumber
        End Get
    End Property

    Public ReadOnly Property Edition() As String
        Get
            Return _Edition
        End Get
    End Property

    ''' <summary>
    ''' Loads the activation assembly from the program files folder through reflection, creates its
    ''' PrimaryActivation object with the product name, sets the ActivationFilename property and
    ''' calls AddCode twice. In Visual Basic, "k"(0) is the first Char of the string, so a Char is
    ''' passed as the first argument. Any failure is logged and gives Nothing.
    ''' </summary>
    Private Function CreateActivationObject() As Object
        Try
            'Load Assembly 
            Dim at As Type = System.Reflection.Assembly.LoadFrom(Globals.ProgramFilesFolder & "\Norreren.Activation.dll").GetType("Norreren.Activation.PrimaryActivation")
            Dim pi As System.Reflection.PropertyInfo = at.GetProperty("ActivationFilename")
            Dim mi As System.Reflection.MethodInfo = at.GetMethod("AddCode")
            Dim a As Object = Activator.CreateInstance(at, New Object() {"TeldaFen"})
            pi.SetValue(a, "TLDNAReg", Nothing)
            mi.Invoke(a, New Object() {"k"(0), "Standard"}) 'Standard Installation
            mi.Invoke(a, New Object() {"m"(0), "Express"}) 'Express Installation
            Return a
        Catch ex As Exception
            Log.WriteToLog("Unable to load activation DLL.", Log.DiagnosticLevel.ErrorLog)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Creates the activation ContactInfo object through reflection and copies the current user's
    ''' contact details into its public fields. Company is read by display name and the address,
    ''' phone and email fields by their real column names. Nothing here catches errors, so a missing
    ''' assembly, type or field reaches the caller.
    ''' </summary>
    Private Function CreateActivationContactInfo() As Object

        'Load the assembly
        Dim cit As Type = System.Reflection.Assembly.LoadFrom(Globals.ProgramFilesFolder & "\Norreren.Activation.dll").GetType("Norreren.Activation.ContactInfo")
        Dim companyField As System.Reflection.FieldInfo = cit.GetField("Company")
        Dim nameField As System.Reflection.FieldInfo = cit.GetField("Name")
        Dim address1Field As System.Reflection.FieldInfo = cit.GetField("Address1")
        Dim address2Field As System.Reflection.FieldInfo = cit.GetField("Address2")
        Dim cityField As System.Reflection.FieldInfo = cit.GetField("City")
        Dim stateField As System.Reflection.FieldInfo = cit.GetField("State")
        Dim zipField As System.Reflection.FieldInfo = cit.GetField("Zip")
        Dim phoneField As System.Reflection.FieldInfo = cit.GetField("Phone")
        Dim emailField As System.Reflection.FieldInfo = cit.GetField("Email")

        'Resolve values
        Dim cAct As Act.Framework.Contacts.Contact = Me.ActFwk.CurrentUser.Contact

        Dim activationContact As Object = Activator.CreateInstance(cit, New Object() {})

        companyField.SetValue(activationContact, cAct.ContactFields("Company", FieldNameType.Display))
        nameField.SetValue(activationContact, cAct.FullName)
        address1Field.SetValue(activationContact, cAct.ContactFields("TBL_CONTACT.BUSINESS_LINE1", FieldNameType.Real))
        address2Field.SetValue(activationContact, cAct.ContactFields("TBL_CONTACT.BUSINESS_LINE2", FieldNameType.Real))
        cityField.SetValue(activationContact, cAct.ContactFields("TBL_CONTACT.BUSINESS_CITY", FieldNameType.Real))
        stateField.SetValue(activationContact, cAct.ContactFields("TBL_CONTACT.BUSINESS_STATE", FieldNameType.Real))
        zipField.SetValue(activationContact, cAct.ContactFields("TBL_CONTACT.BUSINESS_POSTALCODE", FieldNameType.Real))
        phoneField.SetValue(activationContact, cAct.ContactFields("TBL_CONTACT.BUSINESS_PHONE", FieldNameType.Real))
        emailField.SetValue(activationContact, cAct.ContactFields("TBL_CONTACT.BUSINESS_EMAIL", FieldNameType.Real))

        Return activationContact

    End Function

    ''' <summary>
    ''' Edition and activation state flags; the Is... functions below only return them, and
    ''' ContainsFeature checks the edition flags in the order Full, Express, Lite.
    ''' </summary>
    Public _isTrial As Boolean
    Public _isActivated As Boolean
    Public _isFullEdition As Boolean
    Public _isExpressEdition As Boolean
    Public _isLiteEdition As Boolean
    Public _isLicenseUnlocked As Boolean

    Friend Sub SetSerialNumber(ByVal SN As String)
        _SerialNumber = SN
    End Sub

    Public Sub SetEdition(ByVal Edition As String)
        _Edition = Edition
    End Sub

#End Region

#Region "Designer User Licensing, permissions set up"
    Private _DesignerUser As Users.User
    Private _DesignerUserContact As Contacts.Contact
    Public ReadOnly Property IsBrowseUser() As Boolean
        Get
            ' Compares the role name exactly and case-sensitively with "Browse".
            Return ActFwk.CurrentUser.Role.Name = "Browse"
        End Get
    End Property

    Public ReadOnly Property UserCanDelete As Boolean
        Get
            ' Without a framework object this returns False instead of reaching the current user.
            If ActFwk IsNot Nothing Then Return ActFwk.CurrentUser.AllowDelete
            Return False
        End Get
    End Property

    Public ReadOnly Property IsUserAdministrator() As Boolean
        Get
            ' Guid.ToString produces the lower-case hyphenated form, so the role ID is compared
            ' with a lower-case literal of that form.
            If ActFwk.CurrentUser.Role.RoleID.ToString = "dcd9ff3a-117b-4585-932d-03cd56ef10de" Then
                Return True
            End If
            Return False
        End Get
    End Property
    Public ReadOnly Property IsUserManager() As Boolean
        Get
            If ActFwk.CurrentUser.Role.RoleID.ToString = "bb4bfa48-a9dd-423b-8e8c-21675e7f5d53" Then
                Return True
            End If
            Return False
        End Get
    End Property

    ''' <summary>
    ''' True when the open database is a synchronisation subscriber, as reported by the framework's
    ''' SynchronizationManager.
    ''' </summary>
    Public ReadOnly Property IsRemoteDatabase As Boolean
        Get
            Return ActFwk.SynchronizationManager.IsSubscriberDB
        End Get
    End Property

    Public Function IsFullEdition() As Boolean
        Return _isFullEdition
    End Function
    Public Function IsExpressEdition() As Boolean
        Return _isExpressEdition
    End Function
    Public Function IsLiteEdition() As Boolean
        Return _isLiteEdition
    End Function
    Public Function IsLicenseUnlocked() As Boolean
        Return _isLicenseUnlocked
    End Function
    Public Function IsActivated() As Boolean
        Return _isActivated
    End Function

    Public Function IsTrial() As Boolean
        Return _isTrial
    End Function

    ''' <summary>
    ''' The first edition flag that is set picks the feature mask, and a feature counts only when
    ''' all of its bits are in that mask. Example: with a mask of 6 (binary 110), feature 4 gives 6
    ''' And 4 = 4 and returns True, while feature 12 gives 4, not 12, and returns False. With no
    ''' edition flag set the result is False.
    ''' </summary>
    Public Function ContainsFeature(ByVal Feature As Globals.Features) As Boolean

        If IsFullEdition() Then
            If (Globals.FullFeatureSet And Feature) = Feature Then
                Return True
            End If
            Return False
        ElseIf IsExpressEdition() Then
            If (Globals.ExpressFeatureSet And Feature) = Feature Then
                Return True
            End If
            Return False
        ElseIf IsLiteEdition() Then
            If (Globals.LiteFeatureSet And Feature) = Feature Then
                Return True
            End If
            Return False
        End If

        Return False

    End Function
    ''' <summary>
    ''' Without a contact table, without the DesignerUserPermissions field, or when the field has no
    ''' value, the permission is set to ReplaceFieldValues. When the value lacks the text
    ''' NoReplaceFieldValue, that bit is added with Or; when it contains the text, UserPermissions
    ''' keeps its current value.
    ''' </summary>
    Public Sub SetPermissionsFlags()
        If ATM(EntityTypes.Contact) IsNot Nothing Then
            'Check for fields
            Dim DUPField As Field = ATM(EntityTypes.Contact).GetField("DesignerUserPermissions")
            If DUPField IsNot Nothing Then
                Dim permFieldValue As String = DUPField.GetValue(ActFwk.CurrentUser.Contact)
                If permFieldValue Is Nothing Then 'We have the field, but no value is set
                    UserPermissions = UserPermissionsList.ReplaceFieldValues
                Else
                    If permFieldValue.Contains("NoReplaceFieldValue") = False Then
                        UserPermissions = UserPermissions Or UserPermissionsList.ReplaceFieldValues
                    End If
                End If
            Else
                UserPermissions = UserPermissionsList.ReplaceFieldValues
            End If
        Else 'or, no contact table
            UserPermissions = UserPermissionsList.ReplaceFieldValues
        End If
    End Sub

    ''' <summary>
    ''' True only when every bit of the requested permission is set; a zero argument gives x And 0 =
    ''' 0 and always returns True.
    ''' </summary>
    Public Function CanIUserPermission(ByVal Permission As UserPermissionsList) As Boolean
        If (UserPermissions And Permission) = Permission Then
            Return True
        End If
        Return False 'no permission, return false
    End Function

    ''' <summary>
    ''' Looked up by the fixed designer logon name and cached only once found, so while no such user
    ''' exists, each access searches the user list again, twice per access.
    ''' </summary>
    Public ReadOnly Property DesignerUser() As Users.User
        Get
            If _DesignerUser Is Nothing Then
                'Make sure the user exists 
                If GetUser("designer x do not delete") IsNot Nothing Then
                    _DesignerUser = GetUser("designer x do not delete")
                End If
            End If


            Return _DesignerUser
        End Get
    End Property

    Public ReadOnly Property DesignerContact() As Contacts.Contact
        Get
            ' Cached after the first successful lookup, and it stays Nothing while no designer
            ' user is found.
            If _DesignerUserContact Is Nothing Then
                If DesignerUser IsNot Nothing Then
                    _DesignerUserContact = DesignerUser.Contact
                End If
            End If

            Return _DesignerUserContact
        End Get
    End Property

    ''' <summary>
    ''' Linear search over all users with a case-sensitive comparison of the logon name; the first
    ''' match is returned and Nothing if none matches.
    ''' </summary>
    Private Function GetUser(ByVal UserName As String) As Act.Framework.Users.User
        For Each user As Act.Framework.Users.User In ActFwk.Users.Users
            If user.UserLogOn = UserName Then
                Return user
            End If
        Next

        Return Nothing
    End Function

#End Region

End Class
