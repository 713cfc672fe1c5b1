' Offers a topmost picker for inserting Word mail-merge fields. The user first picks a source: the
' license table, the buyer table, "My Record", or a linked contact, company, group or opportunity
' record when the license table allows that link. The user then picks a field, and a merge field
' named after both is inserted at the cursor of the given document. Changing the source refills
' the field list. Picking a field or pressing the insert button calls InsertField, which builds
' the name from the same source text. DoNotInsert lets the refill clear the selection without
' inserting anything.
Imports System.ComponentModel

Public Class LLMergeWordToolbar
    Private LicenseTable As CustomTable
    Private BuyerTable As CustomTable
    Private Doc As Microsoft.Office.Interop.Word.Document
    Private DoNotInsert As Boolean = False
    ''' <summary>
    ''' All four collaborators are stored before InitializeComponent. Setting SelectedItem at the
    ''' end raises cboFieldType_SelectedIndexChanged, so the license fields are already listed when
    ''' the form appears.
    ''' </summary>
    Public Sub New(ByVal MetadataManager As MetaDataManager, ByVal LicenseTable As CustomTable, ByVal BuyerTable As CustomTable, ByVal Doc As Microsoft.Office.Interop.Word.Document)
        Me.LicenseTable = LicenseTable
        Me.BuyerTable = BuyerTable
        Me.Doc = Doc
        _MetadataManager = MetadataManager
        InitializeComponent()
        cboFieldType.Items.Add(LicenseTable.DisplayName)
        cboFieldType.Items.Add(BuyerTable.DisplayName)
        cboFieldType.Items.Add("My Record")
        ' Link sources appear only when the license table allows them, and they always follow the
        ' three fixed entries in this order.
        If LicenseTable.AllowedLinkToContact Then
            cboFieldType.Items.Add("Contact")
        End If
        If LicenseTable.AllowedLinkToCompany Then
            cboFieldType.Items.Add("Company")
        End If
        If LicenseTable.AllowedLinkToGroup Then
            cboFieldType.Items.Add("Group")
        End If
        If LicenseTable.AllowedLinkToOpportunity Then
            cboFieldType.Items.Add("Opportunity")
        End If
        cboFieldType.SelectedItem = LicenseTable.DisplayName
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.TopMost = True
    End Sub
    Private _MetadataManager As MetaDataManager
    Private ReadOnly Property MetadataManager As MetaDataManager
        Get
            Return _MetadataManager
        End Get
    End Property
    Private Sub MergeWordFieldList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = True
    End Sub
    Public Sub MergeWordToolbar_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
        ' Only a Cancel result prompts. Answering No sets e.Cancel so the form stays open, while
        ' Yes, or any other result, lets it close.
        If DialogResult = Windows.Forms.DialogResult.Cancel Then
            If MsgBox("This will discard your changes.  Are you sure you want to exit?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

            Else
                e.Cancel = True
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Despite its name this handles the insert button, so the field already chosen can be inserted
    ''' again at a new cursor position.
    ''' </summary>
    Private Sub lstFields_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInsertField.Click
        InsertField()
    End Sub

    ''' <summary>
    ''' Each branch inserts a merge field at the active window's selection. The name is a prefix, a
    ''' double underscore and the field's DisplayName with spaces turned into underscores and
    ''' hyphens dropped, so Contact with "Last Name" gives "Contact__Last_Name". Branches compare
    ''' display text, so if two sources share a name the earlier branch wins. A field must be
    ''' selected, and the cast expects a PropertyDescriptor.
    ''' </summary>
    Private Sub InsertField()

        If cboFieldType.SelectedItem.ToString = LicenseTable.DisplayName Then
            Doc.MailMerge.Fields.Add(Doc.ActiveWindow.Selection.Range, "License__" & CType(cboFields.SelectedItem, PropertyDescriptor).DisplayName.Replace(" ", "_").Replace("-", ""))
        ElseIf cboFieldType.SelectedItem.ToString = BuyerTable.DisplayName Then
            Doc.MailMerge.Fields.Add(Doc.ActiveWindow.Selection.Range, "Buyer__" & CType(cboFields.SelectedItem, PropertyDescriptor).DisplayName.Replace(" ", "_").Replace("-", ""))
        ElseIf cboFieldType.SelectedItem.ToString = "My Record" Then
            ' "My Record" and "Contact" list the same contact fields; only this prefix tells them
            ' apart.
            Doc.MailMerge.Fields.Add(Doc.ActiveWindow.Selection.Range, "My__" & CType(cboFields.SelectedItem, PropertyDescriptor).DisplayName.Replace(" ", "_").Replace("-", ""))
        ElseIf cboFieldType.SelectedItem.ToString = "Contact" Then
            Doc.MailMerge.Fields.Add(Doc.ActiveWindow.Selection.Range, "Contact__" & CType(cboFields.SelectedItem, PropertyDescriptor).DisplayName.Replace(" ", "_").Replace("-", ""))
        ElseIf cboFieldType.SelectedItem.ToString = "Company" Then
            Doc.MailMerge.Fields.Add(Doc.ActiveWindow.Selection.Range, "Company__" & CType(cboFields.SelectedItem, PropertyDescriptor).DisplayName.Replace(" ", "_").Replace("-", ""))
        ElseIf cboFieldType.SelectedItem.ToString = "Group" Then
            Doc.MailMerge.Fields.Add(Doc.ActiveWindow.Selection.Range, "Group__" & CType(cboFields.SelectedItem, PropertyDescriptor).DisplayName.Replace(" ", "_").Replace("-", ""))
        ElseIf cboFieldType.SelectedItem.ToString = "Opportunity" Then
            Doc.MailMerge.Fields.Add(Doc.ActiveWindow.Selection.Range, "Opportunity__" & CType(cboFields.SelectedItem, PropertyDescriptor).DisplayName.Replace(" ", "_").Replace("-", ""))
        Else
            ' For any other source text, every relationship whose child is the license table and
            ' whose ChildTableFieldName equals that text inserts one field, so several matches
            ' insert several fields.
            Dim ChildTable As String = cboFieldType.SelectedItem.ToString

            For Each op As Relationship In MetadataManager.Relationships
                If op.ChildTable.DisplayName = LicenseTable.DisplayName Then
                    If op.ChildTableFieldName = ChildTable Then
                        ' Here the cleanup covers the relationship name too, so "Sold To" with
                        ' "E-mail" becomes "Sold_To__Email".
                        Doc.MailMerge.Fields.Add(Doc.ActiveWindow.Selection.Range, (op.ChildTableFieldName + "__" + CType(cboFields.SelectedItem, PropertyDescriptor).DisplayName).Replace(" ", "_").Replace("-", ""))
                    End If
                End If
            Next

        End If
    End Sub

    Private Sub cboFieldType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFieldType.SelectedIndexChanged
        ' The list is emptied first so sources never mix. License and Buyer lists skip
        ' related-entity fields, while the other fixed sources fill FieldDescriptors, which is
        ' added in one loop below.
        cboFields.DisplayMember = "DisplayName"
        cboFields.Items.Clear()
        Dim FieldDescriptors As Object = Nothing
        Dim FieldDescriptor As PropertyDescriptor
        Select Case cboFieldType.SelectedItem.ToString
            Case LicenseTable.DisplayName
                For Each Field As Field In LicenseTable.FieldDescriptors
                    If Field.IsRelatedEntityField = False Then
                        cboFields.Items.Add(Field.FieldDescriptor)
                    End If
                Next
            Case BuyerTable.DisplayName
                For Each Field As Field In BuyerTable.FieldDescriptors
                    If Field.IsRelatedEntityField = False Then
                        cboFields.Items.Add(Field.FieldDescriptor)
                    End If
                Next
            Case "My Record", "Contact"
                FieldDescriptors = MetadataManager.ActFwk.Contacts.GetContactFieldDescriptors
            Case "Company"
                FieldDescriptors = MetadataManager.ActFwk.Companies.GetCompanyFieldDescriptors
            Case "Group"
                FieldDescriptors = MetadataManager.ActFwk.Groups.GetGroupFieldDescriptors
            Case "Opportunity"
                FieldDescriptors = MetadataManager.ActFwk.Opportunities.GetFieldDescriptors
            Case Else
                '-------------------------------------------------------------------------
                ' Deal with related fields
                '-------------------------------------------------------------------------
                Dim ChildTable As String = cboFieldType.SelectedItem.ToString

                ' Mirrors InsertField's fallback: the same match lists the parent table's fields
                ' except Picture fields, and each matching relationship adds its own copy.
                For Each op As Relationship In MetadataManager.Relationships
                    If op.ChildTable.DisplayName = LicenseTable.DisplayName Then
                        If op.ChildTableFieldName = ChildTable Then
                            Dim ParentTable As ACTEntity = op.ParentTable
                            For Each Field As Field In ParentTable.FieldDescriptors
                                If Not Field.ACTFieldType = MetaDataManager.FieldDataTypes.Picture Then
                                    cboFields.Items.Add(Field.FieldDescriptor)
                                End If
                            Next
                        End If
                    End If
                Next
        End Select
        If Not FieldDescriptors Is Nothing Then
            ' FieldDescriptors is typed Object, so this loop is late-bound and each element is
            ' converted to PropertyDescriptor on assignment.
            For Each FieldDescriptor In FieldDescriptors
                cboFields.Items.Add(FieldDescriptor)
            Next
        End If
        If cboFields.Items.Count > 0 Then
            ' Changing the selection in code would otherwise insert into Word immediately.
            ' No field stays selected, so choosing any field, the first included, inserts it.
            DoNotInsert = True
            cboFields.SelectedIndex = -1
            DoNotInsert = False
        End If
    End Sub

    ''' <summary>
    ''' Shown modal over this form and disposed once it closes.
    ''' </summary>
    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Dim Help As New MergeToWordHelp()
        Help.ShowDialog(Me)
        Help.Dispose()
    End Sub

    ''' <summary>
    ''' Picking a field inserts it straight away, unless the refill is clearing the selection.
    ''' </summary>
    Private Sub cboFields_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFields.SelectedIndexChanged
        If DoNotInsert = False Then
            InsertField()
        End If
    End Sub


End Class
