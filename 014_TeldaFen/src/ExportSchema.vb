' Lets the user choose which parts of a database's metadata to write into one export file: custom
' tables, main entities, template files, layout files and global scripts. On load, four checked
' lists are filled from the metadata manager and from the workgroup's Templates and Layouts
' folders. Each export check box shows or hides its own list. On OK, the checked items are
' collected into lists of names or file paths, the user is warned if any chosen table or script is
' locked, and everything is handed to MetadataManager.Save.
Option Strict On
Option Explicit On

Imports Act.UI.LayoutDesigner

Public Class ExportSchema
    Inherits BaseDialog

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' The manager passed in here is read by both the Load and OK handlers, so it must be set
    ''' before the form is shown.
    ''' </summary>
    Public Sub New(ByVal MetadataManager As MetaDataManager)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        _MetadataManager = MetadataManager

    End Sub

#End Region

    Private _MetadataManager As MetaDataManager
    Private ReadOnly Property MetadataManager() As MetaDataManager
        Get
            Return _MetadataManager
        End Get
    End Property

    ''' <summary>
    ''' Pairs a full file path with its bare file name. The checked lists show the name through
    ''' DisplayMember "Name", while the OK handler reads Path. It is used for both template and
    ''' layout files.
    ''' </summary>
    Private Class TemplateFile
        Public Path As String
        Public _Name As String

        Public Sub New(ByVal Path As String, ByVal Name As String)
            Me.Path = Path
            Me._Name = Name
        End Sub

        Public ReadOnly Property Name() As String
            Get
                Return _Name
            End Get
        End Property
    End Class

    Private Sub ExportSchema_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' The end of this handler assigns the text box again with a name built from the current
        ' database, so this desktop default is replaced before the user sees the form.
        Me.txtFileName.Text = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\Norreren Designer Export.dna.xml"
        Me.chkExportCustomEntities.Checked = True
        Me.chkExportMainEntities.Checked = True
        Me.chkExportLayouts.Checked = True
        Me.chkExportACTScripts.Checked = True
        ' Templates start unexported, so their list is hidden by the CheckedChanged handler even
        ' though every template item is added checked.
        Me.chkExportTemplates.Checked = False

        Me.chkCustomEntities.DisplayMember = "DisplayName"
        For Each tbl As CustomTable In MetadataManager.CTM.CustomTables()
            ' Add returns the new item's index, which is needed to check it. Sorting is switched
            ' on only after all tables are in, and it reorders the items already added.
            Dim index As Integer = Me.chkCustomEntities.Items.Add(tbl)
            Me.chkCustomEntities.SetItemChecked(index, True)
        Next
        Me.chkCustomEntities.Sorted = True

        Me.chkTemplates.DisplayMember = "Name"
        ' GetFiles returns full paths and throws if the Templates folder does not exist.
        Dim templateFiles() As String = System.IO.Directory.GetFiles(MetadataManager.ActFwk.SupplementalFileManager.Workgroup.Path & "\Templates", "*.adtd")
        For Each fileItem As String In templateFiles
            Me.chkTemplates.Items.Add(New TemplateFile(fileItem, System.IO.Path.GetFileName(fileItem)), True)
        Next

        Me.chkGlobalScripts.DisplayMember = "Name"
        For Each script As Scripting.Script In MetadataManager.ScriptManager.Scripts()
            ' Only scripts triggered by the ACT event are offered, and they start unchecked.
            If script.TriggerEvent = Scripting.ScriptManager.Events.ACT Then
                Me.chkGlobalScripts.Items.Add(script)
            End If
        Next

        Me.chkLayouts.DisplayMember = "Name"

        ' Act! Layouts
        Dim currentLayoutFullName As String = MetadataManager.ActUI.UILayoutDesignerManager.GetCurrentLayout(LayoutType.ActLayout).fileName

        Dim layoutFiles() As String = System.IO.Directory.GetFiles(MetadataManager.ActFwk.SupplementalFileManager.Workgroup.Path & "\Layouts", "*.cly")
        For Each fileItem As String In layoutFiles
            Me.chkLayouts.Items.Add(New TemplateFile(fileItem, System.IO.Path.GetFileName(fileItem)), fileItem = currentLayoutFullName)
        Next

        ' Act! Web Access
        layoutFiles = System.IO.Directory.GetFiles(MetadataManager.ActFwk.SupplementalFileManager.Workgroup.Path & "\Layouts", "*.aly")
        Dim currentActWebLayoutFullName As String = MetadataManager.ActUI.UILayoutDesignerManager.GetCurrentLayout(LayoutType.ActWebAccess).fileName

        For Each fileItem As String In layoutFiles
            Me.chkLayouts.Items.Add(New TemplateFile(fileItem, System.IO.Path.GetFileName(fileItem)), fileItem = currentActWebLayoutFullName)
        Next

        ' Act! Go
        layoutFiles = System.IO.Directory.GetFiles(MetadataManager.ActFwk.SupplementalFileManager.Workgroup.Path & "\Layouts", "*.gly")
        Dim currentGoLayoutFullName As String = MetadataManager.ActUI.UILayoutDesignerManager.GetCurrentLayout(LayoutType.ActGo).fileName

        For Each fileItem As String In layoutFiles
            Me.chkLayouts.Items.Add(New TemplateFile(fileItem, System.IO.Path.GetFileName(fileItem)), fileItem = currentGoLayoutFullName)
        Next

        ' Act! Online Services
        layoutFiles = System.IO.Directory.GetFiles(MetadataManager.ActFwk.SupplementalFileManager.Workgroup.Path & "\Layouts", "*.oly")
        Dim currentOnlineLayoutFullName As String = MetadataManager.ActUI.UILayoutDesignerManager.GetCurrentLayout(LayoutType.ActOnlineServices).fileName

        For Each fileItem As String In layoutFiles
            Me.chkLayouts.Items.Add(New TemplateFile(fileItem, System.IO.Path.GetFileName(fileItem)), fileItem = currentOnlineLayoutFullName)
        Next

        ' With a current database named "Sales", the box gets the desktop path followed by "\Sales
        ' Export.dna.xml".
        Me.txtFileName.Text = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\" & MetadataManager.ActFwk.CurrentDatabase & " Export.dna.xml"
    End Sub

    Protected Overrides Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The base handler runs first. Setting DialogResult to None afterwards keeps the dialog
        ' open.
        MyBase.btnOK_Click(sender, e)

        If Me.txtFileName.Text.Length = 0 Then
            MsgBox("You must enter a filename before you can save.", MsgBoxStyle.Information)
            Me.DialogResult = Windows.Forms.DialogResult.None
            Exit Sub
        End If

        ' Set only for checked custom tables or scripts that are locked. Templates and layouts
        ' never set it.
        Dim hasLockedItems As Boolean = False


        Dim description As String = Me.txtDescription.Text
        Dim exportCustomEntities As Boolean = Me.chkExportCustomEntities.Checked

        Dim customEntities As ArrayList = New ArrayList()
        If Me.chkExportCustomEntities.Checked Then
            For Each item As CustomTable In Me.chkCustomEntities.CheckedItems
                customEntities.Add(item.Name)
                ' The lock state is read from the table fetched again from the manager by name,
                ' not from the list item itself.
                Dim table As CustomTable = MetadataManager.CTM.CustomTable(item.Name)

                If table.IsLocked Then
                    hasLockedItems = True
                End If
            Next
        End If

        Dim templates As ArrayList = New ArrayList
        If Me.chkExportTemplates.Checked Then
            For Each item As TemplateFile In Me.chkTemplates.CheckedItems
                ' Templates and layouts are exported by full path, while tables and scripts are
                ' exported by name.
                templates.Add(item.Path)
            Next
        End If

        Dim customLayouts As ArrayList = New ArrayList()
        If Me.chkExportLayouts.Checked Then
            For Each item As TemplateFile In Me.chkLayouts.CheckedItems
                customLayouts.Add(item.Path)
            Next
        End If

        Dim exportScripts As Boolean = Me.chkExportACTScripts.Checked

        Dim globalScripts As ArrayList = New ArrayList
        If Me.chkExportACTScripts.Checked Then
            For Each item As Scripting.Script In Me.chkGlobalScripts.CheckedItems

                globalScripts.Add(item.Name)

                If item.IsLocked Then
                    hasLockedItems = True
                End If
            Next
        End If

        If hasLockedItems Then
            ' Answering No leaves the dialog open and saves nothing. Yes falls through to the
            ' save.
            If MsgBox("You have selected some items which are locked.  If you import these items into a database that has not purchased those items from the Solution Place, they will not work.  Do you want to continue?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Question") = MsgBoxResult.No Then
                Me.DialogResult = Windows.Forms.DialogResult.None
                Return
            End If
        End If

        ' Main entities have no item list. Only the check box state is passed, alongside the three
        ' flags and four lists built above.
        Me.MetadataManager.Save(Me.txtFileName.Text, description, exportCustomEntities, Me.chkExportMainEntities.Checked, exportScripts, customEntities, templates, customLayouts, globalScripts)
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim sfd As New SaveFileDialog()
        ' The desktop is only a starting point. InitialDirectory is reset below to the folder of
        ' whichever file name is chosen here, so a path already in the text box opens in its own
        ' folder.
        sfd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        If String.IsNullOrEmpty(Me.txtFileName.Text) Then
            sfd.FileName = sfd.InitialDirectory & "\Norreren Designer Export.dna.xml"
        Else
            sfd.FileName = Me.txtFileName.Text
        End If

        sfd.Filter = "(*.dna.xml)|*.dna.xml"

        sfd.InitialDirectory = System.IO.Path.GetDirectoryName(sfd.FileName)

        Dim dr As DialogResult = sfd.ShowDialog(Me)

        ' Any other result, such as Cancel, leaves the text box unchanged.
        If dr = Windows.Forms.DialogResult.OK OrElse dr = Windows.Forms.DialogResult.Yes Then
            Me.txtFileName.Text = sfd.FileName
        End If
    End Sub

    Private Sub chkExportCustomEntities_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkExportCustomEntities.CheckedChanged
        ' Hiding a list keeps its checked items, but the OK handler skips that list whenever its
        ' export box is off.
        Me.chkCustomEntities.Visible = chkExportCustomEntities.Checked
    End Sub

    Private Sub chkExportTemplates_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkExportTemplates.CheckedChanged
        Me.chkTemplates.Visible = chkExportTemplates.Checked
    End Sub

    Private Sub chkExportLayouts_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkExportLayouts.CheckedChanged
        Me.chkLayouts.Visible = chkExportLayouts.Checked
    End Sub

    Private Sub chkExportACTScripts_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkExportACTScripts.CheckedChanged
        Me.chkGlobalScripts.Visible = chkExportACTScripts.Checked
    End Sub


End Class
