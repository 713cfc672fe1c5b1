' Dialog that bulk-edits one field across a set of custom sub-entity records. It can replace the
' field's value, append text to it, copy another field's value into it, or reassign the record
' manager. The caller passes the metadata manager to the constructor and sets CustomTable plus
' Entities or EntityList before the form loads. Choosing a mode or a target field rebuilds the
' value combo with users, True/False, pick-list items or source fields. On OK each record is
' changed and saved in turn, with failures routed through ErrorOccured, which can stop the loop or
' silence further prompts.
Imports Act.Framework.ComponentModel.Core
Imports Act.Shared.Windows.Forms
Imports Act.Shared
Imports Act.Framework.ComponentModel
Imports Act.Framework.CustomEntities
Imports Act.Framework.Users

Public Class ReplaceField
    Inherits BaseDialog

    Private _MetadataManager As MetaDataManager
    Private _CustomTable As CustomTable

    Public Sub New(ByVal MetadataManager As MetaDataManager)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        _MetadataManager = MetadataManager

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public ReadOnly Property MetadataManager() As MetaDataManager
        Get
            Return _MetadataManager
        End Get
    End Property
    ''' <summary>
    ''' Two alternative record sources; btnOK_Click needs at least one to be non-empty and uses
    ''' EntityList when both are set.
    ''' </summary>
    Dim _Entities As CustomEntityList(Of CustomSubEntity)
    Dim _EntityList As List(Of CustomSubEntity)


    ''' <summary>
    ''' Must be set before the form loads, because the Load handler and the Copy mode enumerate its
    ''' FieldDescriptors.
    ''' </summary>
    Public Property CustomTable() As CustomTable
        Get
            Return _CustomTable
        End Get
        Set(ByVal value As CustomTable)
            _CustomTable = value
        End Set
    End Property
    Public Property Entities() As CustomEntityList(Of CustomSubEntity)
        Get
            Return _Entities
        End Get
        Set(ByVal value As CustomEntityList(Of CustomSubEntity))
            _Entities = value
        End Set
    End Property
    Public Property EntityList() As List(Of CustomSubEntity)
        Get
            Return _EntityList
        End Get
        Set(ByVal value As List(Of CustomSubEntity))
            _EntityList = value
        End Set
    End Property

    Private Sub ReplaceField_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' The permission check runs before any combo is filled; Close is requested here, but the
        ' rest of the handler still runs.
        If (MetadataManager.CanIUserPermission(MetaDataManager.UserPermissionsList.ReplaceFieldValues) = False) Then
            MsgBox("You do not have permission to use this feature.", MsgBoxStyle.Information)
            Me.Close()
        End If

        cboReplaceAppend.Items.Add("Replace")
        cboReplaceAppend.Items.Add("Append")
        cboReplaceAppend.Items.Add("Copy")
        ' Setting the index fires cboReplaceAppend_SelectedIndexChanged while cboField is still
        ' empty, so the value combo starts cleared.
        cboReplaceAppend.SelectedIndex = 0

        cboField.DisplayMember = "DisplayName"
        ' Only writable fields that are neither lookups nor related-entity fields become targets;
        ' the record manager is offered afterwards as a plain string item, which later code
        ' detects by its text.
        For Each f As Field In Me.CustomTable.FieldDescriptors
            If (f.IsReadOnly = False) Then
                If (f.IsLookupField = False) Then 'lookups can't be replaced
                    If (f.IsRelatedEntityField = False) Then
                        cboField.Items.Add(f)
                    End If
                End If
            End If
        Next

        'need to set this separately
        cboField.Items.Add("Record Manager")

    End Sub


    Protected Overrides Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        ' The base handler runs first; answering No resets DialogResult to None so the dialog
        ' stays open instead of closing.
        MyBase.btnOK_Click(sender, e)

        If (MsgBox("This action will be performed on the currently selected records.  Are you sure you want to proceed?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.No) Then
            Me.DialogResult = System.Windows.Forms.DialogResult.None
            Return
        End If

        ' With no records in either list, or no target field selected, the click does nothing
        ' further.
        If ((Entities IsNot Nothing AndAlso Entities.Count > 0) OrElse (EntityList IsNot Nothing AndAlso EntityList.Count > 0)) Then


            If (cboField.SelectedItem IsNot Nothing) Then

                ' The text is compared rather than the item type, because the record-manager entry
                ' is a string while every other entry is a Field shown by its DisplayName.
                If (cboField.Text = "Record Manager") Then

                    Dim records As Object = Nothing
                    If (Entities IsNot Nothing) Then
                        records = Entities
                    End If

                    If (EntityList IsNot Nothing) Then
                        records = EntityList
                    End If


                    Dim selectedUser As User = Nothing
                    ' The user list is never preselected, so the user must pick one explicitly or
                    ' nothing is changed.
                    If (TypeOf cboValue.SelectedItem Is User) Then
                        selectedUser = CType(cboValue.SelectedItem, User)
                    Else
                        MsgBox("Nothing selected", MsgBoxStyle.Information)
                        Return
                    End If
                    ' Shared across iterations through ErrorOccured's ByRef parameter, so one Yes
                    ' silences prompts for the rest of the loop.
                    Dim SkipErrors As Boolean = False
                    If (records IsNot Nothing) Then
                        For Each entity As CustomSubEntity In records
                            Try

                                entity.SetRecordManager(selectedUser)
                                entity.Update()
                            Catch ex As Exception
                                ' A True result stops the loop, but records already updated stay
                                ' saved.
                                If ErrorOccured(ex, SkipErrors) Then Exit For
                            End Try
                        Next
                    End If
                Else
                    Dim ThisILabel As Field
                    ThisILabel = cboField.SelectedItem

                    Dim records As Object = Nothing
                    If (Entities IsNot Nothing) Then
                        records = Entities
                    End If

                    If (EntityList IsNot Nothing) Then
                        records = EntityList
                    End If
                    Dim vvalue As Field = Nothing
                    Dim tvalue As String = ""

                    ' In Copy mode the selected item is the source Field. Otherwise the value is
                    ' the chosen item's text, or the typed text when nothing is selected.
                    If (cboValue.SelectedItem IsNot Nothing) Then
                        If (cboReplaceAppend.SelectedItem.ToString() = "Copy") Then
                            vvalue = CType(cboValue.SelectedItem, Field)
                        Else
                            tvalue = cboValue.SelectedItem.ToString()
                        End If
                    Else
                        tvalue = cboValue.Text
                    End If
                    Dim SkipErrors As Boolean = False
                    If (records IsNot Nothing) Then

                        For Each entity As CustomSubEntity In records
                            Try
                                If (vvalue IsNot Nothing) Then
                                    ' In Copy mode the value is read from each record's own source
                                    ' field, so each record copies its own data.
                                    tvalue = vvalue.GetValue(entity)
                                End If
                                If (cboReplaceAppend.SelectedItem.ToString() = "Append") Then
                                    ' The current value is converted to text and the new text is
                                    ' added to it, e.g. "abc" with "def" becomes "abcdef".
                                    ThisILabel.SetValue(entity, Convert.ToString(ThisILabel.GetValue(entity)) & tvalue)
                                Else
                                    ' This is true for Date, DateTime and Time targets; those get
                                    ' a parsed Date, and every other type gets the raw string.
                                    If (Not (ThisILabel.ACTFieldType <> MetaDataManager.FieldDataTypes.Date AndAlso ThisILabel.ACTFieldType <> MetaDataManager.FieldDataTypes.DateTime) OrElse ThisILabel.ACTFieldType = MetaDataManager.FieldDataTypes.Time) Then 'can't just set them to a value from the other objects
                                        Dim mydate As Date
                                        ' If parsing fails, the field is left unchanged, but
                                        ' Update below still runs for that record.
                                        If (Date.TryParse(tvalue, mydate)) Then
                                            ThisILabel.SetValue(entity, mydate)
                                        End If
                                    Else
                                        ThisILabel.SetValue(entity, tvalue)
                                    End If
                                End If
                                ' Each record is saved right after its change, so an exception
                                ' only skips that one record.
                                entity.Update()
                            Catch ex As Exception
                                If ErrorOccured(ex, SkipErrors) Then Exit For
                            End Try
                        Next
                    End If

                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Logs and prompts only while SkipErrors is False. Only a Yes result changes it. Returns True
    ''' when the user clicks Cancel, to stop the update.
    ''' </summary>
    Private Function ErrorOccured(ByVal ex As Exception, ByRef SkipErrors As Boolean) As Boolean
        ' Any answer other than Cancel returns False, so the loop goes on to the next record.
        If (SkipErrors = False) Then
            Log.WriteToLog("Error doing a field value replace.", ex, Log.DiagnosticLevel.ErrorLog, 1, False)
            ' OR-ing the two button flags (1 Or 2) gives the Yes/No/Cancel button set, which is
            ' how Yes and Cancel can come back.
            Dim msg As MsgBoxResult = MsgBox("There was a problem updating the field.  Do you want to suppress further errors?  Click cancel to cancel the update" & vbCrLf & "The Error is: " & ex.Message, MsgBoxStyle.Question Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical)
            If (msg = MsgBoxResult.Yes) Then
                SkipErrors = True
            Else
                If (msg = MsgBoxResult.Cancel) Then
                    Return True

                End If
            End If
        End If
        Return False
    End Function

    Private Sub cboField_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboField.SelectedIndexChanged
        ' In Copy mode the value combo holds source fields, built by the mode handler, so changing
        ' the target must not overwrite them.
        If (cboReplaceAppend.SelectedItem.ToString() = "Copy") Then
            Return
        End If
        If (cboField.Text = "Record Manager") Then

            ' Users are fixed choices, so free text is disabled.
            cboValue.DropDownStyle = ComboBoxStyle.DropDownList
            cboValue.Items.Clear()
            For Each actUser As User In Me.MetadataManager.ActFwk.Users.Users
                cboValue.Items.Add(actUser)
            Next

        Else
            Dim ThisILabel As Field
            ThisILabel = cboField.SelectedItem

            cboValue.Items.Clear()

            If (ThisILabel IsNot Nothing) Then
                ' Yes/No fields get the two strings True and False as fixed choices.
                If (ThisILabel.ACTFieldType = MetaDataManager.FieldDataTypes.YesNo) Then
                    cboValue.Items.Add("True")
                    cboValue.Items.Add("False")
                    cboValue.DropDownStyle = ComboBoxStyle.DropDownList
                Else

                    Dim vpick As Act.Framework.PickLists.PickList
                    ' The pick list is looked up through the underlying framework descriptor of
                    ' the field. A field with no pick list falls back to free text.
                    vpick = Me.MetadataManager.ActFwk.PickLists.GetPickList(CType(ThisILabel.FieldDescriptor, ACTFieldDescriptor).FieldDescriptor)

                    If (vpick IsNot Nothing) Then
                        ' The field's limit-to-list setting decides whether values outside the
                        ' pick list may be typed.
                        If (ThisILabel.DropdownAttribute.IsLimitToList = True) Then
                            cboValue.DropDownStyle = ComboBoxStyle.DropDownList
                        Else
                            cboValue.DropDownStyle = ComboBoxStyle.DropDown
                        End If
                        For Each pi As Act.Framework.PickLists.PickListItem In vpick.Items
                            cboValue.Items.Add(pi.Value)
                        Next
                    Else
                        cboValue.DropDownStyle = ComboBoxStyle.DropDown
                    End If
                End If
            End If
            ' The first choice is preselected when there is one, so OK has a value even if the
            ' user does not pick.
            If (cboValue.Items.Count > 0) Then
                cboValue.SelectedIndex = 0
            End If
        End If
    End Sub

    Private Sub cboReplaceAppend_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboReplaceAppend.SelectedIndexChanged
        If (cboReplaceAppend.SelectedItem.ToString() = "Copy") Then
            cboValue.DropDownStyle = ComboBoxStyle.DropDownList
            cboValue.Items.Clear()
            ' Source fields exclude only related-entity fields, so read-only and lookup fields can
            ' be copied from even though they cannot be targets.
            For Each f As Field In Me.CustomTable.FieldDescriptors
                If (f.IsRelatedEntityField = False) Then
                    cboValue.Items.Add(f)
                End If
            Next
            cboValue.SelectedIndex = 0
        Else
            cboValue.DropDownStyle = ComboBoxStyle.DropDown
            cboValue.Items.Clear()
            ' Called directly with no sender, which rebuilds the value choices for the current
            ' target now that the mode is no longer Copy.
            cboField_SelectedIndexChanged(Nothing, Nothing)
        End If
    End Sub
End Class
