Imports Act.Framework.Database
Imports Act.Framework.PickLists
Imports FieldDataTypes = TeldaFen.MetaDataManager.FieldDataTypes
Imports EntityTypes = TeldaFen.MetaDataManager.EntityTypes

''' <summary>
''' Adds a field to a custom table, or edits the field set in Field: name, type, length, default
''' value, pick list, precision, and for relationship types the related table and field.
''' </summary>
Public Class FieldWizard
    Inherits BaseDialog

    Private MetadataManager As MetaDataManager

    Public Property CustomTable As CustomTable
    ''' <summary>Nothing adds a new field; callers set it to edit an existing one.</summary>
    Public Property Field As Field

    Friend txtFieldName As New TextBox
    Friend WithEvents cboFieldType As New ComboBox
    Friend txtFieldLength As New TextBox
    Friend txtDefaultValue As New TextBox
    Friend chkAllowEmpty As New CheckBox
    Friend chkIsTracked As New CheckBox
    Friend WithEvents chkUseDropdown As New CheckBox
    Friend cboPickList As New ComboBox
    Friend chkLimitPickList As New CheckBox
    Friend chkAllowMultiSelect As New CheckBox
    Friend chkTypeAheadDropdown As New CheckBox
    Friend chkShowDescription As New CheckBox
    Friend WithEvents txtLeftPrecision As New NumericUpDown
    Friend WithEvents txtRightPrecision As New NumericUpDown
    Friend WithEvents cboRelatedTable As New ComboBox
    Friend cboRelatedField As New ComboBox

    Public Sub New(ByVal MetadataManager As MetaDataManager)
        MyBase.New()
        Me.MetadataManager = MetadataManager
        Me.Title = "Field Wizard"
        Me.Text = "Field Wizard"
        Me.ShowOKButton = True
        Me.ShowCancelButton = True
        Me.ClientSize = New Size(460, 420)
        cboFieldType.DropDownStyle = ComboBoxStyle.DropDownList
        cboPickList.DropDownStyle = ComboBoxStyle.DropDownList
        cboRelatedTable.DropDownStyle = ComboBoxStyle.DropDownList
        cboRelatedField.DropDownStyle = ComboBoxStyle.DropDownList
        txtLeftPrecision.Maximum = 30
        txtRightPrecision.Maximum = 30
        chkAllowEmpty.Checked = True
        Dim y As Integer = 45
        For Each row As Object() In New Object()() {
                New Object() {"Field name", txtFieldName}, New Object() {"Field type", cboFieldType},
                New Object() {"Field length", txtFieldLength}, New Object() {"Default value", txtDefaultValue},
                New Object() {"Digits left", txtLeftPrecision}, New Object() {"Digits right", txtRightPrecision},
                New Object() {"Related table", cboRelatedTable}, New Object() {"Related field", cboRelatedField},
                New Object() {"Pick list", cboPickList}}
            Dim lbl As New Label With {.Text = CStr(row(0)), .AutoSize = True, .Location = New Point(12, y + 3)}
            Dim ctl As Control = CType(row(1), Control)
            ctl.SetBounds(130, y, 300, 20)
            Me.Controls.Add(lbl)
            Me.Controls.Add(ctl)
            y += 26
        Next
        Dim x As Integer = 12
        For Each chk As Object() In New Object()() {
                New Object() {"Allow empty", chkAllowEmpty}, New Object() {"Tracked", chkIsTracked},
                New Object() {"Use pick list", chkUseDropdown}, New Object() {"Limit to list", chkLimitPickList},
                New Object() {"Multi-select", chkAllowMultiSelect}, New Object() {"Type ahead", chkTypeAheadDropdown},
                New Object() {"Show description", chkShowDescription}}
            Dim c As CheckBox = CType(chk(1), CheckBox)
            c.Text = CStr(chk(0))
            c.AutoSize = True
            c.Location = New Point(x, y)
            Me.Controls.Add(c)
            x += 140
            If x > 300 Then
                x = 12
                y += 24
            End If
        Next
    End Sub

    Private Sub FieldWizard_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        cboFieldType.Items.Clear()
        For Each o As FieldDataTypes In [Enum].GetValues(GetType(FieldDataTypes))
            cboFieldType.Items.Add(o)
        Next
        cboFieldType.SelectedItem = FieldDataTypes.Character
        cboRelatedTable.Items.Clear()
        cboRelatedTable.DisplayMember = "DisplayName"
        For Each ct As CustomTable In MetadataManager.CTM.CustomTables
            cboRelatedTable.Items.Add(ct)
        Next
        LoadPickLists()

        If Me.Field IsNot Nothing AndAlso Me.Field.Field IsNot Nothing Then
            txtFieldName.Text = Me.Field.DisplayName
            ' Selecting the stored type first, as it resets the pick-list check box.
            cboFieldType.SelectedItem = Me.Field.ACTFieldType
            chkAllowEmpty.Checked = Me.Field.AllowBlank
            chkIsTracked.Checked = Me.Field.IsTracked
            chkUseDropdown.Checked = Me.Field.HasDropdown
            If Me.Field.HasDropdown Then
                chkLimitPickList.Checked = Me.Field.DropdownAttribute.IsLimitToList
                chkTypeAheadDropdown.Checked = Me.Field.DropdownAttribute.IsTypeAhead
                chkAllowMultiSelect.Checked = Me.Field.DropdownAttribute.IsMultiSelect
                chkShowDescription.Checked = Me.Field.DropdownAttribute.ShowDescription
            End If
            txtDefaultValue.Text = Me.Field.DefaultValue
            txtFieldLength.Text = Me.Field.MaxLength.ToString()
            txtLeftPrecision.Value = Me.Field.PrecisionLeft
            txtRightPrecision.Value = Me.Field.PrecisionRight
            ' The type of an existing field can not be changed
            cboFieldType.Enabled = False
        End If
    End Sub

    Private Sub LoadPickLists()
        cboPickList.Items.Clear()
        cboPickList.DisplayMember = "Name"
        cboPickList.Items.Add("")
        For Each pl As PickList In MetadataManager.ActFwk.PickLists.GetPickLists()
            cboPickList.Items.Add(pl)
        Next
    End Sub

    ''' <summary>Shows the inputs that fit the chosen type.</summary>
    Private Sub cboFieldType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboFieldType.SelectedIndexChanged
        If cboFieldType.SelectedItem Is Nothing Then Return
        Dim t As FieldDataTypes = CType(cboFieldType.SelectedItem, FieldDataTypes)
        Dim related As Boolean = CInt(t) >= 100
        Dim isText As Boolean = t = FieldDataTypes.Character OrElse t = FieldDataTypes.Email OrElse t = FieldDataTypes.InitalCaps OrElse t = FieldDataTypes.Phone OrElse t = FieldDataTypes.Lowercase OrElse t = FieldDataTypes.Uppercase
        Dim precision As Boolean = t = FieldDataTypes.Currency OrElse t = FieldDataTypes.Decimal
        txtFieldLength.Enabled = isText
        txtDefaultValue.Enabled = Not related
        txtLeftPrecision.Enabled = precision
        txtRightPrecision.Enabled = precision
        chkUseDropdown.Enabled = isText
        If Not isText Then chkUseDropdown.Checked = False
        cboRelatedTable.Enabled = t = FieldDataTypes.Lookup
        cboRelatedField.Enabled = t = FieldDataTypes.Lookup OrElse t = FieldDataTypes.Activity OrElse t = FieldDataTypes.Opportunity
        If isText AndAlso txtFieldLength.Text = "" Then txtFieldLength.Text = "50"
    End Sub

    Private Sub chkUseDropdown_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkUseDropdown.CheckedChanged
        cboPickList.Enabled = chkUseDropdown.Checked
        chkLimitPickList.Enabled = chkUseDropdown.Checked
        chkAllowMultiSelect.Enabled = chkUseDropdown.Checked
        chkTypeAheadDropdown.Enabled = chkUseDropdown.Checked
        chkShowDescription.Enabled = chkUseDropdown.Checked
    End Sub

    Private Sub cboRelatedTable_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboRelatedTable.SelectedIndexChanged
        cboRelatedField.Items.Clear()
        cboRelatedField.DisplayMember = "DisplayName"
        Dim ct As CustomTable = TryCast(cboRelatedTable.SelectedItem, CustomTable)
        If ct Is Nothing Then Return
        For Each f As Field In ct.FieldDescriptors
            cboRelatedField.Items.Add(f)
        Next
    End Sub

    ''' <summary>Left and right digits together are kept at 30 or fewer.</summary>
    Private Sub txtLeftPrecision_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtLeftPrecision.ValueChanged
        If txtRightPrecision.Value > 30 - txtLeftPrecision.Value Then txtRightPrecision.Value = 30 - txtLeftPrecision.Value
    End Sub

    Private Sub txtRightPrecision_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtRightPrecision.ValueChanged
        If txtLeftPrecision.Value > 30 - txtRightPrecision.Value Then txtLeftPrecision.Value = 30 - txtRightPrecision.Value
    End Sub

    Protected Overrides Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not ValidateFieldProperties() Then
            Me.DialogResult = DialogResult.None
            Return
        End If
        If Not SaveField() Then
            Me.DialogResult = DialogResult.None
            Return
        End If
        MyBase.btnOK_Click(sender, e)
    End Sub

    Friend Function ValidateFieldProperties() As Boolean
        If String.IsNullOrEmpty(txtFieldName.Text.Trim()) Then
            MessageBox.Show("Please enter a Field name.", "Field Wizard", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Return False
        End If
        If Field Is Nothing AndAlso FieldExists(txtFieldName.Text.Trim()) Then
            MessageBox.Show("A field with this name already exists on this table. Please enter another field name.", "Field Wizard", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        If cboFieldType.SelectedItem Is Nothing Then Return False
        If chkUseDropdown.Checked AndAlso (cboPickList.SelectedItem Is Nothing OrElse cboPickList.Text = "") Then
            MessageBox.Show("Please select a pick list.")
            Return False
        End If
        Return True
    End Function

    Private Function FieldExists(ByVal Name As String) As Boolean
        For Each f As Field In Me.CustomTable.FieldDescriptors
            If f.Field IsNot Nothing AndAlso f.Field.Name.ToLower() = Name.ToLower() Then Return True
        Next
        Return False
    End Function

    Private Function Length() As Integer
        Dim l As Integer
        If Integer.TryParse(txtFieldLength.Text, l) Then Return l
        Return 0
    End Function

    ''' <summary>
    ''' Creates the field (and, for relationship types, its relationship) or saves the changes to
    ''' the edited field. Returns False when the field could not be saved, so the wizard stays open.
    ''' </summary>
    Friend Function SaveField() As Boolean
        If Me.CustomTable Is Nothing Then Return True
        txtFieldName.Text = txtFieldName.Text.Trim()
        Dim CTM As CustomTableManager = MetadataManager.CTM
        Dim SelectedType As FieldDataTypes = CType(cboFieldType.SelectedItem, FieldDataTypes)
        If Field Is Nothing Then
            If FieldExists(txtFieldName.Text) Then Return False
            Dim FieldType As FieldDataType
            If CInt(SelectedType) >= 100 Then
                ' Relationship fields hold the id of the related record as text.
                FieldType = FieldDataType.Character
                txtFieldLength.Text = "50"
                txtDefaultValue.Text = ""
                cboPickList.Text = ""
            Else
                FieldType = CType(CInt(SelectedType), FieldDataType)
            End If
            Globals.ShowUpdatingForm = True
            Try
                Dim Descriptor As FieldDescriptor = Me.CustomTable.AddField(txtFieldName.Text, txtFieldName.Text, txtFieldName.Text, FieldType, False)
                Select Case CType(CInt(FieldType), FieldDataTypes)
                    Case FieldDataTypes.Character, FieldDataTypes.Email, FieldDataTypes.InitalCaps
                        If txtDefaultValue.Text.Length > Length() Then
                            MessageBox.Show("The default value is longer than the field length.", "Field Wizard", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Return False
                        End If
                        CTM.SetMaxLength(Descriptor, Length(), False)
                        If chkUseDropdown.Checked AndAlso cboPickList.Text <> "" Then CTM.AssignPicklist(Descriptor, cboPickList.Text, chkLimitPickList.Checked, chkAllowMultiSelect.Checked, chkTypeAheadDropdown.Checked, chkShowDescription.Checked, False)
                        If txtDefaultValue.Text <> "" Then CTM.SetDefaultValue(Descriptor, txtDefaultValue.Text, False)
                    Case FieldDataTypes.Phone
                        CTM.SetMaxLength(Descriptor, Length(), False)
                    Case FieldDataTypes.Currency, FieldDataTypes.Decimal
                        CTM.SetPrecision(Descriptor, CInt(txtLeftPrecision.Value), CInt(txtRightPrecision.Value), False)
                End Select
                CTM.SetRequired(Descriptor, Not chkAllowEmpty.Checked, False)
                MetadataManager.ATM.SetIsTracked(Descriptor, chkIsTracked.Checked, False)
                MetadataManager.ActFwk.Fields.Save(Descriptor)
                Me.CustomTable.AddFieldToList(Descriptor)
                CreateRelationship(SelectedType)
            Catch ex As ArgumentException When ex.Message.Contains("already exists")
                MessageBox.Show("A field with this Name already exists. Please enter another field name.", "Field Wizard", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                Return False
            Catch ex As Exception
                Log.WriteToLog("There was an unknown error when trying to save this new field.", ex, Log.DiagnosticLevel.ErrorLog)
                Return False
            Finally
                Globals.ShowUpdatingForm = False
            End Try
        Else
            Try
                Select Case SelectedType
                    Case FieldDataTypes.Character, FieldDataTypes.Email, FieldDataTypes.InitalCaps, FieldDataTypes.Phone
                        If Me.Field.MaxLength <> Length() Then CTM.SetMaxLength(Me.Field.Field, Length(), False)
                        CTM.AssignPicklist(Me.Field.Field, If(chkUseDropdown.Checked, cboPickList.Text, ""), chkLimitPickList.Checked, chkAllowMultiSelect.Checked, chkTypeAheadDropdown.Checked, chkShowDescription.Checked, False)
                    Case FieldDataTypes.Currency, FieldDataTypes.Decimal
                        CTM.SetPrecision(Me.Field.Field, CInt(txtLeftPrecision.Value), CInt(txtRightPrecision.Value), False)
                End Select
                CTM.SetRequired(Me.Field.Field, Not chkAllowEmpty.Checked, False)
                MetadataManager.ATM.SetIsTracked(Me.Field.Field, chkIsTracked.Checked, False)
                CTM.SetDefaultValue(Me.Field.Field, txtDefaultValue.Text, False)
                Globals.ShowUpdatingForm = True
                MetadataManager.ActFwk.Fields.Save(Me.Field.Field)
                Me.CustomTable.RefreshFieldsLists()
            Catch ex As NotSupportedException
                MessageBox.Show("Unfortunately data type can not be changed once a tracked field has been created.", "Field Wizard", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                Return False
            Catch ex As Exception
                Log.WriteToLog("There was an error when trying to edit field in FieldWizard.SaveField", ex, Log.DiagnosticLevel.ErrorLog)
                Return False
            Finally
                Globals.ShowUpdatingForm = False
            End Try
        End If
        Return True
    End Function

    Private Sub CreateRelationship(ByVal DataType As FieldDataTypes)
        Dim Name As String = txtFieldName.Text
        Dim RelatedField As Field = TryCast(cboRelatedField.SelectedItem, Field)
        Select Case DataType
            Case FieldDataTypes.Activity
                MetadataManager.CreateNewRelationship(Name & "_ACTIVITY", EntityTypes.Activity, "Activity", CustomTable.Name, Name, If(RelatedField IsNot Nothing, RelatedField.DisplayName, ""), "")
            Case FieldDataTypes.Opportunity
                MetadataManager.CreateNewRelationship(Name & "_OPPORTUNITY", EntityTypes.Opportunity, "Opportunity", CustomTable.Name, Name, If(RelatedField IsNot Nothing, RelatedField.DisplayName, ""), "")
            Case FieldDataTypes.Contact
                MetadataManager.CreateNewRelationship(Name & "_CONTACT", EntityTypes.Contact, "Contact", CustomTable.Name, Name, "Contact", "")
            Case FieldDataTypes.Company
                MetadataManager.CreateNewRelationship(Name & "_COMPANY", EntityTypes.Company, "Company", CustomTable.Name, Name, "Company", "")
            Case FieldDataTypes.Group
                MetadataManager.CreateNewRelationship(Name & "_Group", EntityTypes.Group, "Group", CustomTable.Name, Name, "Group", "")
            Case FieldDataTypes.Lookup
                Dim RelatedTable As CustomTable = TryCast(cboRelatedTable.SelectedItem, CustomTable)
                If RelatedTable IsNot Nothing AndAlso RelatedField IsNot Nothing Then
                    MetadataManager.CreateNewRelationship(CustomTable.DisplayName & "_" & RelatedTable.DisplayName & "_" & Name, EntityTypes.CustomEntity, RelatedTable.Name, CustomTable.Name, Name, RelatedField.DisplayName, "")
                End If
        End Select
    End Sub
End Class
