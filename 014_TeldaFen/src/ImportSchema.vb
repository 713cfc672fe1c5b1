' Provides a dialog for picking a schema file ending in .dna.xml, either from a tree built over
' the template folder or through a file dialog. It previews the file's tables, layouts, designer
' templates and scripts as checked lists and imports the checked items. Each way of choosing a
' file sets ImportFile and then calls LoadSchema, which has the shared SchemaImportHelper parse
' the file and fill the four lists. The helper is created in the Load handler, so LoadSchema and
' the import and log buttons depend on that handler having run first. Importing hands the checked
' items back to the same helper, which also supplies the log text saved to the desktop.
Imports Infragistics.Win.UltraWinTree
Imports System.IO
Imports System.Xml

Public Class ImportSchema

    ''' <summary>
    ''' Created once on form load and reused for every file chosen. LoadSchema fills its MetaTables,
    ''' MetaLayouts, MetaTemplates and MetaScripts, and btnImport_Click passes the checked ones back
    ''' to it.
    ''' </summary>
    Private SIH As SchemaImportHelper
    ''' <summary>
    ''' Full path of the schema file. A caller may set it before the form loads, and tree selection
    ''' or the file dialog replaces it. Nothing or empty means no file is chosen.
    ''' </summary>
    Public ImportFile As String

    Private ReadOnly Property MetadataManager() As MetaDataManager
        Get
            Return _MetadataManager
        End Get
    End Property
    Private _MetadataManager As MetaDataManager

    ''' <summary>
    ''' The manager is only stored here; the helper that needs it is built later, in the Load
    ''' handler.
    ''' </summary>
    Public Sub New(ByVal MetadataManager As MetaDataManager)
        InitializeComponent()
        _MetadataManager = MetadataManager
    End Sub

    Private Sub ImportSchema_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Must run before LoadSchema below, which both configures and reads this helper.
        SIH = New SchemaImportHelper(MetadataManager)

        Me.ShowCancelButton = False
        btnImport.Enabled = False
        btnSaveLog.Enabled = False

        ' If() turns a Nothing path into an empty string before the Path call. For
        ' C:\T\Sales.dna.xml, GetFileNameWithoutExtension gives Sales.dna and the Replace leaves
        ' Sales.
        txtFilename.Text = Path.GetFileNameWithoutExtension(If(ImportFile, "")).Replace(".dna", "")

        If Not String.IsNullOrEmpty(ImportFile) Then
            ' Only a path set before the form was shown is previewed automatically.
            LoadSchema()
        End If

        LoadTemplateList()

    End Sub

    ''' <summary>
    ''' Rebuilds the tree as a single Main root holding the template files found directly in
    ''' Globals.TemplateFolder. If that folder does not exist, the tree is left as it was.
    ''' </summary>
    Private Sub LoadTemplateList()

        'Clear the list before actually trying to load it
        If Directory.Exists(Globals.TemplateFolder) Then
            Me.treeTemplates.Nodes.Clear()
            Dim mainNode As UltraTreeNode = Me.treeTemplates.Nodes.Add("Main", "Main")
            mainNode.LeftImages.Add(My.Resources.Home)

            AddFiles(Globals.TemplateFolder, mainNode)

            mainNode.Expanded = True
        End If

    End Sub

    ''' <summary>
    ''' Adds a node keyed by the folder's full path. It then recurses into each subfolder whose path
    ''' does not contain Updates, and adds the folder's own files last, so subfolders come before
    ''' files under each node.
    ''' </summary>
    Private Sub AddFolder(ByVal FolderName As String, ByVal ParentNode As UltraTreeNode)

        'Add Node For this Folder
        Dim ThisNode As UltraTreeNode = ParentNode.Nodes.Add(FolderName, New DirectoryInfo(FolderName).Name)
        ThisNode.LeftImages.Add(My.Resources.OpenFolder)

        'Add Child Folders
        For Each childFolder As String In Directory.GetDirectories(FolderName)
            If Not childFolder.Contains("Updates") Then AddFolder(childFolder, ThisNode)
        Next

        'Add Files in this folder
        AddFiles(FolderName, ThisNode)

    End Sub

    ''' <summary>
    ''' Adds one leaf per *.dna.xml file, keyed by the parent key, a backslash and the short name.
    ''' The full path is kept in Tag, which the AfterSelect handler uses to tell files from folders.
    ''' </summary>
    Private Sub AddFiles(ByVal FolderName As String, ByVal ParentNode As UltraTreeNode)

        'Add Files to tree (treeList)
        For Each File As String In Directory.GetFiles(FolderName, "*.dna.xml")
            Try
                Dim Description As String = ""

                Dim contents As String
                Dim freader As New IO.StreamReader(File)
                contents = freader.ReadToEnd
                freader.Close()

                Dim settings As New XmlReaderSettings

                Dim reader As XmlReader = XmlReader.Create(New StringReader(contents), settings)
                ' Reads forward until the first MetadataManager element or the end of input. At
                ' the end, NodeType is None, so a file without that element stops here instead of
                ' looping forever.
                Do
                    reader.Read()
                Loop Until (reader.NodeType = XmlNodeType.Element AndAlso reader.Name = "MetadataManager") OrElse _
                      reader.NodeType = XmlNodeType.None

                Description = reader("Description")


                reader.Close()


                ' Same naming rule as the file box: Reports.dna.xml becomes Reports.
                Dim NodeText As String = Path.GetFileNameWithoutExtension(File).Replace(".dna", "")
                Dim ThisNode As UltraTreeNode = ParentNode.Nodes.Add(ParentNode.Key & "\" & NodeText, NodeText)
                ThisNode.Tag = File
                ThisNode.LeftImages.Add(My.Resources.Component)


            Catch ex As XmlException

            Catch ex As Exception
                ' Malformed XML is skipped silently by the catch above. Any other failure is
                ' logged, and the loop moves on to the next file.
                Log.WriteToLog("Error loading template list", ex, Log.DiagnosticLevel.ErrorLog)
            End Try



        Next

    End Sub

    Private Sub treeTemplates_AfterSelect(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinTree.SelectEventArgs) Handles treeTemplates.AfterSelect

        ' Only file nodes carry a Tag. Choosing the Main node or a folder node, or clearing the
        ' selection, falls to the Else branch and resets the form.
        If e.NewSelections.Count > 0 AndAlso e.NewSelections(0).Tag IsNot Nothing Then
            Dim Key As String = treeTemplates.SelectedNodes.Item(0).Key
            ImportFile = (Key & ".dna.xml")
            txtFilename.Text = Path.GetFileNameWithoutExtension(ImportFile).Replace(".dna", "")
            ' The Tag holds the file's real path, which is what LoadSchema opens.
            ImportFile = e.NewSelections(0).Tag.ToString
            LoadSchema()
        Else
            ImportFile = ""
            txtFilename.Text = ""
            lstTables.Items.Clear()
            lstLayouts.Items.Clear()
            lstTemplates.Items.Clear()
            lstScripts.Items.Clear()
            btnImport.Enabled = False
        End If
    End Sub

    Private Sub btnOpenFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenFile.Click
        Dim fDialog As New OpenFileDialog

        fDialog.Filter = "(*.dna.xml)|*.dna.xml"


        ' Cancelling leaves the current file and lists untouched.
        If fDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            txtFilename.Text = Path.GetFileNameWithoutExtension(fDialog.FileName).Replace(".dna", "")
            ImportFile = fDialog.FileName
            LoadSchema()
        End If
    End Sub

    ''' <summary>
    ''' Reads a file or connection and loads the data
    ''' </summary>
    ''' <remarks>This should only be used when handling an uncompiled schema.  Any time we are dealing with a compiled schema, the process should be different</remarks>
    Private Sub LoadSchema()
        ' A missing or empty path clears all four lists and disables Import instead of raising an
        ' error.
        If File.Exists(ImportFile) Then
            Dim locked As Boolean = False
            ' The form's log list is assigned to the helper before the file is parsed.
            SIH.lstLogs = lstLogs
            SIH.GetMetaDataFromFile(ImportFile)

            '------------------------------
            'Tables
            '------------------------------
            lstTables.Items.Clear()
            lstTables.DisplayMember = "TableName"
            For Each mTable As SchemaImportHelper.MetaTable In SIH.MetaTables
                ' Activity, History and Note tables never appear in the list, so btnImport_Click
                ' never passes them on. Every table, listed or not, still counts toward the lock
                ' warning.
                If mTable.TableName <> "Activity" AndAlso mTable.TableName <> "History" AndAlso mTable.TableName <> "Note" Then
                    ' Items are the helper's own objects, shown by TableName and checked by
                    ' default. The import therefore reads them straight back out of CheckedItems.
                    lstTables.Items.Add(mTable, True)
                End If
                If mTable.IsLocked Then
                    locked = True
                End If
            Next

            '------------------------------
            'Layouts
            '------------------------------
            lstLayouts.Items.Clear()
            lstLayouts.DisplayMember = "Name"
            For Each mLayout As SchemaImportHelper.MetaLayout In SIH.MetaLayouts
                lstLayouts.Items.Add(mLayout, True)
            Next

            '-------------------------------
            'Designer templates
            '-------------------------------
            lstTemplates.Items.Clear()
            lstTemplates.DisplayMember = "Name"
            For Each mTemplate As SchemaImportHelper.MetaTemplate In SIH.MetaTemplates
                lstTemplates.Items.Add(mTemplate, True)
            Next

            '-------------------------------
            'Designer scripts
            '-------------------------------
            lstScripts.Items.Clear()
            lstScripts.DisplayMember = "Name"
            For Each mScript As SchemaImportHelper.MetaScript In SIH.MetaScripts
                lstScripts.Items.Add(mScript, True)
            Next

            '--- Buttons
            btnImport.Enabled = True
            btnSaveLog.Enabled = True

            ' The warning appears at most once per load and depends only on tables, not on
            ' layouts, templates or scripts.
            If locked Then
                MsgBox("The schema you have selected contains locked items.  If you import these items without having purchased them from the Solution Place, they will not work.")

            End If

        Else
            lstTables.Items.Clear()
            lstLayouts.Items.Clear()
            lstTemplates.Items.Clear()
            lstScripts.Items.Clear()
            btnImport.Enabled = False
        End If
    End Sub

    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click

        ' Checks again that the file still exists at import time; if it does not, only a message
        ' is shown.
        If IO.File.Exists(ImportFile) Then
            'Build some arraylists of everything to be imported
            Dim chosenTables As New ArrayList
            Dim chosenLayouts As New ArrayList
            Dim chosenTemplates As New ArrayList
            Dim chosenScripts As New ArrayList
            ' Each checked item is cast back to its helper type. This holds because LoadSchema
            ' fills these lists only with objects of these types.
            For Each mTable As SchemaImportHelper.MetaTable In lstTables.CheckedItems
                chosenTables.Add(mTable)
            Next

            For Each mLayout As SchemaImportHelper.MetaLayout In lstLayouts.CheckedItems
                chosenLayouts.Add(mLayout)
            Next

            For Each mTemplate As SchemaImportHelper.MetaTemplate In lstTemplates.CheckedItems
                chosenTemplates.Add(mTemplate)
            Next

            For Each mScript As SchemaImportHelper.MetaScript In lstScripts.CheckedItems
                chosenScripts.Add(mScript)
            Next


            '________________________
            'Actually Import Stuff
            lblComplete.Visible = False
            ' These controls stay disabled while the helper runs and are re-enabled afterwards.
            btnOpenFile.Enabled = False
            lstTables.Enabled = False
            lstLayouts.Enabled = False
            lstTemplates.Enabled = False
            btnImport.Enabled = False
            grpLog.Visible = True

            ' Schema items are created first from the chosen lists, and then designer metadata is
            ' read again from the same file.
            SIH.CreateSchema(chosenTables, chosenLayouts, chosenTemplates, chosenScripts)
            SIH.CreateDesignerMetadataFromFile(ImportFile)

            btnOpenFile.Enabled = True
            lstTables.Enabled = True
            lstLayouts.Enabled = True
            lstTemplates.Enabled = True
            btnImport.Enabled = True
            lblComplete.Visible = True

        Else
            MsgBox("File Not Found!", MsgBoxStyle.Information, "Not Found")
        End If

    End Sub

    Private Sub btnSaveLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveLog.Click
        Try
            ' Writes importLog.txt on the desktop, replacing any file of that name. Any failure is
            ' reported, and Exit Sub skips the success message.
            Dim sw As New StreamWriter(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\importLog.txt")
            sw.Write(SIH.ImportLog)
            sw.Flush()
            sw.Close()
        Catch ex As Exception
            MsgBox("There was a problem saving the log file to your desktop.  " & ex.Message, MsgBoxStyle.Critical)
            Exit Sub
        End Try

        MsgBox("The log has been saved to your desktop.", MsgBoxStyle.Information)

    End Sub

    Private Sub lnkBackupDatabase_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkBackupDatabase.LinkClicked
        ' Locates the UI Maintenance Manager and starts the Backup window
        MetadataManager.ActUI.UIMaintenanceManager.BackupDatabase()
    End Sub

    Private Sub lblNote_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblNote.LinkClicked
        ' Add the notation instructing users on the changed behavior after the import
        MsgBox("Please take note that if you import a schema over an existing set of tables and screens, the screens that import will now overwite existing screens.  This is a change from the way that imports were done before.", MsgBoxStyle.Information)
    End Sub
End Class
