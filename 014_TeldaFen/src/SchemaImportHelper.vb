''' <summary>
''' Reads an exported schema document, first unwrapping it when it arrives in a locked envelope,
''' into in-memory lists of tables with their fields, layouts, templates and scripts. It then writes
''' the items a caller picks into the live database and onto disk. The usual order is
''' GetMetaDataFromXML or GetMetaDataFromFile to fill the lists, then CreateSchema with subsets of
''' those same list objects, then CreateDesignerMetadataFromXML or FromFile to build screens,
''' relationships and calculations in two passes. CreateSchema records old-to-new field name
''' mappings that CreateLayout substitutes into layout text. The default personal settings captured
''' while parsing are applied at the end of the second designer pass. Every step reports through
''' ImportTablesWriteToLog, which keeps an indented text log and can mirror it into a ListBox.
''' </summary>
Public Class SchemaImportHelper
    ''' <summary>
    ''' Public backing field for Manager; both constructors set it, and every framework call in this
    ''' class goes through it, so reassigning it from outside redirects all later calls.
    ''' </summary>
    Public _MetadataManager As MetaDataManager
    Private ReadOnly Property Manager As MetaDataManager
        Get
            Return Me._MetadataManager
        End Get
    End Property
    ''' <summary>
    ''' Filled by GetMetaDataFromXML and cleared at the start of each parse; CreateSchema creates
    ''' only those entries whose very instances also appear in its Tables argument.
    ''' </summary>
    Public MetaTables As New List(Of MetaTable)
    Public MetaTemplates As New List(Of MetaTemplate)
    Public MetaLayouts As New List(Of MetaLayout)
    ''' <summary>
    ''' Unlike the other three lists, every entry here is created by CreateSchema when its
    ''' GlobalScripts argument is Nothing.
    ''' </summary>
    Public MetaScripts As New List(Of MetaScript)
    ''' <summary>
    ''' Set from the MetadataManager element while parsing and applied only at the end of designer
    ''' pass 2; it stays Nothing if no parse has run or the element is absent.
    ''' </summary>
    Private DefaultPersonalSettings As String
    ''' <summary>
    ''' Maps each imported field's SQLFieldName to the name that field has in this database.
    ''' CreateSchema fills it and CreateLayout reads it; it is never cleared, so it spans calls, and
    ''' the first mapping stored for a key wins.
    ''' </summary>
    Private FieldTranslations As New Hashtable
    ''' <summary>
    ''' Accumulates every log line with its tab indent but without the timestamp that the ListBox
    ''' copy carries.
    ''' </summary>
    Public ImportLog As String
    ''' <summary>
    ''' Optional; when set, each log line is also appended, selected and painted as it is written.
    ''' </summary>
    Public lstLogs As ListBox

    ''' <summary>
    ''' Stamped into every LockInfo built while parsing; it stays 0 when the one-argument
    ''' constructor is used.
    ''' </summary>
    Private ProductVersion As Decimal

    Public Sub New(ByVal MetadataManager As MetaDataManager)
        ' Chains to the full constructor with a product version of zero.
        Me.New(MetadataManager, 0D)
    End Sub

    Public Sub New(ByVal MetadataManager As MetaDataManager, ByVal ProductVersion As Decimal)
        Me._MetadataManager = MetadataManager
        Me.ProductVersion = ProductVersion
    End Sub

#Region " Private Methods "
    ''' <summary>
    ''' Only text that begins with this exact XML declaration followed by a TeldaFen root with Type
    ''' Locked is touched; anything else, including a differently spelled declaration, passes
    ''' through unchanged. For a locked document the root's Data attribute is decrypted and written
    ''' back through ByRef, so the caller's variable ends up holding the inner XML.
    ''' </summary>
    Private Sub RemoveEncryption(ByRef XMLString As String)
        'remove encryption
        If XMLString.StartsWith("<?xml version=""1.0"" encoding=""utf-8""?><TeldaFen Type=""Locked""") Then
            Dim settings As New System.Xml.XmlReaderSettings
            ' The reader is built over the original text; reassigning XMLString below does not
            ' change what it reads, so the loop still walks the envelope to its end.
            Dim reader As System.Xml.XmlReader = System.Xml.XmlReader.Create(New System.IO.StringReader(XMLString), settings)

            Do
                reader.Read()

                If reader.NodeType = Xml.XmlNodeType.Element Then
                    ' Only the root element name is acted on; any other element in the envelope is
                    ' read past.
                    Select Case (reader.LocalName)
                        Case "TeldaFen"
                            XMLString = reader("Data")
                            XMLString = Encryption.Decrypt(XMLString, "ENCRYPTION_KEY_PLACEHOLDER")
                    End Select
                End If

            Loop Until reader.NodeType = Xml.XmlNodeType.None And reader.LocalName = ""
        End If
    End Sub

#End Region

#Region " Get Metadata for Display "
    Public Sub GetMetaDataFromXML(ByVal XMLString As String)
        Me.MetaTables.Clear()
        Me.MetaLayouts.Clear()
        Me.MetaTemplates.Clear()
        Me.MetaScripts.Clear()

        Dim settings As New System.Xml.XmlReaderSettings
        Try
            ' XMLString is passed by value into this method, so unwrapping changes only this
            ' method's copy and the caller's string stays as given.
            Me.RemoveEncryption(XMLString)
            Dim reader As System.Xml.XmlReader = System.Xml.XmlReader.Create(New System.IO.StringReader(XMLString), settings)

            Do
                reader.Read()

                If reader.NodeType = Xml.XmlNodeType.Element Then
                    Select Case (reader.LocalName)
                        Case "MetadataManager"
                            ' The attribute is HTML-decoded here once and stored raw;
                            ' LoadPersonalSettingsFromString later receives exactly this text.
                            DefaultPersonalSettings = System.Web.HttpUtility.HtmlDecode(reader.Item("DefaultPersonalSettings"))

                        'Create a new table
                        Case "Table"
                            Try
                                ' CreateMetaTable only reads attributes and leaves the reader on
                                ' the Table element, so IsEmptyElement below still refers to it.
                                ' The table is added before its children are read, so a failure
                                ' partway leaves it listed with only the fields gathered so far.
                                Dim table As MetaTable = CreateMetaTable(reader)
                                Me.MetaTables.Add(table)
                                ' An empty Table element has no end element to read up to.
                                If reader.IsEmptyElement Then Exit Select

                                Do
                                    reader.Read()
                                    If reader.NodeType = Xml.XmlNodeType.Element Then
                                        Select Case (reader.LocalName)
                                            Case "Picture"
                                                Dim imageBits As String = reader.ReadElementString("Picture")
                                                Dim buff() As Byte = Convert.FromBase64String(imageBits)
                                                ' The element text is base64 image bytes, turned
                                                ' into an Image through an in-memory stream;
                                                ' ReadElementString moves the reader past the
                                                ' Picture end tag before the inner loop reads on.
                                                Dim tableImage As System.Drawing.Image = System.Drawing.Image.FromStream(New System.IO.MemoryStream(buff))

                                                table.Picture = tableImage

                                            Case "LockInfo"
                                                ' LockInfo is built only from attributes; the
                                                ' version stamped on it is this helper's
                                                ' ProductVersion, not a value taken from the
                                                ' document.
                                                table.LockInfo = New LockInfo
                                                table.LockInfo.ProductSKU = reader.Item("ProductSKU")
                                                table.LockInfo.Name = reader.Item("Name")
                                                table.LockInfo.Company = reader.Item("Company")
                                                table.LockInfo.Phone = reader.Item("Phone")
                                                table.LockInfo.Website = reader.Item("Website")
                                                table.LockInfo.Password = reader.Item("Password")
                                                table.LockInfo.ProductVersion = Me.ProductVersion

                                            Case "Field"
                                                Try
                                                    Dim isCustom As Boolean
                                                    ' TryParse leaves isCustom False when IsCustom is
                                                    ' missing or not True/False text, so for a Table
                                                    ' only fields explicitly marked custom are imported
                                                    ' and all others are skipped.
                                                    Boolean.TryParse(reader.Item("IsCustom"), isCustom)

                                                    If isCustom Then
                                                        ' CreateMetaField appends the field to the table
                                                        ' itself, which is why the return value is not used
                                                        ' here.
                                                        Dim newField As MetaField = CreateMetaField(reader, MetaDataManager.EntityTypes.CustomEntity, table)
                                                    End If

                                                Catch ex As Exception
                                                    ImportTablesWriteToLog("There was an unexpected error creating a field.  " & ex.ToString)
                                                End Try
                                        End Select
                                    End If
                                Loop Until reader.NodeType = Xml.XmlNodeType.EndElement And reader.LocalName = "Table"

                            Catch ex2 As Exception
                                ImportTablesWriteToLog("There was an unexpected error creating the table.  " & ex2.ToString)
                            End Try

                        Case "MainEntity"
                            Try
                                ' Enum.Parse throws when EntityType is missing or names no member,
                                ' which the handler below logs before any table is added; a
                                ' numeric string is also accepted by Enum.Parse.
                                Dim entityType As MetaDataManager.EntityTypes = CType([Enum].Parse(GetType(MetaDataManager.EntityTypes), reader.Item("EntityType")), MetaDataManager.EntityTypes)
                                ' Unlike a Table, every Field child of a MainEntity is imported,
                                ' tagged with the parsed entity type instead of CustomEntity.
                                Dim table As MetaTable = CreateMetaTable(reader)

                                Me.MetaTables.Add(table)
                                If reader.IsEmptyElement Then Exit Select
                                Do
                                    reader.Read()
                                    If reader.NodeType = Xml.XmlNodeType.Element Then
                                        Select Case (reader.LocalName)
                                            'Create a new field. 
                                            Case "Field"
                                                Try
                                                    ' A failing field is logged and skipped, and the
                                                    ' loop moves on to the next sibling inside the same
                                                    ' MainEntity.
                                                    Dim newField As MetaField = CreateMetaField(reader, entityType, table)

                                                Catch ex2 As Exception
                                                    Me.ImportTablesWriteToLog("There was an unexpected error creating a field.  " & ex2.ToString)

                                                End Try
                                        End Select
                                    End If
                                Loop Until reader.NodeType = Xml.XmlNodeType.EndElement And reader.LocalName = "MainEntity"

                            Catch ex As Exception
                                Me.ImportTablesWriteToLog("There was an unexpected error updating a main entity.  " & ex.ToString)
                            End Try

                        'Get the layout
                        Case "Layout"
                            ' Layout and template contents travel inline as base64 attribute text;
                            ' nothing is decoded until CreateSchema writes them out.
                            Dim type As String = reader.Item("Type")
                            Dim layoutData As String = reader.Item("Layout")
                            Dim filename As String = reader.Item("Filename")
                            ' The Filename attribute becomes the layout's Name, later used as the
                            ' file name inside the metadata folder.
                            Dim newLayout As New MetaLayout() With {.Name = filename, .Type = type, .Layout64 = layoutData}
                            Me.MetaLayouts.Add(newLayout)

                        'Get the template
                        Case "Template"
                            Dim filename As String = reader.Item("Filename")
                            Dim template As String = reader.Item("Template")
                            ' As with layouts, Filename becomes the name later resolved inside the
                            ' workgroup Templates folder.
                            Dim newTemplate As New MetaTemplate() With {.Name = filename, .Template64 = template}
                            Me.MetaTemplates.Add(newTemplate)

                        'Get the global scripts
                        Case "Scripts"
                            ' An empty Scripts element has no end tag, so entering the loop would
                            ' read on past it into following elements.
                            If Not reader.IsEmptyElement Then
                                Do
                                    reader.Read()
                                    If reader.NodeType = Xml.XmlNodeType.Element Then
                                        Select Case (reader.LocalName)
                                            Case "Script"
                                                ' Any literal &#x9; text still present after XML
                                                ' decoding is turned into a tab. If SourceCode is
                                                ' absent the Replace call fails and the outer
                                                ' handler ends the whole parse at the message box.
                                                Dim newScript As New MetaScript() With {.Name = reader.Item("Name"), .SourceCode = reader.Item("SourceCode").Replace("&#x9;", vbTab), .TemplateVersion = reader.Item("TemplateVersion")}

                                                Dim isLocked As Boolean
                                                ' A missing or invalid IsLocked leaves the script
                                                ' unlocked.
                                                Boolean.TryParse(reader.Item("IsLocked"), isLocked)

                                                ' Children of a non-empty Script are scanned only
                                                ' for LockInfo, and reading stops at the Script end
                                                ' tag so the Scripts loop resumes on the next
                                                ' sibling.
                                                If Not reader.IsEmptyElement Then
                                                    Do
                                                        reader.Read()

                                                        If reader.Name = "LockInfo" Then
                                                            newScript.LockInfo = New LockInfo
                                                            newScript.LockInfo.ProductSKU = reader.Item("ProductSKU")
                                                            newScript.LockInfo.Name = reader.Item("Name")
                                                            newScript.LockInfo.Company = reader.Item("Company")
                                                            newScript.LockInfo.Phone = reader.Item("Phone")
                                                            newScript.LockInfo.Website = reader.Item("Website")
                                                            newScript.LockInfo.Password = reader.Item("Password")
                                                            newScript.LockInfo.ProductVersion = Me.ProductVersion
                                                        End If

                                                    Loop Until reader.NodeType = Xml.XmlNodeType.EndElement And reader.Name = "Script"
                                                End If

                                                ' The lock flag and list entry are applied only
                                                ' after the Script's children have been consumed.
                                                newScript.IsLocked = isLocked
                                                Me.MetaScripts.Add(newScript)

                                        End Select

                                    End If

                                Loop Until reader.NodeType = Xml.XmlNodeType.EndElement And reader.LocalName = "Scripts"
                            End If

                    End Select
                End If

            Loop Until reader.NodeType = Xml.XmlNodeType.None And reader.LocalName = ""

        Catch ex As Exception
            ' Any error not caught by the inner handlers is shown to the user instead of rethrown,
            ' so callers cannot tell from the call alone whether parsing finished; the lists keep
            ' whatever was added before it.
            MsgBox(ex.ToString & vbCrLf & vbCrLf)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the whole file as text and parses it; file errors are not caught here and reach the
    ''' caller, while parse errors are handled inside GetMetaDataFromXML.
    ''' </summary>
    Public Sub GetMetaDataFromFile(ByVal File As String)
        Dim reader As New System.IO.StreamReader(File)
        Dim xmlText As String = reader.ReadToEnd()
        reader.Close()

        Me.GetMetaDataFromXML(xmlText)
    End Sub
#End Region

#Region " Create Schema"
    Public Sub CreateSchema(ByVal Tables As ArrayList, ByVal Layouts As ArrayList, ByVal Templates As ArrayList)
        ' Passing Nothing for the scripts makes CreateSchema create every parsed script.
        Me.CreateSchema(Tables, Layouts, Templates, Nothing)
    End Sub

    ''' <summary>
    ''' Creates the chosen tables and their fields, then layouts, templates and scripts, in that
    ''' order. The order matters because creating fields fills FieldTranslations, which CreateLayout
    ''' needs to rewrite field names inside layouts. Selection uses ArrayList.Contains against the
    ''' parsed lists; these inner classes declare no Equals, so only the very same instances match,
    ''' not copies with equal contents.
    ''' </summary>
    Public Sub CreateSchema(ByVal Tables As ArrayList, ByVal Layouts As ArrayList, ByVal Templates As ArrayList, ByVal GlobalScripts As ArrayList)
        ' Schema change notifications are held off while tables and fields are built and resumed
        ' once the table loop finishes.
        Me.Manager.ActFwk.Fields.SuspendSchemaChangeNotification()

        'Create tables
        For Each MT As MetaTable In Me.MetaTables

            If Tables.Contains(MT) Then
                Try
                    'Create a new table. 
                    Dim T As ACTEntity = Me.Manager.ATM.ACTEntity(MT.TableName)
                    If T Is Nothing Then
                        ImportTablesWriteToLog("Creating New Table: " & MT.TableDisplayName)
                    Else
                        ImportTablesWriteToLog("Table Already Exists: " & MT.TableName)
                    End If
                    ' Missing tables are created, and existing custom tables also go through
                    ' CreateNewTable, which then only reapplies picture, lock and menu settings;
                    ' other existing entities are used as they are.
                    If T Is Nothing OrElse T.GetType Is GetType(CustomTable) Then
                        T = CreateNewTable(MT)
                    End If

                    ' History and Note entities receive no fields; the empty branch is deliberate.
                    If T.EntityType = MetaDataManager.EntityTypes.History OrElse T.EntityType = MetaDataManager.EntityTypes.Note Then
                        'Don't do anything with undefined, history or note entities
                    Else
                        ' The divider is logged at the current indent and the +1 applies to the
                        ' field messages that follow; the matching -1 comes after the field loop.
                        ImportTablesWriteToLog("------------------------------------------------------------", 1)

                        'sort fields by name....that's purely cosmetic
                        MT.MetaFields.Sort(New MetafieldComparer)

                        Dim fd As Act.Framework.Database.FieldDescriptor = Nothing
                        ' Each field is handled in its own Try, so one failure is logged and the
                        ' rest of the table still gets created.
                        For Each MF As MetaField In MT.MetaFields
                            Try
                                'Create a new field
                                Dim existingField As Field = T.GetField(MF.FieldDisplayName, False)
                                If existingField Is Nothing Then
                                    ImportTablesWriteToLog("Creating New Field: " & MF.FieldDisplayName)
                                    ' CreateNewField needs the parent to add fields to custom
                                    ' tables, so it is set only on fields about to be created.
                                    MF.ParentEntity = T
                                    fd = CreateNewField(MF)
                                    ' Example: a new field with SQLFieldName CUST_REGION saved to
                                    ' table TBL_A, column COL_B is recorded as CUST_REGION to
                                    ' TBL_A.COL_B; a later field with the same SQLFieldName keeps
                                    ' that first mapping.
                                    If Not fd Is Nothing AndAlso MF.SQLFieldName IsNot Nothing Then
                                        If Not FieldTranslations.ContainsKey(MF.SQLFieldName) Then FieldTranslations.Add(MF.SQLFieldName, fd.TableName & "." & fd.ColumnName)
                                    End If
                                Else
                                    If MF.SQLFieldName IsNot Nothing Then
                                        ' For an existing field the target is its Name rather than
                                        ' a table-and-column pair.
                                        If Not FieldTranslations.ContainsKey(MF.SQLFieldName) Then FieldTranslations.Add(MF.SQLFieldName, existingField.Name)
                                    End If

                                    ImportTablesWriteToLog("Field Already Exists: " & MF.FieldDisplayName)

                                End If
                            Catch ex As Exception
                                Me.ImportTablesWriteToLog("There was an error creating a field: " & ex.ToString)
                            End Try

                        Next

                        ' A blank line that lowers the indent by one, undoing the +1 from the
                        ' divider.
                        ImportTablesWriteToLog("", -1)
                    End If

                Catch ex As Exception
                    Me.ImportTablesWriteToLog("There was an error creating a table: " & ex.ToString)
                End Try

            End If
        Next
        Me.Manager.ActFwk.Fields.ResumeSchemaChangeNotification()

        'Create layouts
        For Each layoutItem As MetaLayout In Me.MetaLayouts
            ' Layouts are written only after every selected field exists, so all translations are
            ' in place for the rewrite.
            If Layouts.Contains(layoutItem) Then
                Me.CreateLayout(layoutItem.Type, layoutItem.Layout64, layoutItem.Name)
            End If
        Next

        'Create templates
        For Each template As MetaTemplate In Me.MetaTemplates
            If Templates.Contains(template) Then
                ' Templates are copied as files without any field-name rewriting.
                Me.CreateTemplate(template.Name, template.Template64)
            End If
        Next

        Dim areScriptsModified As Boolean = False

        'Create Scripts
        For Each script As MetaScript In Me.MetaScripts
            ' Nothing for GlobalScripts selects every parsed script.
            If GlobalScripts Is Nothing OrElse GlobalScripts.Contains(script) Then
                ' Each selected script becomes a new script object bound to the ACT trigger event,
                ' with a new LockInfo whose values are copied from the parsed one.
                Dim declaredScript As New Scripting.Script(Me.Manager)
                declaredScript.Name = script.Name
                declaredScript.SourceCode = script.SourceCode
                declaredScript.TriggerEvent = Scripting.ScriptManager.Events.ACT
                declaredScript.IsLocked = script.IsLocked

                If script.LockInfo IsNot Nothing Then
                    declaredScript.LockInfo = New LockInfo
                    declaredScript.LockInfo.ProductSKU = script.LockInfo.ProductSKU
                    declaredScript.LockInfo.Company = script.LockInfo.Company
                    declaredScript.LockInfo.Name = script.LockInfo.Name
                    declaredScript.LockInfo.Phone = script.LockInfo.Phone
                    declaredScript.LockInfo.Website = script.LockInfo.Website
                    declaredScript.LockInfo.Password = script.LockInfo.Password
                    declaredScript.LockInfo.ProductVersion = script.LockInfo.ProductVersion
                End If

                ' Scripts are only registered here; compilation happens once after the loop.
                Me.Manager.ScriptManager.AddScript(declaredScript)
                areScriptsModified = True
            End If
        Next

        ' After any addition the script manager's log-off handler runs, the scripts are compiled,
        ' then its log-on handler runs, each handler called directly with Nothing for sender and
        ' arguments.
        If areScriptsModified Then
            Me.Manager.ScriptManager.ACTApp_BeforeLogOff(Nothing, Nothing)
            Me.Manager.ScriptManager.CompileScripts()
            Me.Manager.ScriptManager.ACTApp_Logon(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Decodes the base64 layout into UTF-8 text, rewrites old field names to new ones, and writes
    ''' the result into the folder of the metadata file under FileName. Field names inside the
    ''' layout text are themselves stored base64-encoded, so each FieldTranslations pair is
    ''' base64-encoded before the plain string Replace.
    ''' </summary>
    Private Sub CreateLayout(ByVal Entity As String, ByVal Layout64 As String, ByVal FileName As String)
        'Convert the Layout Data. 
        Dim Layout As String = System.Text.Encoding.UTF8.GetString(Convert.FromBase64String(Layout64))
        Me.ImportTablesWriteToLog("Creating New Layout File: " & FileName)

        ' GetPathInFolder returns Nothing for names that would land outside that folder or name
        ' the folder itself, and the layout is skipped before any file is opened.
        Dim layoutPath As String = Me.GetPathInFolder(System.IO.Path.GetDirectoryName(Me.Manager.MetadataFile), FileName)
        If layoutPath Is Nothing Then
            Me.ImportTablesWriteToLog("The layout file name is not valid.  Skipping")
            Return
        End If

        'Write the new layout to the file. 
        Dim SW As New System.IO.StreamWriter(layoutPath)

        ' The writer above creates or overwrites the target file, so unlike templates an existing
        ' layout file of that name is replaced.
        Try
            Me.ImportTablesWriteToLog("Translating Old Field Names To New Field Names")
            ' Keys and values here are both base64 text, built fresh from FieldTranslations on
            ' every layout.
            Dim SearchStrings As New Hashtable
            For Each Key As String In FieldTranslations.Keys
                ' Example: the key CUST_X is encoded as the base64 of its UTF-8 bytes and its
                ' translated name is encoded the same way, so the match and the replacement both
                ' happen in base64 form inside the layout text.
                SearchStrings.Add(Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(Key)), Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(FieldTranslations.Item(Key).ToString)))
            Next

            Me.ImportTablesWriteToLog("Replacing Data")
            For Each Key As String In SearchStrings.Keys
                ' Hashtable enumeration order is unspecified, so replacements run in no fixed
                ' sequence.
                Layout = Layout.Replace(Key, SearchStrings(Key).ToString)
            Next

            Me.ImportTablesWriteToLog("Writing New Layout File")
            ' The rewritten text is written only after all replacements are done.
            SW.Write(Layout)
            SW.Close()

        Catch ex As Exception
            Me.ImportTablesWriteToLog("There was an error converting the layout: " & ex.ToString)

        End Try
    End Sub

    ''' <summary>
    ''' Writes the decoded template bytes into the workgroup's Templates folder and never overwrites
    ''' an existing file. The base64 decode runs before the Try, so malformed data raises out
    ''' through CreateSchema to its caller instead of being logged.
    ''' </summary>
    Private Sub CreateTemplate(ByVal Filename As String, ByVal Template64 As String)
        Dim buff() As Byte = Convert.FromBase64String(Template64)
        ' The folder is the workgroup path plus a Templates subfolder; GetPathInFolder confines
        ' the file name to it.
        Dim templatePath As String = Me.GetPathInFolder(Me.Manager.ActFwk.SupplementalFileManager.Workgroup.Path & "\Templates", Filename)

        Me.ImportTablesWriteToLog("Creating Template File " & Filename)
        Try
            If templatePath Is Nothing Then
                Me.ImportTablesWriteToLog("The template file name is not valid.  Skipping")

            ElseIf Not System.IO.File.Exists(templatePath) Then
                Dim fi As New System.IO.FileInfo(templatePath)
                ' OpenWrite creates the file here, since it was just checked to be absent.
                Dim fs As System.IO.FileStream = fi.OpenWrite
                fs.Write(buff, 0, buff.Length)
                fs.Close()

            Else
                ' An existing template is left untouched even if the imported content differs.
                Me.ImportTablesWriteToLog("Template already exists.  Skipping")
            End If

        Catch ex As Exception
            Me.ImportTablesWriteToLog("There was an error creating the template: " & ex.ToString)

        End Try

        ' Logged even when the template was skipped or failed.
        Me.ImportTablesWriteToLog("Completed Creating Template")
    End Sub

    ''' <summary>
    ''' Resolves FileName against Folder and returns the full path only when it lies strictly inside
    ''' Folder, compared case-insensitively. Example: Folder C:\W with a.lay gives C:\W\a.lay, which
    ''' is returned; ..\a.lay resolves to C:\a.lay, which does not start with C:\W\, so Nothing; an
    ''' empty name resolves to C:\W\ itself, equal in length to the base, so Nothing.
    ''' </summary>
    Private Function GetPathInFolder(ByVal Folder As String, ByVal FileName As String) As String
        ' The trailing separator makes the prefix test reject sibling folders such as C:\Wx, which
        ' share the text C:\W.
        Dim basePath As String = System.IO.Path.GetFullPath(Folder & "\")
        Dim fullPath As String = System.IO.Path.GetFullPath(Folder & "\" & FileName)

        If fullPath.Length > basePath.Length AndAlso fullPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase) Then
            Return fullPath
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Runs both designer passes over the same text; pass 1 creates every screen before pass 2
    ''' fills any of them. Empty or Nothing input skips both passes but still logs Complete.
    ''' </summary>
    Public Sub CreateDesignerMetadataFromXML(ByVal XML As String)
        If Not String.IsNullOrEmpty(XML) Then
            'Create designer metadata
            Me.CreateDesignerMetadata(XML, 1)
            Me.CreateDesignerMetadata(XML, 2)
        End If

        Me.ImportTablesWriteToLog("Complete")
    End Sub

    ''' <summary>
    ''' A read failure is logged and leaves xmlText empty, so nothing is imported and Complete is
    ''' not logged.
    ''' </summary>
    Public Sub CreateDesignerMetadataFromFile(ByVal File As String)
        Dim reader As System.IO.StreamReader = Nothing
        Dim xmlText As String = ""

        Try
            reader = New System.IO.StreamReader(File)
            xmlText = reader.ReadToEnd()
        Catch ex As Exception
            Me.ImportTablesWriteToLog("Could not load schema file.")
        Finally
            ' The reader is closed whether or not reading succeeded.
            If reader IsNot Nothing Then reader.Close()
        End Try

        If xmlText.Length > 0 Then Me.CreateDesignerMetadataFromXML(xmlText)
    End Sub

    ''' <summary>
    ''' One pass over the document. Pass 1 only removes and recreates an empty screen for every
    ''' Screen element inside a Table; pass 2 deserializes those screens and creates relationships
    ''' and relationship calculations, then loads the default personal settings captured by
    ''' GetMetaDataFromXML. Because all screen creation happens in the first pass, every named
    ''' screen exists by the time pass 2 deserializes any of them.
    ''' </summary>
    Private Sub CreateDesignerMetadata(ByVal XMLString As String, ByVal PassNumber As Integer)
        Dim settings As New System.Xml.XmlReaderSettings

        Try
            ' Decryption runs again in each pass because the caller's text is passed by value and
            ' stays encrypted between passes.
            Me.RemoveEncryption(XMLString)
            Dim reader As System.Xml.XmlReader = System.Xml.XmlReader.Create(New System.IO.StringReader(XMLString), settings)

            Do
                reader.Read()

                If reader.NodeType = Xml.XmlNodeType.Element Then
                    Select Case (reader.LocalName)
                        Case "Table"
                            Try
                                ' An empty Table element has no end tag, so entering the loop
                                ' would read on into following elements.
                                If reader.IsEmptyElement Then Exit Select
                                Do
                                    reader.Read()
                                    If reader.NodeType = Xml.XmlNodeType.Element Then
                                        Select Case (reader.LocalName)
                                            'Create a new screen. 
                                            Case "Screen"
                                                Try
                                                    If PassNumber = 1 Then
                                                        ' An existing screen of the same name is removed
                                                        ' first, so pass 1 always leaves a fresh empty
                                                        ' screen.
                                                        If Manager.LayoutManager.Screens.ContainsKey(reader.Item("Name")) Then Manager.LayoutManager.RemoveScreen(Manager.LayoutManager.Screens(reader.Item("Name")))

                                                        Me.ImportTablesWriteToLog("Creating Empty Screen: " & reader.Item("Name"))
                                                        Dim layoutScreen As Layout.Screen = Me.Manager.LayoutManager.AddScreen(reader.Item("Name"))

                                                    ElseIf PassNumber = 2 Then
                                                        ' Fetches by name the screen pass 1 created.
                                                        Dim layoutScreen As Layout.Screen = Me.Manager.LayoutManager.Screens(reader.Item("Name"))

                                                        ' Only screens whose Table is still unset are
                                                        ' filled, so a screen name repeated in the document
                                                        ' is deserialized once; Deserialize is handed the
                                                        ' shared reader positioned on the Screen element.
                                                        If layoutScreen.Table Is Nothing Then
                                                            Me.ImportTablesWriteToLog("Populating Screen: " & reader.Item("Name"))
                                                            layoutScreen.Deserialize(reader)
                                                        Else
                                                            'Screen already created in this pass. 
                                                        End If
                                                    End If

                                                Catch ex As Exception
                                                    Me.ImportTablesWriteToLog("There was an unexpected error creating a screen.  " & ex.ToString)
                                                End Try
                                        End Select
                                    End If
                                Loop Until reader.NodeType = Xml.XmlNodeType.EndElement And reader.LocalName = "Table"

                            Catch ex As Exception
                                Me.ImportTablesWriteToLog("There was an unexpected error creating the table.  " & ex.ToString)
                            End Try

                        Case "Relationship"
                            ' Relationships are handled only in pass 2, after all screens exist.
                            If PassNumber = 2 Then
                                Try
                                    Me.ImportTablesWriteToLog("Evaluating Relationship: " & reader.Item("Name"))

                                    ' Both branches build the relationship from the element's
                                    ' attributes and add it only when its parent is a known custom
                                    ' table, Contact, Company, Group or any EntityTypes member
                                    ' name, and its child table resolved. The else branch first
                                    ' deletes an existing relationship of the same name, so
                                    ' re-importing replaces it.
                                    If Me.Manager.GetRelationship(reader.Item("Name")) Is Nothing Then
                                        Me.ImportTablesWriteToLog("Creating new relationship.")

                                        Dim newRelationship As Relationship = New Relationship(Me.Manager, reader)

                                        ' The list is rebuilt for each relationship; example:
                                        ' ParentTableName Opportunity is accepted because
                                        ' EntityTypes has a member of that name, though it is not
                                        ' tested by name here.
                                        Dim EntityTypeNames As New ArrayList
                                        For Each EntityTypeName As String In [Enum].GetNames(GetType(MetaDataManager.EntityTypes))
                                            EntityTypeNames.Add(EntityTypeName)
                                        Next

                                        If (Manager.CTM.CustomTable(newRelationship.ParentTableName) IsNot Nothing _
                                            OrElse newRelationship.ParentTableName = "Contact" _
                                            OrElse newRelationship.ParentTableName = "Company" _
                                            OrElse newRelationship.ParentTableName = "Group" _
                                            OrElse EntityTypeNames.Contains(newRelationship.ParentTableName)) AndAlso newRelationship.ChildTable IsNot Nothing Then

                                            ' A relationship that fails the parent or child test
                                            ' is dropped with no further log line.
                                            Manager.Relationships.Add(newRelationship)
                                        End If
                                    Else
                                        Me.ImportTablesWriteToLog("Relationship already exists.  Erasing and creating again.")
                                        ' Deletion happens before the new relationship is built,
                                        ' so if the test below fails no relationship of that name
                                        ' remains.
                                        Me.Manager.DeleteRelationship(Manager.GetRelationship(reader.Item("Name")))

                                        Me.ImportTablesWriteToLog("Creating relationship.")
                                        Dim newRelationship As Relationship = New Relationship(Me.Manager, reader)

                                        Dim EntityTypeNames As New ArrayList
                                        For Each EntityTypeName As String In [Enum].GetNames(GetType(MetaDataManager.EntityTypes))
                                            EntityTypeNames.Add(EntityTypeName)
                                        Next

                                        If (Manager.CTM.CustomTable(newRelationship.ParentTableName) IsNot Nothing _
                                            OrElse newRelationship.ParentTableName = "Contact" _
                                            OrElse newRelationship.ParentTableName = "Company" _
                                            OrElse newRelationship.ParentTableName = "Group" _
                                            OrElse EntityTypeNames.Contains(newRelationship.ParentTableName)) AndAlso newRelationship.ChildTable IsNot Nothing Then

                                            Manager.Relationships.Add(newRelationship)
                                        End If

                                    End If
                                Catch ex As Exception
                                    Me.ImportTablesWriteToLog("There was an unexpected error creating the relationship.  " & ex.ToString)
                                End Try

                            End If

                        Case "RelationshipCalculation"
                            ' Calculations are also pass-2 only, so relationships from earlier in
                            ' the same pass can be found by name.
                            If PassNumber = 2 Then
                                Try
                                    Dim CalculationName As String = reader.Item("Name")
                                    Dim RelationshipName As String = reader.Item("Relationship")
                                    Dim ParentFieldName As String = reader.Item("ResultField")
                                    Dim ChildFieldName As String = reader.Item("ChildField")
                                    ' Operation is converted implicitly from the attribute text;
                                    ' non-numeric text throws and is logged below.
                                    Dim Operation As Calculation.Operations = reader.Item("Operation")

                                    ' An existing calculation of that name is kept; a missing
                                    ' relationship or parent field skips the calculation without
                                    ' any log line.
                                    If Me.Manager.GetCalculation(CalculationName) Is Nothing Then
                                        Dim rel As Relationship = Me.Manager.GetRelationship(RelationshipName)
                                        If rel IsNot Nothing Then
                                            Dim ParentField As Field = rel.ParentTable.GetField(ParentFieldName)
                                            ' ChildField may be Nothing and is still passed on;
                                            ' only the parent field is checked.
                                            Dim ChildField As Field = rel.ChildTable.GetField(ChildFieldName)
                                            Dim Op As Calculation.Operations = Operation

                                            If ParentField IsNot Nothing Then
                                                Dim Calc As Calculation = New Calculation(Me.Manager, CalculationName, rel, ParentField, ChildField, Op)
                                                Me.Manager.Calculations.Add(Calc)
                                            End If
                                        End If

                                    Else
                                        Me.ImportTablesWriteToLog("Calculation already exists.")
                                    End If

                                Catch ex As Exception
                                    Me.ImportTablesWriteToLog("There was an unexpected error creating the calculation.  " & ex.ToString)
                                End Try
                            End If

                    End Select
                End If

            Loop Until reader.NodeType = Xml.XmlNodeType.None And reader.LocalName = ""

        Catch ex As Exception
            Me.ImportTablesWriteToLog("There was a problem creating metadata.  " & ex.ToString)
        End Try

        ' Applied after the whole pass, including when the pass stopped on an error.
        If PassNumber = 2 Then
            Me.Manager.LoadPersonalSettingsFromString(Me.DefaultPersonalSettings)
        End If
    End Sub

    ''' <summary>
    ''' Builds a MetaTable from the current element's attributes without moving the reader. Each
    ''' flag stays False when its attribute is missing or unparsable, because Boolean.TryParse
    ''' writes False on failure. Picture is always Nothing and LockInfo unset here; the caller fills
    ''' them from child elements.
    ''' </summary>
    Private Function CreateMetaTable(ByVal reader As Xml.XmlReader) As MetaTable
        Dim tableName As String = reader.Item("Name")
        Dim tableDisplayName As String = reader.Item("DisplayName")
        Dim linkContact As Boolean = False
        Dim linkCompany As Boolean = False
        Dim linkGroup As Boolean = False
        Dim linkOpportunity As Boolean = False
        Dim listView As Boolean = False
        Dim lookupMenu As Boolean = False
        Dim picture As System.Drawing.Image = Nothing
        Dim isLocked As Boolean = False
        Dim lockInfo As LockInfo = Nothing

        Boolean.TryParse(reader.Item("Contact"), linkContact)
        Boolean.TryParse(reader.Item("Company"), linkCompany)
        Boolean.TryParse(reader.Item("Group"), linkGroup)
        Boolean.TryParse(reader.Item("Opportunity"), linkOpportunity)
        Boolean.TryParse(reader.Item("ShowListViewInMenu"), listView)
        Boolean.TryParse(reader.Item("ShowInLookupMenu"), lookupMenu)
        Boolean.TryParse(reader.Item("IsLocked"), isLocked)

        ' The same builder serves Table and MainEntity elements, so both are read with the same
        ' attribute names.
        Return New MetaTable() With {.TableName = tableName, .TableDisplayName = tableDisplayName, .LinkContact = linkContact, _
                                     .LinkCompany = linkCompany, .LinkGroup = linkGroup, .LinkOpportunity = linkOpportunity, _
                                     .ShowInLookupMenu = lookupMenu, .ShowListViewInMenu = listView, .Picture = picture, .IsLocked = isLocked}
    End Function

    ''' <summary>
    ''' Builds a MetaField from a Field element's attributes, reads an optional PicklistItems child,
    ''' and appends the field to MetaTable when one is given. Name and FieldAlias both come from the
    ''' Alias attribute. The reader may be left inside the Field element, and the caller's loop
    ''' keeps reading from there.
    ''' </summary>
    Private Function CreateMetaField(ByVal reader As Xml.XmlReader, ByVal EntityType As MetaDataManager.EntityTypes, ByVal MetaTable As MetaTable) As MetaField
        'declare local variables
        Dim AliasName As String = ""
        Dim DisplayName As String = ""
        Dim SQLFieldName As String = ""
        ' Most starting values here are replaced below, since each assignment overwrites them and
        ' each TryParse writes False or 0 on failure.
        Dim FieldType As Act.Framework.Database.FieldDataType = CType(1, Act.Framework.Database.FieldDataType)
        Dim DefaultValue As String = ""
        Dim IsTracked As Boolean = False
        Dim MaxLength As String = ""
        Dim PrecisionLeft As Integer = 8
        Dim PrecisionRight As Integer = 4
        Dim Dropdown As Boolean = False
        Dim PicklistName As String = ""
        Dim IsLimitToList As Boolean = False
        Dim IsMultiSelect As Boolean = False
        Dim IsTypeAhead As Boolean = False
        Dim ShowDescription As Boolean = False
        Dim AllowBlank As Boolean = True

        Dim newFD As Act.Framework.Database.FieldDescriptor = Nothing

        'get field attributes
        FieldType = reader.Item("ACTFieldType")
        DefaultValue = reader.Item("DefaultValue")
        Boolean.TryParse(reader.Item("IsTracked"), IsTracked)
        AliasName = reader.Item("Alias")
        SQLFieldName = reader.Item("SQLFieldName")
        DisplayName = reader.Item("DisplayName")
        MaxLength = reader.Item("MaxLength")
        ' Integer.TryParse writes 0 on failure, so a missing or non-numeric precision becomes 0,
        ' not 8 or 4; example: PrecisionLeft absent gives 0.
        Integer.TryParse(reader.Item("PrecisionLeft"), PrecisionLeft)
        Integer.TryParse(reader.Item("PrecisionRight"), PrecisionRight)
        Boolean.TryParse(reader.Item("Dropdown"), Dropdown)
        PicklistName = reader.Item("PicklistName")
        Boolean.TryParse(reader.Item("IsLimitToList"), IsLimitToList)
        Boolean.TryParse(reader.Item("IsMultiSelect"), IsMultiSelect)
        Boolean.TryParse(reader.Item("IsTypeAhead"), IsTypeAhead)
        ' The AllowBlank read that follows is guarded, so an absent attribute keeps the default
        ' True, while present but invalid text still turns it False.
        Boolean.TryParse(reader.Item("ShowDescription"), ShowDescription)

        'This is not supported for designer metadata version 1. 
        If reader.Item("AllowBlank") IsNot Nothing Then Boolean.TryParse(reader.Item("AllowBlank"), AllowBlank)

        'Create the field. 
        Dim newField As New MetaField() With {.EntityType = EntityType, .Name = AliasName, .FieldAlias = AliasName, _
                                           .SQLFieldName = SQLFieldName, .FieldDisplayName = DisplayName, .FieldType = FieldType, .DefaultValue = DefaultValue, _
                                           .IsTracked = IsTracked, .MaxLength = MaxLength, .PrecisionLeft = PrecisionLeft, _
                                           .PrecsionRight = PrecisionRight, .Dropdown = Dropdown, .PicklistName = PicklistName, _
                                           .IsLimitToList = IsLimitToList, .IsMultiSelect = IsMultiSelect, .IsTypeAhead = IsTypeAhead, _
                                           .ShowDescription = ShowDescription, .AllowBlank = AllowBlank}

        'Check for a picklist definition. 
        If Not reader.IsEmptyElement Then
            ' Only the first child node is checked; if it is not PicklistItems the field gets no
            ' picklist.
            reader.Read()
            If reader.Name = "PicklistItems" Then
                Dim newPicklist As New MetaPicklist
                newPicklist.PicklistName = PicklistName
                newPicklist.MetaPickListItems = New List(Of MetaPicklist.MetaPicklistItem)
                newField.MetaPicklist = newPicklist

                ' After this read an immediate end tag means no items; otherwise every node read
                ' is taken as an item with Name and Description attributes until the PicklistItems
                ' end tag or an empty PicklistItems element.
                reader.Read()
                If reader.NodeType <> Xml.XmlNodeType.EndElement And reader.Name <> "Field" Then
                    Do
                        Dim pi As New MetaPicklist.MetaPicklistItem
                        pi.Name = reader.Item("Name")
                        pi.Description = reader.Item("Description")
                        newPicklist.MetaPickListItems.Add(pi)

                        reader.Read()

                    Loop Until (reader.NodeType = Xml.XmlNodeType.EndElement And reader.Name = "PicklistItems") OrElse (reader.Name = "PicklistItems" AndAlso reader.IsEmptyElement)
                End If
            End If
        End If

        'add the field to the metadata
        If MetaTable IsNot Nothing Then
            ' Without a table the field is only returned.
            MetaTable.MetaFields.Add(newField)
        End If

        Return newField
    End Function

    ''' <summary>
    ''' Finds or creates the custom table, then always reapplies picture, lock state, lock info and
    ''' menu options from the MetaTable, so an existing table takes the imported values, including a
    ''' Nothing picture. A failing lookup returns Nothing.
    ''' </summary>
    Private Function CreateNewTable(ByVal MetaTable As MetaTable) As CustomTable
        Dim Table As CustomTable
        Try
            Table = Me.Manager.ATM.ACTEntity(MetaTable.TableName)
        Catch
            Return Nothing
        End Try

        If Table Is Nothing Then
            ' Link flags are OR-ed into a ParentEntity value with contact 1, group 2, company 4
            ' and opportunity 8; example: LinkContact and LinkOpportunity give 1 Or 8 = 9, and no
            ' flags give 0.
            Table = Me.Manager.CTM.CreateNewTable(MetaTable.TableName, MetaTable.TableDisplayName, _
                                                    CType(CInt(IIf(MetaTable.LinkContact, CType(1, Act.Framework.CustomEntities.ParentEntity), 0)) Or CInt(IIf(MetaTable.LinkCompany, CType(4, Act.Framework.CustomEntities.ParentEntity), 0)) Or _
                                                    CInt(IIf(MetaTable.LinkGroup, CType(2, Act.Framework.CustomEntities.ParentEntity), 0)) Or CInt(IIf(MetaTable.LinkOpportunity, CType(8, Act.Framework.CustomEntities.ParentEntity), 0)), Act.Framework.CustomEntities.ParentEntity))
        End If

        ' Picture and LockInfo come from child elements, so a table without them gets Nothing
        ' here.
        Table.Image = MetaTable.Picture
        Table.IsLocked = MetaTable.IsLocked
        Table.LockInfo = MetaTable.LockInfo

        Table.ShowListView = MetaTable.ShowListViewInMenu
        Table.ShowInLookupMenu = MetaTable.ShowInLookupMenu

        'Show table lookups
        If Table.ShowInLookupMenu Then
            ' Each option adds a menu item named after the table whose handler lives on the
            ' UIHelper; the last argument is a fixed caption string passed through to AddMenuItem.
            Dim helper As New UIHelper(Me.Manager)
            helper.AddMenuItem("Lookup/" & Table.Name, Table.DisplayName, AddressOf helper.mnuCSELookup, "Opport&unities")
        End If

        'Show table views
        If Table.ShowListView Then
            Dim helper As New UIHelper(Me.Manager)
            helper.AddMenuItem("View/" & Table.Name, Table.DisplayName & " List", AddressOf helper.mnuCSEList, "Mini-c&alendar")
        End If

        Return Table
    End Function

    ''' <summary>
    ''' Turns a MetaField into a saved field and returns its descriptor, or Nothing when the entity
    ''' type is none of custom, contact, company, group or opportunity. Phone fields on contact,
    ''' company or group go a separate route through a phone template. Everything else gets a
    ''' descriptor, then default value, required flag, type-specific settings, a save and a schema
    ''' refresh. It may change MetaField.FieldType in place.
    ''' </summary>
    Private Function CreateNewField(ByVal MetaField As MetaField) As Act.Framework.Database.FieldDescriptor
        'IMPORTANT: Work with descriptors when adding here

        Dim fd As Act.Framework.Database.FieldDescriptor = Nothing

        Select Case MetaField.FieldType
            ' The downgrade is written onto the MetaField itself, so the checks below and any
            ' later use of the same object see Character.
            Case MetaDataManager.FieldDataTypes.Activity, MetaDataManager.FieldDataTypes.Opportunity, MetaDataManager.FieldDataTypes.Contact, _
                MetaDataManager.FieldDataTypes.Company, MetaDataManager.FieldDataTypes.Group, MetaDataManager.FieldDataTypes.Lookup
                'Convert these types to character because they aren't supported.

                MetaField.FieldType = MetaDataManager.FieldDataTypes.Character
        End Select

        If MetaField.FieldType = MetaDataManager.FieldDataTypes.Phone AndAlso (MetaField.EntityType = MetaDataManager.EntityTypes.Contact OrElse MetaField.EntityType = MetaDataManager.EntityTypes.Company OrElse MetaField.EntityType = MetaDataManager.EntityTypes.Group) Then
            'Save as a phone field. 
            Dim phoneFieldName As String = MetaField.FieldDisplayName
            ' Example: Home Phone becomes Home and the saved field is fetched again as Home Phone,
            ' while Fax stays Fax and is fetched as Fax Phone; a name of six characters or fewer
            ' is never trimmed because the test needs more than six.
            If MetaField.FieldDisplayName.Length > 6 AndAlso MetaField.FieldDisplayName.Substring(MetaField.FieldDisplayName.Length - 6) = " Phone" Then
                phoneFieldName = phoneFieldName.Substring(0, MetaField.FieldDisplayName.Length - 6)
            End If

            Dim recType As Act.Framework.RecordType
            Select Case MetaField.EntityType
                Case MetaDataManager.EntityTypes.Contact
                    ' Record type numbers used here and for plain descriptors below: 0 contact, 1
                    ' company, 2 group, with 3 for opportunity.
                    recType = CType(0, Act.Framework.RecordType)
                Case MetaDataManager.EntityTypes.Company
                    recType = CType(1, Act.Framework.RecordType)
                Case MetaDataManager.EntityTypes.Group
                    recType = CType(2, Act.Framework.RecordType)
            End Select

            Dim newTemplate As New Act.Framework.Database.PhoneTemplate(phoneFieldName, recType)
            Me.ImportTablesWriteToLog("Saving Field")
            Me.Manager.ActFwk.Templates.Save(newTemplate)
            Me.Manager.ActFwk.Fields.RefreshSchema()
            ' Schema and descriptor lists are refreshed after saving the template so the new phone
            ' field can be fetched by name.
            Me.Manager.ATM(MetaField.EntityType).RefreshFieldDescriptorList()

            fd = Me.Manager.ActFwk.Fields.GetFields(recType)(phoneFieldName & " Phone")
            ' Only the required flag is applied on this path; default value, length and picklist
            ' settings are not.
            Me.Manager.ATM.SetRequired(fd, Not MetaField.AllowBlank)
            Me.Manager.ActFwk.Fields.Save(fd)
            Me.ImportTablesWriteToLog("Field created sucessfully.")
            Return fd

        End If

        If MetaField.EntityType = MetaDataManager.EntityTypes.CustomEntity Then
            ' Custom fields are added through the parent table, which is why CreateSchema sets
            ' ParentEntity first; the other entity types get a new descriptor with record type 0
            ' to 3.
            fd = DirectCast(MetaField.ParentEntity, CustomTable).AddField(MetaField.FieldDisplayName, MetaField.FieldAlias, MetaField.FieldDisplayName, CType(MetaField.FieldType, Act.Framework.Database.FieldDataType), False)
        ElseIf MetaField.EntityType = MetaDataManager.EntityTypes.Contact Then
            fd = New Act.Framework.Database.FieldDescriptor(MetaField.FieldDisplayName, MetaField.FieldDisplayName, CType(0, Act.Framework.RecordType), CType(MetaField.FieldType, Act.Framework.Database.FieldDataType))
        ElseIf MetaField.EntityType = MetaDataManager.EntityTypes.Company Then
            fd = New Act.Framework.Database.FieldDescriptor(MetaField.FieldDisplayName, MetaField.FieldDisplayName, CType(1, Act.Framework.RecordType), CType(MetaField.FieldType, Act.Framework.Database.FieldDataType))
        ElseIf MetaField.EntityType = MetaDataManager.EntityTypes.Group Then
            fd = New Act.Framework.Database.FieldDescriptor(MetaField.FieldDisplayName, MetaField.FieldDisplayName, CType(2, Act.Framework.RecordType), CType(MetaField.FieldType, Act.Framework.Database.FieldDataType))
        ElseIf MetaField.EntityType = MetaDataManager.EntityTypes.Opportunity Then
            fd = New Act.Framework.Database.FieldDescriptor(MetaField.FieldDisplayName, MetaField.FieldDisplayName, CType(3, Act.Framework.RecordType), CType(MetaField.FieldType, Act.Framework.Database.FieldDataType))
        End If

        If fd IsNot Nothing Then
            ' Name is forced to the display name whichever constructor built the descriptor.
            fd.Name = MetaField.FieldDisplayName

            ' An empty default is not applied.
            If MetaField.DefaultValue <> "" Then
                Me.Manager.CTM.SetDefaultValue(fd, MetaField.DefaultValue)
            End If

            ' AllowBlank True gives a non-required field; the default is True when the document
            ' omits it.
            Me.Manager.ATM.SetRequired(fd, Not MetaField.AllowBlank)

            Select Case MetaField.FieldType
                Case MetaDataManager.FieldDataTypes.Character
                    ' MaxLength is passed as the raw attribute text.
                    Me.Manager.CTM.SetMaxLength(fd, MetaField.MaxLength)

                    ' A picklist is attached only to dropdown character fields that name a
                    ' picklist or carry items.
                    If MetaField.Dropdown AndAlso (MetaField.MetaPicklist IsNot Nothing OrElse Not String.IsNullOrEmpty(MetaField.PicklistName)) Then
                        ' Looked up by PicklistName; an existing list is reused as it is and the
                        ' imported items are ignored.
                        If Me.Manager.ActFwk.PickLists.GetPickList(MetaField.PicklistName) IsNot Nothing Then
                            'If the picklist already exists, use the existing picklist. 
                            Me.ImportTablesWriteToLog("Picklist already exists.  Using existing picklist.", -1)
                            Me.Manager.CTM.AssignPicklist(fd, MetaField.PicklistName, MetaField.IsLimitToList, MetaField.IsMultiSelect, MetaField.IsTypeAhead, MetaField.ShowDescription)

                        Else
                            'Create the picklist
                            Me.ImportTablesWriteToLog("Creating a new picklist.")

                            ' New lists are created with picklist type 1 and filled from the
                            ' parsed items; a dropdown with only a name gets an empty list.
                            Dim pl As Act.Framework.PickLists.PickList = Me.Manager.ActFwk.PickLists.CreatePickList(CType(1, Act.Framework.PickLists.PickListType), MetaField.PicklistName)

                            'Populate the picklist items
                            If MetaField.MetaPicklist IsNot Nothing Then
                                For Each mpi As MetaPicklist.MetaPicklistItem In MetaField.MetaPicklist.MetaPickListItems
                                    Me.ImportTablesWriteToLog("Adding new picklist item: " & mpi.Name)
                                    pl.Items.Add(New Act.Framework.PickLists.PickListItem(mpi.Name, mpi.Description))
                                Next
                            End If

                            ' The list is stored before it is assigned, so AssignPicklist finds it
                            ' by name.
                            Me.Manager.ActFwk.PickLists.UpdatePickList(pl)

                            'Assign the picklist to the field
                            Me.Manager.CTM.AssignPicklist(fd, MetaField.PicklistName, MetaField.IsLimitToList, MetaField.IsMultiSelect, MetaField.IsTypeAhead, MetaField.ShowDescription)
                            ' The -1 here, like the one in the existing-picklist branch, lowers
                            ' the log indent for every later message.
                            Me.ImportTablesWriteToLog("Picklist created sucessfully.", -1)
                        End If
                    End If

                Case MetaDataManager.FieldDataTypes.Decimal
                    Try
                        ' Precision failures are logged and the field is still saved.
                        Me.Manager.CTM.SetPrecision(fd, MetaField.PrecisionLeft, MetaField.PrecsionRight)
                    Catch ex As Exception
                        Me.ImportTablesWriteToLog("Could not set precision on the field.  " & ex.ToString)
                    End Try

            End Select

            Me.ImportTablesWriteToLog("Saving Field")
            ' After saving and refreshing, custom tables add the descriptor to their own list
            ' while other entities reload their descriptor lists.
            Me.Manager.ActFwk.Fields.Save(fd)
            Me.Manager.ActFwk.Fields.RefreshSchema()
            If MetaField.EntityType = MetaDataManager.EntityTypes.CustomEntity Then
                DirectCast(MetaField.ParentEntity, CustomTable).AddFieldToList(fd)
            Else
                Me.Manager.ATM(MetaField.EntityType).RefreshFieldDescriptorList()
            End If

            Me.ImportTablesWriteToLog("Field created sucessfully.")
            Return fd

        Else
            Return Nothing

        End If

    End Function
