''' <summary>
''' Lets a user insert Word mail-merge fields into an open document for one entity. The constructor
''' fills cboFieldType with the entity itself, "My Record", any link types a custom entity allows,
''' and the names of relationships where this entity is the child. Selecting the entity's name at
''' the end of the constructor triggers the first fill of cboFields. Each type change reloads
''' cboFields with matching field descriptors. Picking a field or clicking btnInsertField calls
''' InsertField, which adds a merge field at the document's current selection, while the DoNotInsert
''' flag keeps programmatic selection changes from inserting anything.
''' </summary>
Public Class MergeWordToolbar
    Private Entity As ACTEntity
    Private Doc As Microsoft.Office.Interop.Word.Document
    ''' <summary>
    ''' Set True only around the programmatic reset of cboFields.SelectedIndex, so that
    ''' cboFields_SelectedIndexChanged skips InsertField during it.
    ''' </summary>
    Private DoNotInsert As Boolean = False
#Region " Properties "

    ''' <summary>
    ''' Reached through the entity, so Entity must be assigned before any member reads it; the
    ''' constructor does this before filling the lists.
    ''' </summary>
    Private ReadOnly Property Metadata() As MetaDataManager
        Get
            Return Me.Entity.ATM.MetadataManager
        End Get
    End Property

#End Region  ' Properties

#Region " Constructor "

    Public Sub New(ByVal Entity As ACTEntity, ByVal Doc As Microsoft.Office.Interop.Word.Document)
        ' This call is required by the Windows Form Designer.
        Me.Entity = Entity
        Me.Doc = Doc
        Me.InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.cboFieldType.Items.Add(Entity.DisplayName)
        Me.cboFieldType.Items.Add("My Record")
        ' Only custom entities get link and relationship choices; other entity types offer just
        ' their own fields and "My Record".
        If Entity.EntityType = MetaDataManager.EntityTypes.CustomEntity Then
            Dim ct As CustomTable = Entity
            If ct.AllowedLinkToContact Then
                Me.cboFieldType.Items.Add("Contact")
            End If
            If ct.AllowedLinkToCompany Then
                Me.cboFieldType.Items.Add("Company")
            End If
            If ct.AllowedLinkToGroup Then
                Me.cboFieldType.Items.Add("Group")
            End If
            If ct.AllowedLinkToOpportunity Then
                Me.cboFieldType.Items.Add("Opportunity")
            End If
            ' The menu text for each relationship is its ChildTableFieldName. InsertField and
            ' cboFieldType_SelectedIndexChanged later find the relationship again by matching that
            ' same text, so all three loops must use the same filter. Entries named "N/A" are left
            ' out.
            For Each r As Relationship In Metadata.Relationships
                If r.ChildTable.DisplayName = Me.Entity.DisplayName Then
                    If r.ChildTableFieldName <> "N/A" Then
                        Me.cboFieldType.Items.Add(r.ChildTableFieldName)
                    End If
                End If
            Next
        End If
        ' Setting the selection here raises cboFieldType_SelectedIndexChanged, which loads the
        ' entity's own fields before the form is shown.
        Me.cboFieldType.SelectedItem = Me.Entity.DisplayName
        Me.StartPosition = Windows.Forms.FormStartPosition.CenterScreen
        Me.TopMost = True
    End Sub

#End Region  ' Constructor

    Private Sub MergeWordFieldList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = True
    End Sub

    ''' <summary>
    ''' Only a Cancel result prompts. Answering No sets e.Cancel so the form stays open, while Yes
    ''' lets the close go ahead; any other result closes without asking.
    ''' </summary>
    Public Sub MergeWordToolbar_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If Me.DialogResult = Windows.Forms.DialogResult.Cancel Then
            If MsgBox("This will discard your changes.  Are you sure you want to exit?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

            Else
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' This handles the insert button's click and inserts whatever field is currently selected
    ''' again, so the same field can be inserted more than once.
    ''' </summary>
    Private Sub lstFields_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInsertField.Click
        InsertField()
    End Sub

    ''' <summary>
    ''' The merge field name is a prefix for the chosen type, two underscores, then the field's
    ''' DisplayName with spaces turned into "_", "-" and "/" removed, and "&amp;" turned into "_".
    ''' For example, "Phone - Mobile" under Company becomes "Company__Phone__Mobile". Expects
    ''' cboFields to hold a selected PropertyDescriptor.
    ''' </summary>
    Private Sub InsertField()
        If Me.cboFieldType.SelectedItem.ToString = Me.Entity.DisplayName Then
            Me.Doc.MailMerge.Fields.Add(Me.Doc.ActiveWindow.Selection.Range, "Primary__" & DirectCast(Me.cboFields.SelectedItem, System.ComponentModel.PropertyDescriptor).DisplayName.Replace(" ", "_").Replace("-", "").Replace("&", "_").Replace("/", ""))
        ElseIf Me.cboFieldType.SelectedItem.ToString = "My Record" Then
            Me.Doc.MailMerge.Fields.Add(Me.Doc.ActiveWindow.Selection.Range, "My__" & DirectCast(Me.cboFields.SelectedItem, System.ComponentModel.PropertyDescriptor).DisplayName.Replace(" ", "_").Replace("-", "").Replace("&", "_").Replace("/", ""))
        ElseIf Me.cboFieldType.SelectedItem.ToString = "Contact" Then
            Me.Doc.MailMerge.Fields.Add(Me.Doc.ActiveWindow.Selection.Range, "Contact__" & DirectCast(Me.cboFields.SelectedItem, System.ComponentModel.PropertyDescriptor).DisplayName.Replace(" ", "_").Replace("-", "").Replace("&", "_").Replace("/", ""))
        ElseIf Me.cboFieldType.SelectedItem.ToString = "Company" Then
            Me.Doc.MailMerge.Fields.Add(Me.Doc.ActiveWindow.Selection.Range, "Company__" & DirectCast(Me.cboFields.SelectedItem, System.ComponentModel.PropertyDescriptor).DisplayName.Replace(" ", "_").Replace("-", "").Replace("&", "_").Replace("/", ""))
        ElseIf Me.cboFieldType.SelectedItem.ToString = "Group" Then
            Me.Doc.MailMerge.Fields.Add(Me.Doc.ActiveWindow.Selection.Range, "Group__" & DirectCast(Me.cboFields.SelectedItem, System.ComponentModel.PropertyDescriptor).DisplayName.Replace(" ", "_").Replace("-", "").Replace("&", "_").Replace("/", ""))
        ElseIf Me.cboFieldType.SelectedItem.ToString = "Opportunity" Then
            Me.Doc.MailMerge.Fields.Add(Me.Doc.ActiveWindow.Selection.Range, "Opportunity__" & DirectCast(Me.cboFields.SelectedItem, System.ComponentModel.PropertyDescriptor).DisplayName.Replace(" ", "_").Replace("-", "").Replace("&", "_").Replace("/", ""))
        Else
            ' For a relationship entry the whole string, relationship name included, is cleaned,
            ' unlike the fixed prefixes above. One field is added for each relationship whose
            ' child field name matches.
            Dim RelatedTableName As String = Me.cboFieldType.SelectedItem.ToString
            For Each r As Relationship In Metadata.Relationships
                If r.ChildTable.DisplayName = Me.Entity.DisplayName Then
                    If r.ChildTableFieldName = RelatedTableName Then
                        Me.Doc.MailMerge.Fields.Add(Me.Doc.ActiveWindow.Selection.Range, (r.ChildTableFieldName & "__" & DirectCast(Me.cboFields.SelectedItem, System.ComponentModel.PropertyDescriptor).DisplayName).Replace(" ", "_").Replace("-", "").Replace("&", "_").Replace("/", ""))
                    End If
                End If
            Next
        End If
    End Sub

    Private Sub cboFieldType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFieldType.SelectedIndexChanged
        cboFields.DisplayMember = "DisplayName"
        cboFields.Items.Clear()
        Dim Properties As Object = Nothing
        Dim relatedEntity As String = Me.cboFieldType.SelectedItem.ToString
        If relatedEntity = Me.Entity.DisplayName Then
            For Each f As Field In Me.Entity.FieldDescriptors
                If Not f.IsRelatedEntityField Then
                    Me.cboFields.Items.Add(f.FieldDescriptor)
                End If
            Next
        ElseIf relatedEntity = "My Record" OrElse Me.cboFieldType.SelectedItem.ToString = "Contact" Then
            Properties = Me.Metadata.ActFwk.Contacts.GetContactFieldDescriptors
        ElseIf relatedEntity = "Company" Then
            Properties = Me.Metadata.ActFwk.Companies.GetCompanyFieldDescriptors
        ElseIf relatedEntity = "Group" Then
            Properties = Me.Metadata.ActFwk.Groups.GetGroupFieldDescriptors
        ElseIf relatedEntity = "Opportunity" Then
            Properties = Me.Metadata.ActFwk.Opportunities.GetFieldDescriptors
        Else
            ' Related tables list the parent table's fields, skipping Picture fields and fields
            ' that are themselves related-entity fields.
            For Each r As Relationship In Metadata.Relationships
                If r.ChildTable.DisplayName = Me.Entity.DisplayName Then
                    If r.ChildTableFieldName = relatedEntity Then
                        Dim RelatedTable As ACTEntity = r.ParentTable
                        For Each f As Field In RelatedTable.FieldDescriptors
                            If f.ACTFieldType <> MetaDataManager.FieldDataTypes.Picture Then
                                If Not f.IsRelatedEntityField Then
                                    Me.cboFields.Items.Add(f.FieldDescriptor)
                                End If
                            End If
                        Next
                    End If
                End If
            Next
        End If

        ' Properties stays Nothing for the entity's own fields and for relationships, since those
        ' branches add items directly. The framework collections are enumerated as
        ' PropertyDescriptor.
        If Properties IsNot Nothing Then
            For Each p As System.ComponentModel.PropertyDescriptor In Properties
                Me.cboFields.Items.Add(p)
            Next
        End If

        If Me.cboFields.Items.Count > 0 Then
            ' Changing the selection fires cboFields_SelectedIndexChanged, which inserts a field
            ' into the document. No field stays selected, so choosing any field, the first
            ' included, inserts it.
            Me.DoNotInsert = True
            Me.cboFields.SelectedIndex = -1
            Me.DoNotInsert = False
        End If
    End Sub

    ''' <summary>
    ''' The help form is modal and owned by this form, and it is disposed once it closes.
    ''' </summary>
    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Dim HelpBox As New MergeToWordHelp
        HelpBox.ShowDialog(Me)
        HelpBox.Dispose()
    End Sub

    ''' <summary>
    ''' Fires for user choices and for programmatic changes alike; the DoNotInsert check keeps the
    ''' reset in cboFieldType_SelectedIndexChanged from inserting a field.
    ''' </summary>
    Private Sub cboFields_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFields.SelectedIndexChanged
        If Not Me.DoNotInsert Then
            InsertField()
        End If
    End Sub

End Class
