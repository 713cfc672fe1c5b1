' Walks the user through a fixed chain of tab pages to define a parent-child relationship between
' tables known to a MetaDataManager, or to edit one, and then creates or modifies it through that
' manager. Each Next click first runs BeforeTabChange for the page being left, which checks its
' input, stores choices in private fields and fills the controls of the following pages. The
' wizard moves to NextTab and calls AfterTabChange only if Cancel stays False, and AfterTabChange
' then sets the page title and the PreviousTab/NextTab pair. Setting the public Relationship field
' before the dialog is shown switches it into edit mode, which preloads values and locks the parts
' that cannot change.
Imports Act.Framework.Collections
Imports Infragistics.Win.UltraWinTabControl

Public Class RelationshipCreationWizard
    Inherits BaseDialog

    Private _MetadataManager As MetaDataManager
    ''' <summary>
    ''' InitializeComponent has to run before anything else so the tab and combo controls exist when
    ''' Load fires.
    ''' </summary>
    Public Sub New(ByVal MetadataManager As MetaDataManager)
        InitializeComponent()
        _MetadataManager = MetadataManager
    End Sub
    ''' <summary>
    ''' Load only sets up navigation for the first page; the table lists are filled later, when the
    ''' first page is left by Next.
    ''' </summary>
    Private Sub GettingStartedWizard_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AfterTabChange("First Page")
    End Sub


    Private ReadOnly Property MetadataManager() As MetaDataManager
        Get
            Return _MetadataManager
        End Get
    End Property

    ''' <summary>
    ''' AfterTabChange rewrites both properties on every page change; Nothing means there is no page
    ''' in that direction.
    ''' </summary>
    Property PreviousTab() As UltraTab

    Property NextTab() As UltraTab

    ''' <summary>
    ''' Cancel is passed ByRef so the validation for the current page can keep the wizard where it
    ''' is.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        Dim Cancel As Boolean = False
        BeforeTabChange(tabMain.SelectedTab.Key, Cancel)

        If Not Cancel = True Then
            tabMain.SelectedTab = NextTab
            AfterTabChange(tabMain.SelectedTab.Key)
        End If
    End Sub
    ''' <summary>
    ''' Going back skips all validation; the button is disabled when PreviousTab is Nothing, so this
    ''' never selects an empty tab.
    ''' </summary>
    Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevious.Click
        tabMain.SelectedTab = PreviousTab
        AfterTabChange(tabMain.SelectedTab.Key)

    End Sub
    ''' <summary>
    ''' When this is not Nothing the wizard edits this relationship instead of creating a new one.
    ''' </summary>
    Public Relationship As Relationship
    ''' <summary>
    ''' These fields are filled while pages are validated: the tables when the table page is left,
    ''' then ForeignKey and the primary field choices on later pages. CreateRelationship reads the
    ''' controls again rather than these fields.
    ''' </summary>
    Private ParentTable As ACTEntity
    Private ChildTable As CustomTable
    Private ForeignKey As String
    Private PrimaryFieldExisting As Field
    Private PrimaryFieldNew As String
    ''' <summary>
    ''' Hold the label texts with their {PARENTTABLE} and {CHILDTABLE} placeholders, captured the
    ''' first time the table page is left.
    ''' </summary>
    Private ForeignKeyLabelTemplate As String
    Private DisplayNameLabelTemplate As String

    Private Sub BeforeTabChange(ByVal TabName As String, ByRef Cancel As Boolean)
        Select Case TabName
            Case "First Page"
                ' Both lists are cleared and rebuilt each time the first page is left, so going
                ' back and forward adds no duplicates. The parent list gets five built-in entity
                ' types and then every custom table, while the child list gets only custom tables,
                ' which is why the cast to CustomTable later holds.
                cboParentTable.Items.Clear()
                cboChildTable.Items.Clear()
                cboParentTable.Items.Add(MetadataManager.ATM(MetaDataManager.EntityTypes.Activity))
                cboParentTable.Items.Add(MetadataManager.ATM(MetaDataManager.EntityTypes.Opportunity))
                cboParentTable.Items.Add(MetadataManager.ATM(MetaDataManager.EntityTypes.Contact))
                cboParentTable.Items.Add(MetadataManager.ATM(MetaDataManager.EntityTypes.Company))
                cboParentTable.Items.Add(MetadataManager.ATM(MetaDataManager.EntityTypes.Group))

                For Each BPO As CustomTable In MetadataManager.CTM.CustomTables
                    cboParentTable.Items.Add(BPO)
                Next
                For Each BPO As CustomTable In MetadataManager.CTM.CustomTables
                    cboChildTable.Items.Add(BPO)
                Next
                cboParentTable.DisplayMember = "DisplayName"
                cboChildTable.DisplayMember = "DisplayName"
                ' In edit mode the existing tables, foreign key and name are preselected, and the
                ' table and key controls are locked so only the name, display field and screen can
                ' change.
                If Me.Relationship IsNot Nothing Then
                    cboParentTable.SelectedItem = Me.Relationship.ParentTable
                    cboChildTable.SelectedItem = Me.Relationship.ChildTable
                    txtForeignKey.Text = Me.Relationship.ChildTableFieldName
                    txtName.Text = Me.Relationship.RelationshipName
                    cboParentTable.Enabled = False
                    cboChildTable.Enabled = False
                    txtForeignKey.Enabled = False
                    txtNewPrimaryField.Enabled = False
                End If

            Case "Create Relationship"
                If cboParentTable.SelectedItem Is Nothing Then
                    MsgBox("You must select a parent table", MsgBoxStyle.Exclamation)
                    Cancel = True
                    Exit Sub
                End If
                If cboChildTable.SelectedItem Is Nothing Then
                    MsgBox("You must select a child table", MsgBoxStyle.Exclamation)
                    Cancel = True
                    Exit Sub
                End If

                ' Is compares references, so this catches the same custom table object chosen in
                ' both lists.
                If cboParentTable.SelectedItem Is cboChildTable.SelectedItem Then
                    MsgBox("The parent and child table cannot be the same", MsgBoxStyle.Information)
                    Cancel = True
                    Exit Sub
                End If

                ParentTable = DirectCast(cboParentTable.SelectedItem, ACTEntity)
                ChildTable = DirectCast(cboChildTable.SelectedItem, CustomTable)

                ' Only Contact, Company and Group parents are checked against the child table's
                ' link flags; other parent types pass this test.
                If (ChildTable.AllowedLinkToContact = False AndAlso ParentTable.EntityType = MetaDataManager.EntityTypes.Contact) _
                    OrElse (ChildTable.AllowedLinkToCompany = False AndAlso ParentTable.EntityType = MetaDataManager.EntityTypes.Company) _
                    OrElse (ChildTable.AllowedLinkToGroup = False AndAlso ParentTable.EntityType = MetaDataManager.EntityTypes.Group) Then
                    MsgBox("This child table cannot be linked to this parent table.", MsgBoxStyle.Information)
                    Cancel = True
                    Exit Sub
                End If

                ForeignKey = txtForeignKey.Text

                ' The original label text with its placeholders is kept, so later passes fill it
                ' again with the current tables.
                If ForeignKeyLabelTemplate Is Nothing Then
                    ForeignKeyLabelTemplate = lblForeignKey.Text
                    DisplayNameLabelTemplate = lblDisplayName.Text
                End If
                ' Each label is rebuilt from the stored template, not from its current text. For
                ' example, a template "{CHILDTABLE} links to {PARENTTABLE}" with parent Contact
                ' and child Projects becomes "Projects links to Contact", and it is refilled if
                ' the tables change later.
                lblForeignKey.Text = ForeignKeyLabelTemplate.Replace("{PARENTTABLE}", ParentTable.DisplayName)
                lblForeignKey.Text = lblForeignKey.Text.Replace("{CHILDTABLE}", ChildTable.DisplayName)

                lblDisplayName.Text = DisplayNameLabelTemplate.Replace("{PARENTTABLE}", ParentTable.DisplayName)
                lblDisplayName.Text = lblDisplayName.Text.Replace("{CHILDTABLE}", ChildTable.DisplayName)

                ' The foreign key name defaults to the parent's display name; for Contact, Company
                ' and Group it is replaced below.
                txtForeignKey.Text = ParentTable.DisplayName

                ' The blank first entry stands for "no existing field"; the Display Name page
                ' treats a selection whose text is empty as no selection. Fields without a display
                ' name are left out.
                cboPrimaryField.Items.Clear()
                cboPrimaryField.Items.Add("")
                For Each FLD As Field In ParentTable.FieldDescriptors
                    If FLD.DisplayName <> "" Then
                        cboPrimaryField.Items.Add(FLD)
                    End If
                Next
                cboPrimaryField.DisplayMember = "DisplayName"

                cboScreen.Items.Clear()

                ' A screen can be chosen only for Contact, Company, Group or custom entity
                ' parents. Otherwise the list stays empty and disabled, and the Screen page then
                ' passes because it has no items.
                If ParentTable.EntityType <> MetaDataManager.EntityTypes.Contact AndAlso _
                        ParentTable.EntityType <> MetaDataManager.EntityTypes.Company AndAlso _
                        ParentTable.EntityType <> MetaDataManager.EntityTypes.Group AndAlso _
                        ParentTable.EntityType <> MetaDataManager.EntityTypes.CustomEntity Then
                    cboScreen.Enabled = False
                Else
                    cboScreen.Enabled = True
                    cboScreen.DisplayMember = "Name"

                    For Each screen As Layout.Screen In ChildTable.Screens
                        cboScreen.Items.Add(screen)
                    Next

                    ' In edit mode the relationship's screen is preselected; a new relationship
                    ' defaults to the first screen, if there is one.
                    If Me.Relationship IsNot Nothing Then
                        cboScreen.SelectedItem = Me.Relationship.Screen
                    Else
                        If cboScreen.Items.Count > 0 Then
                            cboScreen.SelectedIndex = 0
                        End If
                    End If
                End If

                ' A new relationship gets a default name made from the displayed table names, for
                ' example "Contact - Projects".
                If Me.Relationship IsNot Nothing Then
                    cboPrimaryField.SelectedItem = Me.Relationship.ParentTableDisplayField
                Else
                    txtName.Text = cboParentTable.Text & " - " & cboChildTable.Text
                End If


                ' This is true only when the item's runtime type is ACTEntity itself or one of its
                ' base types. Items of a derived type keep the new-field box enabled. In edit mode
                ' the box stays locked.
                If Me.Relationship IsNot Nothing OrElse cboParentTable.SelectedItem.GetType.IsAssignableFrom(GetType(ACTEntity)) Then
                    txtNewPrimaryField.Enabled = False
                Else
                    txtNewPrimaryField.Enabled = True
                End If

                ' This test uses the displayed text, not the entity type. For these three parents
                ' the key is filled with "NOT USED" and locked; for others it is unlocked only
                ' when creating, so in edit mode it stays locked from the first page.
                If cboParentTable.Text = "Contact" OrElse cboParentTable.Text = "Company" OrElse cboParentTable.Text = "Group" Then
                    txtForeignKey.Enabled = False
                    txtForeignKey.Text = "NOT USED"
                ElseIf Me.Relationship Is Nothing Then
                    txtForeignKey.Enabled = True
                End If

            Case "Foreign Key"
                ' A blank or whitespace-only key is refused; "NOT USED" passes this test.
                If Trim(txtForeignKey.Text) = "" Then
                    MsgBox("You must type in a value", MsgBoxStyle.Exclamation)
                    Cancel = True
                    Exit Sub
                End If

                ' Only new relationships check for a clash with a field already in the child
                ' table. An existing field can be reused only if it is Character with MaxLength
                ' 36, is not already a lookup field and the user confirms. A Character field of
                ' length 50, for example, is refused.
                If Me.Relationship Is Nothing AndAlso ChildTable.GetField(txtForeignKey.Text) IsNot Nothing Then
                    'If the field already exists, check it to make sure it meets the criteria for being used as a foreign key field
                    If ChildTable.GetField(txtForeignKey.Text).ACTFieldType = MetaDataManager.FieldDataTypes.Character AndAlso ChildTable.GetField(txtForeignKey.Text).MaxLength = 36 Then
                        'If it is character and 36 in length, let the user use it
                        If ChildTable.GetField(txtForeignKey.Text).IsLookupField Then
                            MsgBox("This field is already used in a relationship.")
                            Cancel = True
                            Exit Sub
                        Else
                            If MsgBox("This field already exists.  Are you sure that you want to use this field?", vbQuestion + vbYesNo) = vbNo Then
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                    Else
                        MsgBox("This field already exists and cannot be used because it does not meet the criteria for being a foreign key field.")
                        Cancel = True
                        Exit Sub
                    End If
                End If

                ForeignKey = txtForeignKey.Text

            Case "Display Name"
                ' Exactly one source for the display field is allowed: both empty gives the first
                ' message, both filled the second.
                If (cboPrimaryField.SelectedItem Is Nothing OrElse cboPrimaryField.SelectedItem.ToString = "") AndAlso Trim(txtNewPrimaryField.Text) = "" Then
                    MsgBox("You must fill in one of the boxes", MsgBoxStyle.Exclamation)
                    Cancel = True
                    Exit Sub
                End If

                If cboPrimaryField.SelectedItem IsNot Nothing AndAlso cboPrimaryField.SelectedItem.ToString <> "" AndAlso Trim(txtNewPrimaryField.Text) <> "" Then
                    MsgBox("You can only fill in one of the two boxes", MsgBoxStyle.Exclamation)
                    Cancel = True
                    Exit Sub
                End If

                ' A new field name must not match a field the parent table already has.
                If Trim(txtNewPrimaryField.Text) <> "" Then
                    If ParentTable.GetField(txtNewPrimaryField.Text) IsNot Nothing Then
                        MsgBox("The new field you are trying to create already exists.  Select the field from the dropdown")
                        Cancel = True
                        Exit Sub
                    End If
                End If

                PrimaryFieldNew = txtNewPrimaryField.Text
                If cboPrimaryField.SelectedItem IsNot Nothing AndAlso cboPrimaryField.SelectedItem.ToString <> "" Then
                    PrimaryFieldExisting = DirectCast(cboPrimaryField.SelectedItem, Field)
                End If

            Case "Screen"
                ' A screen must be chosen only when the list has items, so parents with the list
                ' disabled pass.
                If cboScreen.SelectedItem Is Nothing AndAlso cboScreen.Items.Count > 0 Then
                    MsgBox("You must select a screen.")
                    Cancel = True
                    Exit Sub
                End If

            Case "Name"
                'Check that the relationship name doesn't already exist 
                For Each rel As Relationship In MetadataManager.Relationships
                    If Me.Relationship Is Nothing AndAlso UCase(txtName.Text) = UCase(rel.RelationshipName) Then
                        Globals.ShowUpdatingForm = False
                        MsgBox("The relationship name already exists.  Choose a different name.", vbInformation)
                        Cancel = True
                        Exit Sub
                    End If
                Next
            Case "Finish"
                ' Cancel is set after the relationship is saved so btnNext_Click does not then try
                ' to select the Nothing NextTab on a closed form.
                CreateRelationship()
                Cancel = True
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Sets the title and neighbours for the page just entered. The pages form a straight chain
    ''' from "First Page" to "Finish"; the Next button reads "Finish" on the last page and Previous
    ''' is disabled on the first.
    ''' </summary>
    Private Sub AfterTabChange(ByVal TabName As String)
        Select Case TabName
            Case "First Page"
                lblPageTitle.Text = "Welcome"
                PreviousTab = Nothing
                NextTab = tabMain.Tabs("Create Relationship")
            Case "Create Relationship"
                lblPageTitle.Text = "Select Tables"
                PreviousTab = tabMain.Tabs("First Page")
                NextTab = tabMain.Tabs("Foreign Key")
            Case "Foreign Key"
                lblPageTitle.Text = "Choose Foreign Key"
                PreviousTab = tabMain.Tabs("Create Relationship")
                NextTab = tabMain.Tabs("Display Name")
            Case "Display Name"
                lblPageTitle.Text = "Set Primary Field (Display Name)"
                PreviousTab = tabMain.Tabs("Foreign Key")
                NextTab = tabMain.Tabs("Screen")
            Case "Screen"
                lblPageTitle.Text = "Choose The Screen"
                PreviousTab = tabMain.Tabs("Display Name")
                NextTab = tabMain.Tabs("Name")
            Case "Name"
                lblPageTitle.Text = "Name the Relationship"
                PreviousTab = tabMain.Tabs("Screen")
                NextTab = tabMain.Tabs("Finish")
            Case "Finish"
                lblPageTitle.Text = "Finish"
                PreviousTab = tabMain.Tabs("Name")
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
    ''' Builds the relationship from the control values, not from the cached fields. The screen is
    ''' passed by the combo's displayed name.
    ''' </summary>
    Private Sub CreateRelationship()
        Dim screen As String = cboScreen.Text

        If Me.Relationship Is Nothing Then
            Dim newRelationship As Relationship
            ' With no new field name, the chosen existing field's DisplayName becomes the parent
            ' display field. With a new name, the parent is always recorded as CustomEntity.
            If txtNewPrimaryField.Text = "" Then
                'They want to use a field that already exists
                If cboParentTable.SelectedItem.GetType.IsAssignableFrom(GetType(ACTTable)) Then
                    newRelationship = MetadataManager.CreateNewRelationship(txtName.Text, DirectCast(cboParentTable.SelectedItem, ACTEntity).EntityType, cboParentTable.Text, cboChildTable.Text, txtForeignKey.Text, DirectCast(cboPrimaryField.SelectedItem, Field).DisplayName, screen)
                Else
                    newRelationship = MetadataManager.CreateNewRelationship(txtName.Text, MetaDataManager.EntityTypes.CustomEntity, cboParentTable.Text, cboChildTable.Text, txtForeignKey.Text, DirectCast(cboPrimaryField.SelectedItem, Field).DisplayName, screen)
                End If
            Else
                newRelationship = MetadataManager.CreateNewRelationship(txtName.Text, MetaDataManager.EntityTypes.CustomEntity, cboParentTable.Text, cboChildTable.Text, txtForeignKey.Text, txtNewPrimaryField.Text, screen)
            End If
        Else
            ' Editing passes only the name, display field and screen, because the tables and
            ' foreign key were locked.
            MetadataManager.ModifyRelationship(Me.Relationship, txtName.Text, DirectCast(cboPrimaryField.SelectedItem, Field).DisplayName, screen)
        End If
    End Sub

    ''' <summary>
    ''' Closing asks for confirmation first and sets DialogResult to Cancel.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        If MsgBox("The new relationship will not be created.  Are you sure that you want to close this wizard?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        End If
    End Sub

    Private Sub cboChildTable_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboChildTable.SelectedIndexChanged

    End Sub
End Class