#End Region

    ''' <summary>
    ''' Sends the plain message to the diagnostic log, stores it tab-indented in ImportLog, and adds
    ''' it with a timestamp to the ListBox when one is set. ModifyIndent is applied after writing,
    ''' so it affects only later messages; example: at indent 0, a call with 1 writes its own text
    ''' unindented and the next message gets one tab. A negative indent level writes no tabs.
    ''' </summary>
    Private Sub ImportTablesWriteToLog(ByVal msg As String, Optional ByVal ModifyIndent As Integer = 0)
        ' A Static local in an instance method keeps one value per helper instance across calls.
        Static indentLevel As Integer

        Log.WriteToLog(msg, Log.DiagnosticLevel.InfoLog)

        For i As Integer = 0 To indentLevel - 1
            msg = vbTab & msg
        Next

        ' The ListBox copy below differs only by the timestamp prefix.
        Me.ImportLog &= msg & vbCrLf

        msg = Now.ToString & " - " & msg
        If Not Me.lstLogs Is Nothing Then
            Me.lstLogs.Items.Add(msg)
            Me.lstLogs.SelectedIndex = Me.lstLogs.Items.Count - 1
            ' DoEvents lets the form process pending messages, so each line shows as it is logged
            ' during a long import.
            Application.DoEvents()
        End If

        indentLevel += ModifyIndent

    End Sub

