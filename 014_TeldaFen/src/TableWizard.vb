' A multi-page wizard form that creates a new custom table or edits the settings of an existing
' one. Each page is a tab found by its key. Next runs BeforeTabChange, which checks the current
' page and copies its control values into form fields, then moves to NextTab. AfterTabChange then
' sets PreviousTab, NextTab and the button states. On the Finish page, CreateTable creates the
' table if none was assigned, applies the stored settings and adds or removes the Lookup and View
' menu items. Assigning CustomTable before the form is shown switches it to edit mode.
Imports Act.Framework
Imports Act.Framework.CustomEntities
Imports Act.UI

Public Class TableWizard
    Private _MetadataManager As MetaDataManager
    Private ReadOnly Property MetadataManager() As MetaDataManager
        Get
            Return _MetadataManager
        End Get
    End Property

    Public Sub New(ByVal MetadataManager As MetaDataManager)
        InitializeComponent()
        _MetadataManager = MetadataManager
    End Sub

    ''' <summary>
    ''' On load, a new table is blocked when the multi-table feature is absent and exactly one
    ''' custom table already exists. In that case the notice is shown and Close is called. An
    ''' existing table's image is copied into the picture box.
    ''' </summary>
    Private Sub GettingStartedWizard_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Me.CustomTable Is Nothing Then
            If Not MetadataManager.ContainsFeature(Globals.Features.MoreThanOneTable) Then
                If MetadataManager.CTM.CustomTables.Count = 1 Then
                    Globals.FeatureNotAvailable()
                    Close()
                End If
            End If
        End If

        If Not CustomTable Is Nothing Then
            If Not CustomTable.Image Is Nothing Then picImage.Image = CustomTable.Image
        End If

        ' NextTab and PreviousTab start as Nothing, so AfterTabChange must run here to set up
        ' navigation for the starting page.
        tabMain.SelectedTab = tabMain.Tabs(InitialTab)
        AfterTabChange(InitialTab)
    End Sub

    Public _CustomTable As CustomTable
    ''' <summary>
    ''' The setter fills every page's controls from the table and locks the name and link
    ''' checkboxes, so those values cannot be changed in edit mode. chkDisable is made visible only
    ''' here, so only existing tables can be disabled. It needs the controls built by
    ''' InitializeComponent in the constructor.
    ''' </summary>
    Public Property CustomTable() As CustomTable
        Get
            Return _CustomTable
        End Get
        Set(ByVal value As CustomTable)
            _CustomTable = value

            txtTableName.Enabled = False
            txtTableName.Text = Me.CustomTable.Name
            chkContact.Enabled = False
            chkCompany.Enabled = False
            chkGroup.Enabled = False
            chkOpportunity.Enabled = False

            chkContact.Checked = Me.CustomTable.AllowedLinkToContact
            chkCompany.Checked = Me.CustomTable.AllowedLinkToCompany
            chkGroup.Checked = Me.CustomTable.AllowedLinkToGroup
            chkOpportunity.Checked = Me.CustomTable.AllowedLinkToOpportunity

            chkTabContact.Checked = Me.CustomTable.ShowContactTab
            chkTabCompany.Checked = Me.CustomTable.ShowCompanyTab
            chkTabGroup.Checked = Me.CustomTable.ShowGroupTab
            chkTabOpportunity.Checked = Me.CustomTable.ShowOpportunityTab

            chkDisable.Visible = True
            chkDisable.Checked = Me.CustomTable.IsDisabled

            If Me.CustomTable.ShowInLookupMenu Then
                chkLookupMenuYes.Checked = True
            Else
                chkLookupMenuNo.Checked = True
            End If

            If Me.CustomTable.ShowListView Then
                chkViewMenuYes.Checked = True
            Else
                chkViewMenuNo.Checked = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' AfterTabChange sets both properties. Nothing marks the first page (Previous disabled) or the
    ''' last page (Next reads "Finish").
    ''' </summary>
    Public Property PreviousTab() As Infragistics.Win.UltraWinTabControl.UltraTab
    Public Property NextTab() As Infragistics.Win.UltraWinTabControl.UltraTab

    ''' <summary>
    ''' BeforeTabChange can set Cancel to keep the user on the current page. The move and
    ''' AfterTabChange happen only when it stays False.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        Dim Cancel As Boolean = False

        BeforeTabChange(tabMain.SelectedTab.Key, Cancel)
        If Cancel = False Then
            tabMain.SelectedTab = NextTab
            AfterTabChange(tabMain.SelectedTab.Key)
        End If
    End Sub

    ''' <summary>
    ''' Going back skips validation. Values already copied into the fields stay until that page is
    ''' passed again with Next.
    ''' </summary>
    Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevious.Click
        tabMain.SelectedTab = PreviousTab
        AfterTabChange(tabMain.SelectedTab.Key)
    End Sub


    'Variables used in the Wizard
    Dim TableName As String
    Dim LinkContact As Boolean
    Dim LinkCompany As Boolean
    Dim LinkGroup As Boolean
    Dim LinkOpportunity As Boolean

    Dim TabContact As Boolean
    Dim TabCompany As Boolean
    Dim TabGroup As Boolean
    Dim TabOpportunity As Boolean

    Dim ShowInLookupMenu As Boolean
    Dim ShowInViewMenu As Boolean

    Dim CreateRelationship As Boolean
    Dim OneToMany As Boolean
    Dim RelatedTable As CustomTable
    Dim ForeignKey As String
    Dim PrimaryFieldExisting As Field
    Dim PrimaryFieldNew As String

    ''' <summary>
    ''' The tab key that Load selects first. It must match one of the keys handled in
    ''' AfterTabChange.
    ''' </summary>
    Public InitialTab As String = "First Page"

    Private Sub BeforeTabChange(ByVal TabName As String, ByRef Cancel As Boolean)
        Select Case TabName
            Case "First Page"
            Case "Table Name"
                ' Name and link checks run only for a new table, because in edit mode those
                ' controls are locked.
                If CustomTable Is Nothing Then
                    If Trim(txtTableName.Text) = "" Then
                        MsgBox("You must enter a table name", MsgBoxStyle.Exclamation)
                        Cancel = True
                        Return
                    End If

                    ' This is a case-insensitive substring test, so a name such as "MyNotes" is
                    ' rejected because it contains "note".
                    If LCase(txtTableName.Text).Contains("note") OrElse LCase(txtTableName.Text).Contains("history") OrElse LCase(txtTableName.Text).Contains("activity") OrElse LCase(txtTableName.Text).Contains("opportunity") Then
                        MsgBox("Your table contains a reserved keyword that cannot be used.  Please choose a different table name.", MsgBoxStyle.Exclamation)
                        Cancel = True
                        Return
                    End If

                    ' The lookup uses the trimmed name. A result other than Nothing means a table
                    ' with that name already exists.
                    If Not MetadataManager.CTM.CustomTable(Trim(txtTableName.Text)) Is Nothing Then
                        MsgBox("That table already exists.  Please choose a different name", MsgBoxStyle.Exclamation)
                        Cancel = True
                        Return
                    End If

                    If Not chkContact.Checked AndAlso Not chkCompany.Checked AndAlso Not chkGroup.Checked AndAlso Not chkOpportunity.Checked Then
                        MsgBox("You must choose Contact and/or Company and/or Group", MsgBoxStyle.Exclamation)
                        Cancel = True
                        Return
                    End If

                    ' Only ASCII digits (48-57), upper case letters (65-90), lower case letters
                    ' (97-122) and spaces pass. For example, "Sales_2" fails at "_" (code 95).
                    For Each c As Char In txtTableName.Text
                        If (Asc(c) < 48 OrElse Asc(c) > 57) AndAlso (Asc(c) < 65 OrElse Asc(c) > 90) AndAlso (Asc(c) < 97 OrElse Asc(c) > 122) AndAlso c <> " " Then
                            MsgBox("You have one or more invalid characters in the table name.  Only 0 - 9 and A-Z are allowed.")
                            Cancel = True
                            Return
                        End If
                    Next

                End If

                TableName = Trim(txtTableName.Text)
                LinkContact = chkContact.Checked
                LinkCompany = chkCompany.Checked
                LinkGroup = chkGroup.Checked
                LinkOpportunity = chkOpportunity.Checked
                ' A Show Tab checkbox is enabled only when its entity is linked, so a tab cannot
                ' be shown for an unlinked entity.
                chkTabContact.Enabled = chkContact.Checked
                chkTabCompany.Enabled = chkCompany.Checked
                chkTabGroup.Enabled = chkGroup.Checked
                chkTabOpportunity.Enabled = chkOpportunity.Checked

                ' For a new table, each Show Tab box defaults to its link box. An existing table
                ' keeps the values loaded by the CustomTable setter.
                If CustomTable Is Nothing Then
                    chkTabContact.Checked = chkContact.Checked
                    chkTabCompany.Checked = chkCompany.Checked
                    chkTabGroup.Checked = chkGroup.Checked
                    chkTabOpportunity.Checked = chkOpportunity.Checked
                End If

            Case "Show Tab"
                TabContact = chkTabContact.Checked
                TabCompany = chkTabCompany.Checked
                TabGroup = chkTabGroup.Checked
                TabOpportunity = chkTabOpportunity.Checked
                ShowInLookupMenu = chkLookupMenuYes.Checked
                ShowInViewMenu = chkViewMenuYes.Checked

            ' If CreateTable fails, Cancel keeps the wizard open on the Finish page so the user
            ' can retry or close.
            Case "Finish"
                If Not CreateTable() Then
                    Cancel = True
                    Exit Sub
                End If
                Me.DialogResult = Windows.Forms.DialogResult.OK
                ' Cancel is set even on success so btnNext_Click does not try to select NextTab,
                ' which is Nothing on this page, after the form closes.
                Cancel = True
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Pages follow a fixed linear order: First Page, Table Name, Show Tab, Finish. The case
    ''' strings must match the tab keys.
    ''' </summary>
    Private Sub AfterTabChange(ByVal TabName As String)
        Select Case TabName
            Case "First Page"
                PreviousTab = Nothing
                NextTab = tabMain.Tabs("Table Name")
            Case "Table Name"
                PreviousTab = tabMain.Tabs("First Page")
                NextTab = tabMain.Tabs("Show Tab")
                txtTableName.Focus()
            Case "Show Tab"
                PreviousTab = tabMain.Tabs("Table Name")
                NextTab = tabMain.Tabs("Finish")
            Case "Finish"
                PreviousTab = tabMain.Tabs("Show Tab")
                NextTab = Nothing
        End Select

        If NextTab Is Nothing Then
            btnNext.Text = "Finish"
        Else
            btnNext.Text = "Next >>"
        End If

        If PreviousTab Is Nothing Then
            btnPrevious.Enabled = False
        Else
            btnPrevious.Enabled = True
        End If

    End Sub


    ''' <summary>
    ''' This only closes after a Yes answer. It returns DialogResult.Cancel, unlike the OK result
    ''' set when Finish succeeds.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        If MsgBox("The new table will not be created.  Are you sure you want to close this wizard?", CType(MsgBoxStyle.YesNo + MsgBoxStyle.Question, MsgBoxStyle)) = MsgBoxResult.Yes Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Returns False when the table or its settings could not be saved, so the wizard stays open.
    ''' </summary>
    Private Function CreateTable() As Boolean

        ' The updating flag stays raised for the whole save. The first Catch clears it itself
        ' because it returns before the second Try, whose Finally clears it in every other case.
        Globals.ShowUpdatingForm = True
        txtTableName.Text = Trim(txtTableName.Text)

        If CustomTable Is Nothing Then
            Try
                ' The ParentEntity flags are combined with Or, and each unchecked entity adds 0.
                ' For example, Contact and Group checked gives Contact Or Group. TableName is
                ' passed as both name and display name. Assigning through the property also runs
                ' the setter, which locks the page controls.
                Me.CustomTable = MetadataManager.CTM.CreateNewTable(TableName, TableName, CType(CInt(IIf(LinkContact, ParentEntity.Contact, 0)) Or CInt(IIf(LinkCompany, ParentEntity.Company, 0)) Or CInt(IIf(LinkGroup, ParentEntity.Group, 0)) Or CInt(IIf(LinkOpportunity, ParentEntity.Opportunity, 0)), ParentEntity))
            Catch ex As Exception
                Globals.ShowUpdatingForm = False
                Log.WriteToLog("There was an unexpected error creating the table.  Table not created.", ex, Log.DiagnosticLevel.ErrorLog)
                Return False
            End Try
        End If

        ' For a new table these settings are applied after it exists. A failure here leaves the
        ' table created but returns False.
        Try
            If Not Me.CustomTable Is Nothing Then

                Me.CustomTable.ShowContactTab = TabContact
                Me.CustomTable.ShowCompanyTab = TabCompany
                Me.CustomTable.ShowGroupTab = TabGroup
                Me.CustomTable.ShowOpportunityTab = TabOpportunity

                Me.CustomTable.ShowInLookupMenu = ShowInLookupMenu
                Me.CustomTable.ShowListView = ShowInViewMenu
                Me.CustomTable.IsDisabled = chkDisable.Checked
                If Not picImage Is Nothing Then Me.CustomTable.Image = picImage.Image

                ' Menu items are keyed by "Lookup/" or "View/" plus the table name. Each option
                ' either adds or removes its item, so turning a menu off in edit mode removes the
                ' existing entry.
                If ShowInLookupMenu Then
                    CreateLookupMenu()
                Else
                    Dim helper As New UIHelper(MetadataManager)
                    helper.RemoveMenuItem("Lookup/" & Me.CustomTable.Name)
                End If

                If ShowInViewMenu Then
                    CreateViewMenu()
                Else
                    Dim helper As New UIHelper(MetadataManager)
                    helper.RemoveMenuItem("View/" & Me.CustomTable.Name)
                End If

            End If


        Catch ex As Exception
            Log.WriteToLog("There was an unexpected error creating the table.  Your table was created successfully, but not all settings were applied.", ex, Log.DiagnosticLevel.ErrorLog)
            Return False
        Finally
            Globals.ShowUpdatingForm = False
        End Try
        Return True
    End Function


    ''' <summary>
    ''' The item is added only when a UI object is present. Its command runs the helper's
    ''' mnuCSELookup handler, and its caption is the table's display name.
    ''' </summary>
    Private Sub CreateLookupMenu()
        If Not MetadataManager.ActUI Is Nothing Then
            Dim helper As New UIHelper(MetadataManager)
            helper.AddMenuItem("Lookup/" & Me.CustomTable.Name, Me.CustomTable.DisplayName, New CommandHandler(AddressOf helper.mnuCSELookup), "Opport&unities")
        End If
    End Sub

    ''' <summary>
    ''' The View item works like the Lookup item, with the caption "&lt;display name&gt; List" and
    ''' the mnuCSEList handler.
    ''' </summary>
    Private Sub CreateViewMenu()
        If Not MetadataManager.ActUI Is Nothing Then
            Dim helper As New UIHelper(MetadataManager)
            helper.AddMenuItem("View/" & Me.CustomTable.Name, Me.CustomTable.DisplayName & " List", New CommandHandler(AddressOf helper.mnuCSEList), "Mini-c&alendar")
        End If
    End Sub

    Private Sub btnSelectImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectImage.Click
        Dim fileOpener As New OpenFileDialog()

        fileOpener.Filter = "Image Files|*.BMP;*.JPG;*.PNG;*.GIF"

        If fileOpener.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim oImage As System.Drawing.Image
            ' The file is read fully into a memory stream before the image is decoded, so the
            ' image does not keep the file open.
            oImage = System.Drawing.Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(fileOpener.FileName)))

            ' Sizes other than 32x32 only trigger a warning. The image is still used.
            If oImage.Width <> 32 OrElse oImage.Height <> 32 Then
                MsgBox("The image you chose is not 32x32 pixels.  Your image may become distored when viewed")
            End If


            Dim oldImage As System.Drawing.Image = picImage.Image
            picImage.Image = oImage
            ' The replaced image is disposed unless it is the one stored on the existing table,
            ' which still refers to it.
            If Not oldImage Is Nothing AndAlso (CustomTable Is Nothing OrElse Not oldImage Is CustomTable.Image) Then oldImage.Dispose()
        End If
        fileOpener.Dispose()
    End Sub


End Class