#Region " Inner Classes "
    ''' <summary>
    ''' Parsed description of one table: names, parent link flags, menu options, picture, lock data
    ''' and its fields.
    ''' </summary>
    Public Class MetaTable
        Private _TableName As String
        Private _TableDisplayName As String
        Private _LinkContact As Boolean
        Private _LinkCompany As Boolean
        Private _LinkGroup As Boolean
        Private _LinkOpportunity As Boolean
        Private _ShowListViewInMenu As Boolean
        Private _ShowInLookupMenu As Boolean
        Private _MetaFields As List(Of MetaField) = Nothing
        Private _Image As System.Drawing.Image

        Public Property TableName() As String
            Get
                Return Me._TableName
            End Get
            Set(ByVal Value As String)
                Me._TableName = Value
            End Set
        End Property
        Public Property TableDisplayName() As String
            Get
                Return Me._TableDisplayName
            End Get
            Set(ByVal Value As String)
                Me._TableDisplayName = Value
            End Set
        End Property

        Public Property LinkContact() As Boolean
            Get
                Return Me._LinkContact
            End Get
            Set(ByVal Value As Boolean)
                Me._LinkContact = Value
            End Set
        End Property

        Public Property LinkCompany() As Boolean
            Get
                Return Me._LinkCompany
            End Get
            Set(ByVal Value As Boolean)
                Me._LinkCompany = Value
            End Set
        End Property

        Public Property LinkGroup() As Boolean
            Get
                Return Me._LinkGroup
            End Get
            Set(ByVal Value As Boolean)
                Me._LinkGroup = Value
            End Set
        End Property

        Public Property LinkOpportunity() As Boolean
            Get
                Return Me._LinkOpportunity
            End Get
            Set(ByVal Value As Boolean)
                Me._LinkOpportunity = Value
            End Set
        End Property

        Public Property ShowListViewInMenu() As Boolean
            Get
                Return Me._ShowListViewInMenu
            End Get
            Set(ByVal Value As Boolean)
                Me._ShowListViewInMenu = Value
            End Set
        End Property

        Public Property ShowInLookupMenu() As Boolean
            Get
                Return Me._ShowInLookupMenu
            End Get
            Set(ByVal Value As Boolean)
                Me._ShowInLookupMenu = Value
            End Set
        End Property

        ''' <summary>
        ''' Created on first read, so callers see Nothing only if Nothing was assigned.
        ''' </summary>
        Public Property MetaFields() As List(Of MetaField)
            Get
                If Me._MetaFields Is Nothing Then
                    Me._MetaFields = New List(Of MetaField)
                End If

                Return Me._MetaFields
            End Get
            Set(ByVal Value As List(Of MetaField))
                Me._MetaFields = Value
            End Set
        End Property
        Public Property Picture() As System.Drawing.Image
            Get
                Return Me._Image
            End Get
            Set(ByVal Value As System.Drawing.Image)
                Me._Image = Value
            End Set
        End Property
        Public Property IsLocked As Boolean
        Public Property LockInfo As LockInfo
    End Class

    ''' <summary>
    ''' The items list starts as Nothing; CreateMetaField assigns an empty list before adding to it.
    ''' </summary>
    Public Class MetaPicklist
        Private _PicklistName As String
        Private _MetaPickListItems As List(Of MetaPicklistItem)

        Public Class MetaPicklistItem
            Private _Name As String
            Private _Description As String

            Public Property Name() As String
                Get
                    Return Me._Name
                End Get
                Set(ByVal Value As String)
                    Me._Name = Value
                End Set
            End Property

            Public Property Description() As String
                Get
                    Return Me._Description
                End Get
                Set(ByVal Value As String)
                    Me._Description = Value
                End Set
            End Property
        End Class

        Public Property PicklistName() As String
            Get
                Return Me._PicklistName
            End Get
            Set(ByVal Value As String)
                Me._PicklistName = Value
            End Set
        End Property

        Public Property MetaPickListItems() As List(Of MetaPicklistItem)
            Get
                Return Me._MetaPickListItems
            End Get
            Set(ByVal Value As List(Of MetaPicklistItem))
                Me._MetaPickListItems = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Defaults here match CreateMetaField's locals; EntityType and ParentEntity decide which path
    ''' CreateNewField takes.
    ''' </summary>
    Public Class MetaField
        Private _EntityType As MetaDataManager.EntityTypes
        Private _ParentEntity As ACTEntity
        Private _Name As String = ""
        Private _FieldAlias As String = ""
        Private _FieldDisplayName As String = ""
        Private _SQLFieldName As String = ""
        Private _FieldType As Act.Framework.Database.FieldDataType = CType(1, Act.Framework.Database.FieldDataType)
        Private _DefaultValue As String = ""
        Private _IsTracked As Boolean = False
        Private _MaxLength As String = ""
        Private _PrecisionLeft As Integer = 8
        Private _PrecsionRight As Integer = 4
        Private _Dropdown As Boolean = False
        Private _PicklistName As String = ""
        Private _IsLimitToList As Boolean = False
        Private _IsMultiSelect As Boolean = False
        Private _IsTypeAhead As Boolean = False
        Private _ShowDescription As Boolean = False
        Private _AllowBlank As Boolean = True
        Private _MetaPicklist As MetaPicklist

        Public Property EntityType() As MetaDataManager.EntityTypes
            Get
                Return Me._EntityType
            End Get
            Set(ByVal Value As MetaDataManager.EntityTypes)
                Me._EntityType = Value
            End Set
        End Property

        Public Property ParentEntity() As ACTEntity
            Get
                Return Me._ParentEntity
            End Get
            Set(ByVal Value As ACTEntity)
                Me._ParentEntity = Value
            End Set
        End Property
        Public Property Name() As String
            Get
                Return Me._Name
            End Get
            Set(ByVal Value As String)
                Me._Name = Value
            End Set
        End Property
        Public Property FieldAlias() As String
            Get
                Return Me._FieldAlias
            End Get
            Set(ByVal Value As String)
                Me._FieldAlias = Value
            End Set
        End Property
        Public Property FieldDisplayName() As String
            Get
                Return Me._FieldDisplayName
            End Get
            Set(ByVal Value As String)
                Me._FieldDisplayName = Value
            End Set
        End Property
        Public Property SQLFieldName() As String
            Get
                Return Me._SQLFieldName
            End Get
            Set(ByVal Value As String)
                Me._SQLFieldName = Value
            End Set
        End Property
        ''' <summary>
        ''' Exposed as the manager's FieldDataTypes while stored as the framework's FieldDataType;
        ''' both directions are plain enum casts, so values pass through by number.
        ''' </summary>
        Public Property FieldType() As MetaDataManager.FieldDataTypes
            Get
                Return CType(Me._FieldType, MetaDataManager.FieldDataTypes)
            End Get
            Set(ByVal Value As MetaDataManager.FieldDataTypes)
                Me._FieldType = CType(Value, Act.Framework.Database.FieldDataType)
            End Set
        End Property
        Public Property DefaultValue() As String
            Get
                Return Me._DefaultValue
            End Get
            Set(ByVal Value As String)
                Me._DefaultValue = Value
            End Set
        End Property
        Public Property IsTracked() As Boolean
            Get
                Return Me._IsTracked
            End Get
            Set(ByVal Value As Boolean)
                Me._IsTracked = Value
            End Set
        End Property
        Public Property MaxLength() As String
            Get
                Return Me._MaxLength
            End Get
            Set(ByVal Value As String)
                Me._MaxLength = Value
            End Set
        End Property
        Public Property PrecisionLeft() As Integer
            Get
                Return Me._PrecisionLeft
            End Get
            Set(ByVal Value As Integer)
                Me._PrecisionLeft = Value
            End Set
        End Property
        Public Property PrecsionRight() As Integer
            Get
                Return Me._PrecsionRight
            End Get
            Set(ByVal Value As Integer)
                Me._PrecsionRight = Value
            End Set
        End Property
        Public Property Dropdown() As Boolean
            Get
                Return Me._Dropdown
            End Get
            Set(ByVal Value As Boolean)
                Me._Dropdown = Value
            End Set
        End Property
        Public Property PicklistName() As String
            Get
                Return Me._PicklistName
            End Get
            Set(ByVal Value As String)
                Me._PicklistName = Value
            End Set
        End Property
        Public Property IsLimitToList() As Boolean
            Get
                Return Me._IsLimitToList
            End Get
            Set(ByVal Value As Boolean)
                Me._IsLimitToList = Value
            End Set
        End Property
        Public Property IsMultiSelect() As Boolean
            Get
                Return Me._IsMultiSelect
            End Get
            Set(ByVal Value As Boolean)
                Me._IsMultiSelect = Value
            End Set
        End Property
        Public Property IsTypeAhead() As Boolean
            Get
                Return Me._IsTypeAhead
            End Get
            Set(ByVal Value As Boolean)
                Me._IsTypeAhead = Value
            End Set
        End Property
        Public Property ShowDescription() As Boolean
            Get
                Return Me._ShowDescription
            End Get
            Set(ByVal Value As Boolean)
                Me._ShowDescription = Value
            End Set
        End Property
        Public Property AllowBlank() As Boolean
            Get
                Return Me._AllowBlank
            End Get
            Set(ByVal Value As Boolean)
                Me._AllowBlank = Value
            End Set
        End Property
        Public Property MetaPicklist() As MetaPicklist
            Get
                Return Me._MetaPicklist
            End Get
            Set(ByVal Value As MetaPicklist)
                Me._MetaPicklist = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Holds one layout file's name, type text and base64 contents until CreateLayout decodes them.
    ''' </summary>
    Public Class MetaLayout
        Public _Name As String
        Public Type As String
        Public Layout64 As String

        Public Property Name() As String
            Get
                Return Me._Name
            End Get
            Set(ByVal Value As String)
                Me._Name = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Holds one template file's name and base64 contents until CreateTemplate decodes them.
    ''' </summary>
    Public Class MetaTemplate
        Public _Name As String
        Public Template64 As String

        Public Property Name() As String
            Get
                Return Me._Name
            End Get
            Set(ByVal Value As String)
                Me._Name = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Parsed global script; CreateSchema copies these values into a new script object rather than
    ''' registering this one.
    ''' </summary>
    Public Class MetaScript
        Public Property Name() As String
        Public Property SourceCode As String
        Public Property TemplateVersion As String
        Public Property IsLocked As Boolean
        Public Property LockInfo As LockInfo
    End Class

    ''' <summary>
    ''' Orders fields by display name in reverse.
    ''' </summary>
    Public Class MetafieldComparer
        Implements System.Collections.Generic.IComparer(Of MetaField)

        ''' <summary>
        ''' Results of 1 and -1 from CompareTo are swapped; example: Alpha against Beta gives -1,
        ''' returned as 1, so Beta sorts first. A Nothing display name on x throws inside the Try
        ''' and yields 0.
        ''' </summary>
        Public Function Compare(ByVal x As SchemaImportHelper.MetaField, ByVal y As SchemaImportHelper.MetaField) As Integer Implements System.Collections.Generic.IComparer(Of SchemaImportHelper.MetaField).Compare
            Try
                Dim ret As Integer = x.FieldDisplayName.CompareTo(y.FieldDisplayName)

                If ret = 1 Then
                    Return -1
                ElseIf ret = -1 Then
                    Return 1
                Else
                    Return ret
                End If

            Catch
            End Try

            Return 0
        End Function
    End Class
#End Region

End Class
