' Hosts one field or relationship editor on a layout designer surface, wrapping it with spacing,
' edit and delete buttons, and drag-and-drop support. Setting Field picks an editor type with
' GetFieldControl, while setting Relationship always builds a grid, and both hook the editor's
' mouse, drag, error and exit events back into this wrapper. Property getters walk the parent
' chain from SectionColumn up to UltraScreen, so the control must be placed in a column before
' Field or Relationship is set. EditMode switches between designing, where fields can be dragged,
' reordered, edited or deleted, and normal data entry, where SetRecord feeds records in.
Imports Act.Framework
Imports Act.Framework.CustomEntities
Imports TeldaFen.Layout
Imports Infragistics.Win.UltraWinExplorerBar
Imports System.Windows.Forms
Imports System.Drawing
Imports Act.Framework.PickLists
Imports Act.UI.PickList
Imports System.Reflection

Public Class DesignerControl
  Inherits Control

#Region "Members"

  ''' <summary>
  ''' The wrapped editor created by the Field or Relationship setter; most members here dereference
  ''' it, so they need one of those setters to have run first.
  ''' </summary>
  Private UIControl As BaseFieldControl
  Private btnEdit As Button
  Private btnDelete As Button
  Private _Field As Field
  Private _Relationship As Relationship
  ''' <summary>
  ''' Set by MouseDown only in edit mode and cleared by the next MouseMoved, so one press starts at
  ''' most one drag.
  ''' </summary>
  Private MouseIsDown As Boolean = False
  Private _EditMode As Boolean
  ''' <summary>
  ''' Padding above and below the editor; the wrapper's height is always the editor height plus
  ''' twice this value.
  ''' </summary>
  Public VerticalSpacing As Integer = 3
  ''' <summary>
  ''' True while SetRecord loads a record, so ExitField events raised by that loading do not report
  ''' a user change.
  ''' </summary>
  Private IsRefreshing As Boolean = False
  Private _LabelVisible As Boolean = True

  ''' <summary>
  ''' Standard height for single-line editors and for the edit and delete buttons.
  ''' </summary>
  Public Const DEFAULTFIELDHEIGHT As Integer = 22

#End Region


#Region "Properties"

  ''' <summary>
  ''' Relies on implicit conversion of Parent, so the control must be a child of a SectionColumn or
  ''' the cast fails.
  ''' </summary>
  Friend ReadOnly Property SectionColumn() As SectionColumn
    Get
      Return Me.Parent
    End Get
  End Property

  Friend ReadOnly Property SectionControl() As SectionControl
    Get
      Return Me.SectionColumn.SectionControl
    End Get
  End Property

  Friend ReadOnly Property UltraScreen() As UltraScreen
    Get
      ' Reached through four parent levels; any of them being unset makes this throw, which is why
      ' the field setters need the control already placed.
      Return Me.SectionControl.TabControl.TabList.UltraScreen
    End Get
  End Property

  Friend ReadOnly Property Control() As BaseFieldControl
    Get
      Return UIControl
    End Get
  End Property

#End Region


  Public Sub New()
    Me.TabStop = False
    Me.Margin = New Padding(0)

    btnEdit = New Button
    btnEdit.Text = ""
    btnEdit.Width = DesignerControl.DEFAULTFIELDHEIGHT
    btnEdit.Height = DesignerControl.DEFAULTFIELDHEIGHT
    btnEdit.Top = Me.VerticalSpacing
    ' Positions are taken from the width at construction and anchored right and top, so the
    ' buttons keep their distance from the right edge as the control resizes: with 22-wide
    ' buttons, edit spans Width-56 to Width-34 and delete spans Width-30 to Width-8, leaving a
    ' 4-pixel gap and an 8-pixel right margin.
    btnEdit.Left = Me.Width - 56
    btnEdit.BackgroundImageLayout = ImageLayout.Stretch
    btnEdit.BackgroundImage = My.Resources.appbar_edit
    btnEdit.Anchor = AnchorStyles.Right Or AnchorStyles.Top
    AddHandler btnEdit.Click, AddressOf btnEdit_Click
    Me.Controls.Add(btnEdit)

    btnDelete = New Button
    btnDelete.Text = ""
    btnDelete.Width = DesignerControl.DEFAULTFIELDHEIGHT
    btnDelete.Height = DesignerControl.DEFAULTFIELDHEIGHT
    btnDelete.Top = Me.VerticalSpacing
    btnDelete.Left = Me.Width - 30
    btnDelete.BackgroundImageLayout = ImageLayout.Stretch
    btnDelete.BackgroundImage = My.Resources.appbar_delete
    btnDelete.Anchor = AnchorStyles.Right Or AnchorStyles.Top
    AddHandler btnDelete.Click, AddressOf btnDelete_Click
    Me.Controls.Add(btnDelete)
  End Sub


#Region "Data Operations"

  ''' <summary>
  ''' Loads one record into the editor. The type checks are exact type comparisons, so subclasses of
  ''' the record-manager or grid editors do not get the extra list, position or parent-record
  ''' assignments.
  ''' </summary>
  Public Sub SetRecord(ByVal CustomEntityList As CustomEntityList(Of CustomSubEntity), ByVal CSE As CustomSubEntity)
    Me.IsRefreshing = True
    Me.UIControl.CustomEntity = CSE
    If Me.UIControl.GetType Is GetType(RecordManagerFieldControl) Then
      DirectCast(Me.UIControl, RecordManagerFieldControl).CustomEntityList = CustomEntityList
      DirectCast(Me.UIControl, RecordManagerFieldControl).Position = Me.UltraScreen.Index
    ElseIf Me.UIControl.GetType Is GetType(GridFieldControl) Then
      DirectCast(Me.UIControl, GridFieldControl).ParentRecord = CSE
    End If
    Me.UIControl.RefreshValue(CSE)
    Me.IsRefreshing = False
  End Sub

  ''' <summary>
  ''' Reloads the editor from the record it already holds, without changing the record.
  ''' </summary>
  Public Sub RefreshValue()
    Me.UIControl.RefreshValue(Me.UIControl.CustomEntity)
  End Sub

#End Region


#Region "Initialization"

  Public Property Field() As Field
    Get
      Return Me._Field
    End Get
    Set(ByVal value As Field)
      Me._Field = value

      ' The editor gets its current record and list from UltraScreen at its current Index, so the
      ' screen must already have a record position when a field is added.
      Me.UIControl = GetFieldControl(Me.Field)
      Me.UIControl.MetadataManager = Me.UltraScreen.MetadataManager
      Me.UIControl.Left = 0
      Me.UIControl.Top = Me.VerticalSpacing
      Me.UIControl.LabelText = Me.Field.DisplayName
      Me.UIControl.AllowDrop = True
      DirectCast(Me.UIControl.Label, Label).TextAlign = System.Drawing.ContentAlignment.TopLeft
      ' Read-only or hidden fields stay disabled even outside edit mode; the EditMode setter
      ' applies the same AllowEditing check when it re-enables input.
      If Me.AllowEditing = False Then
        Me.UIControl.InputControl.Enabled = False
      End If

      Me.Controls.Add(Me.UIControl)
      ' Goes through the ControlHeight setter, which also grows the wrapper by the spacing and
      ' asks the section to recompute its height; for a 22-high editor the wrapper becomes 28.
      Me.ControlHeight = Me.UIControl.Height

      AddHandler Me.UIControl.MouseDown, AddressOf Control_MouseDown
      AddHandler Me.UIControl.MouseMoved, AddressOf Control_MouseMove
      AddHandler Me.UIControl.DragEnter, AddressOf Control_DragEnter
      AddHandler Me.UIControl.DragDrop, AddressOf Control_DragDrop
      AddHandler Me.UIControl.DragLeave, AddressOf Control_DragLeave
      AddHandler Me.UIControl.DragOver, AddressOf Control_DragOver
      AddHandler Me.UIControl.ErrorRaised, AddressOf Control_ErrorRaised
      AddHandler Me.UIControl.ErrorCleared, AddressOf Control_ErrorCleared
      AddHandler Me.UIControl.ExitField, AddressOf Control_ExitField
    End Set
  End Property

  Public Property Relationship() As Relationship
    Get
      Return _Relationship
    End Get
    Set(ByVal value As Relationship)
      Me._Relationship = value

      ' Relationships always become a grid editor bound to the screen's current record and
      ' sub-entity list.
      Me.UIControl = New GridFieldControl(Me.Relationship, Me.UltraScreen.MetadataManager, Me.UltraScreen.CSE(Me.UltraScreen.Index), Me.UltraScreen.SubEntityList)
      Me.UIControl.Left = 0
      Me.UIControl.Top = 3
      Me.UIControl.AllowDrop = True
      Me.Controls.Add(Me.UIControl)

      ' Sets the wrapper height directly rather than through ControlHeight, so the section height
      ' is not recalculated here.
      Me.Height = Me.UIControl.Height + (Me.VerticalSpacing * 2)

      AddHandler Me.UIControl.MouseDown, AddressOf Control_MouseDown
      AddHandler Me.UIControl.MouseMoved, AddressOf Control_MouseMove
      AddHandler Me.UIControl.DragEnter, AddressOf Control_DragEnter
      AddHandler Me.UIControl.DragDrop, AddressOf Control_DragDrop
      AddHandler Me.UIControl.DragLeave, AddressOf Control_DragLeave
      AddHandler Me.UIControl.DragOver, AddressOf Control_DragOver
      AddHandler Me.UIControl.ExitField, AddressOf Control_ExitField
    End Set
  End Property

  ''' <summary>
  ''' Branches are checked in order and the first match wins: a boolean field that is also a lookup
  ''' becomes a checkbox, and a field literally displayed as "Record Manager" is matched by name
  ''' before the memo, URL and lookup checks. Only the record-manager editor receives the metadata
  ''' manager here; the Field setter assigns it to every editor afterwards.
  ''' </summary>
  Private Function GetFieldControl(ByVal Field As Field) As BaseFieldControl
    Dim Ctrl As BaseFieldControl = Nothing
    If Field.IsRelatedEntityField = True Then
      Ctrl = New RelatedEntityFieldControl(Field, Nothing, Me.UltraScreen.CSE(Me.UltraScreen.Index), Me.UltraScreen.SubEntityList)
      Ctrl.Height = DesignerControl.DEFAULTFIELDHEIGHT
    ElseIf Field.IsBooleanField Then
      Ctrl = New CheckboxFieldControl(Field, Nothing, Me.UltraScreen.CSE(Me.UltraScreen.Index), Me.UltraScreen.SubEntityList)
      Ctrl.Height = DesignerControl.DEFAULTFIELDHEIGHT
    ElseIf Field.DisplayName = "Record Manager" Then
      Ctrl = New RecordManagerFieldControl(Field, Me.UltraScreen.MetadataManager, Me.UltraScreen.CSE(Me.UltraScreen.Index), Me.UltraScreen.SubEntityList, Me.UltraScreen.Index)
      Ctrl.Height = DesignerControl.DEFAULTFIELDHEIGHT
    ElseIf Field.IsMemoField Then
      Ctrl = New MemoFieldControl(Field, Nothing, Nothing, Nothing)
      ' Memo editors are twice the standard height (44 against 22); hiding an inner "txtText"
      ' control only happens when a child by that name exists.
      Ctrl.Height = 44
      If Ctrl.Controls.Item("txtText") IsNot Nothing Then
        Ctrl.Controls.Item("txtText").Visible = False
      End If
    ElseIf Field.ACTFieldType = MetaDataManager.FieldDataTypes.Url AndAlso (Not LCase(Field.DisplayName).Contains("web")) Then
      Ctrl = New FileLinkFieldControl(Field, Nothing, Me.UltraScreen.CSE(Me.UltraScreen.Index), Me.UltraScreen.SubEntityList)
      Ctrl.Height = DesignerControl.DEFAULTFIELDHEIGHT
    ElseIf Field.IsLookupField OrElse Field.IsContactField OrElse Field.IsCompanyField OrElse Field.IsGroupField OrElse Field.IsOpportunityField OrElse Field.IsActivityField Then
      Ctrl = New LookupFieldControl(Field, Nothing, Nothing, Nothing)
      Ctrl.Height = DesignerControl.DEFAULTFIELDHEIGHT
    Else
      Ctrl = New TextBoxFieldControl(Field, Nothing, Nothing, Nothing)
      Ctrl.Height = DesignerControl.DEFAULTFIELDHEIGHT
    End If
    Return Ctrl
  End Function

#End Region


#Region "Edit Mode"

  ''' <summary>
  ''' Turning edit mode on always disables input and shows the edit and delete buttons; turning it
  ''' off re-enables input only when AllowEditing permits and hides the buttons.
  ''' </summary>
  Public Property EditMode() As Boolean
    Get
      Return _EditMode
    End Get
    Set(ByVal value As Boolean)
      Me._EditMode = value
      If EditMode = True Then
        UIControl.InputControl.Enabled = False
        btnEdit.Visible = True
        btnDelete.Visible = True
      Else
        If AllowEditing = True Then
          UIControl.InputControl.Enabled = True
        End If
        btnEdit.Visible = False
        btnDelete.Visible = False
      End If
    End Set
  End Property

  Public Property LabelVisible As Boolean
    Get
      Return _LabelVisible
    End Get
    Set(ByVal value As Boolean)
      _LabelVisible = value
      If UIControl.Label IsNot Nothing Then
        UIControl.Label.Visible = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' Decides whether the input may be enabled. A column restriction of ReadOnly or Hidden always
  ''' wins; record-manager fields are always editable; fields marked read-only stay editable only
  ''' when they are contact, company, group or opportunity fields. With no Field (a relationship
  ''' grid) the result is True.
  ''' </summary>
  Private ReadOnly Property AllowEditing() As Boolean
    Get
      If Me.Field IsNot Nothing Then
        If Me.Field.ColumnRestriction IsNot Nothing AndAlso (Me.Field.ColumnRestriction.AccessType = Act.Framework.MetaData.Column.AccessTypeNum.ReadOnly OrElse Me.Field.ColumnRestriction.AccessType = Act.Framework.MetaData.Column.AccessTypeNum.Hidden) Then
          Return False
        End If
        If Me.Field.IsRecordManagerField = True Then
          Return True
        End If
        If Me.Field.IsReadOnly = True Then
          If Me.Field.IsContactField OrElse Me.Field.IsCompanyField OrElse Me.Field.IsGroupField OrElse Me.Field.IsOpportunityField Then
            Return True
          Else
            Return False
          End If
        End If
      End If
      Return True
    End Get
  End Property

#End Region


#Region "Properties"

  Public Property LabelText() As String
    Get
      Return Me.UIControl.LabelText
    End Get
    Set(ByVal value As String)
      Me.UIControl.LabelText = value
    End Set
  End Property

  Public Property LabelWidth() As Integer
    Get
      Return Me.UIControl.LabelWidth
    End Get
    Set(ByVal value As Integer)
      Me.UIControl.LabelWidth = value
    End Set
  End Property

  ''' <summary>
  ''' Getter and setter both subtract or add twice VerticalSpacing; setting 44 makes the wrapper 50
  ''' high and triggers a section height recalculation.
  ''' </summary>
  Public Property ControlHeight() As Integer
    Get
      Return Me.Height - (Me.VerticalSpacing * 2)
    End Get
    Set(ByVal value As Integer)
      Me.UIControl.Height = value
      Me.Height = value + (Me.VerticalSpacing * 2)
      Me.SectionControl.SetSectionHeight()
    End Set
  End Property

  Public Property ControlBackColor() As Color
    Get
      Return Me.UIControl.InputControl.BackColor
    End Get
    Set(ByVal value As Color)
      ' Any exception from setting the input's background color is ignored, leaving the previous
      ' color in place.
      Try
        Me.UIControl.InputControl.BackColor = value
      Catch ex As Exception

      End Try
    End Set
  End Property

  Public Property FieldBackColor() As Color
    Get
      Return Me.BackColor
    End Get
    Set(ByVal value As Color)
      Me.BackColor = value
    End Set
  End Property

  Public Property ControlTextColor() As Color
    Get
      Return Me.UIControl.InputControl.ForeColor
    End Get
    Set(ByVal value As Color)
      Me.UIControl.InputControl.ForeColor = value
    End Set
  End Property

  Public Property LabelTextColor() As Color
    Get
      Return Me.UIControl.Label.ForeColor
    End Get
    Set(ByVal value As Color)
      Me.UIControl.Label.ForeColor = value
    End Set
  End Property

#End Region


#Region "Resize"

  ''' <summary>
  ''' Computes how much narrower than the column the input must be to leave room for the label, side
  ''' buttons and error marker. Example: a lookup editor in edit mode with a visible 100-wide label
  ''' in a 400-wide column gives 25 + 45 + 100 = 170, so the input is 230 wide; with an error shown
  ''' it would be 210.
  ''' </summary>
  Public Sub ResizeField()
    Dim InputAdjust As Integer
    If Me.UIControl.GetType Is GetType(LookupFieldControl) Then
      InputAdjust += 25
    End If
    If Me.UIControl.GetType Is GetType(FileLinkFieldControl) Then
      InputAdjust += 25
    End If
    If EditMode = True Then
      InputAdjust += 45
    End If
    If UIControl.HasError Then
      InputAdjust += 20
    End If

    If LabelVisible = True Then
      InputAdjust += LabelWidth
      ' Both branches give the editor the full column width; only the input width changes with
      ' label visibility.
      UIControl.Width = SectionColumn.Width
    Else
      UIControl.Width = SectionColumn.Width
    End If
    UIControl.InputControl.Width = SectionColumn.Width - InputAdjust
  End Sub

#End Region


#Region "Validation"

  ''' <summary>
  ''' Returns True when the editor reports an error after validation, so a True result means the
  ''' field is invalid. Resizing in between makes room for the error marker.
  ''' </summary>
  Public Function ValidateMe() As Boolean
    Me.UIControl.ValidateMe()
    Me.ResizeField()
    Return Me.UIControl.HasError
  End Function

#End Region


#Region "Mover"

  Public Sub Control_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    If Me.EditMode = True Then
      MouseIsDown = True
    End If
  End Sub

  ''' <summary>
  ''' Passing the wrapper itself as drag data makes WinForms register it under its full type name,
  ''' which is the format DragEnter and DragDrop look for.
  ''' </summary>
  Private Sub Control_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    If MouseIsDown = True Then
      Me.DoDragDrop(Me, DragDropEffects.Move)
    End If
    MouseIsDown = False
  End Sub

  Private Sub Control_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs)

  End Sub

  ''' <summary>
  ''' Outside edit mode the effect is left untouched, so nothing is accepted; in edit mode only a
  ''' dragged field wrapper or a field-chooser item is accepted as a move.
  ''' </summary>
  Private Sub Control_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs)
    If EditMode = False Then Exit Sub
    If VerifyFormat(e.Data.GetFormats(), "TeldaFen.DesignerControl") OrElse VerifyFormat(e.Data.GetFormats(), "Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem") Then
      e.Effect = DragDropEffects.Move
    Else
      e.Effect = DragDropEffects.None
    End If
  End Sub

  Private Sub Control_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs)
    If EditMode = False Then Exit Sub

    If VerifyFormat(e.Data.GetFormats(), "TeldaFen.DesignerControl") Then 'Move a field
      Dim SendingControl As DesignerControl = DirectCast(e.Data.GetData(GetType(DesignerControl)), DesignerControl)
      ' The sender is the inner editor, so its Parent is the wrapper the item was dropped onto.
      Dim TargetControl As DesignerControl = DirectCast(sender, BaseFieldControl).Parent
      SwapControls(SendingControl, TargetControl)
    ElseIf VerifyFormat(e.Data.GetFormats(), "Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem") Then ' Add item
      Dim SendingItem As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = DirectCast(e.Data.GetData(GetType(UltraExplorerBarItem)), UltraExplorerBarItem)
      Dim TargetControl As DesignerControl = DirectCast(sender, BaseFieldControl).Parent
      Dim NewField As Field = DirectCast(SendingItem.Tag, Field)

      ' The new field is first appended to this column, then SwapControls moves it to the drop
      ' target's position, and only then is the item taken out of the chooser so it cannot be
      ' added twice.
      Dim NewControl As DesignerControl = Me.SectionColumn.AddField(NewField)
      NewControl.BackColor = Me.UltraScreen.BackColor
      SwapControls(NewControl, TargetControl)
      SendingItem.Group.Items.Remove(SendingItem)
    End If
  End Sub

  ''' <summary>
  ''' Moves Send to Target's position. Across columns it is removed from its column and inserted
  ''' into the target column at the target's index; within one column both the child order and the
  ''' column's Fields list are reordered to the same index so they stay in step. Me is the drop
  ''' target here, so Me.SectionColumn is that shared column.
  ''' </summary>
  Private Sub SwapControls(ByVal Send As DesignerControl, ByVal Target As DesignerControl)
    Dim Source As SectionColumn = Send.Parent
    Dim Dest As SectionColumn = Target.Parent

    Dim SourceChildIndex As Integer = Source.Controls.GetChildIndex(Send)
    Dim DestChildIndex As Integer = Dest.Controls.GetChildIndex(Target)
    If Source IsNot Dest Then
      Source.RemoveField(Send)
      Dest.InsertField(Send, DestChildIndex)
    Else
      Source.Controls.SetChildIndex(Send, DestChildIndex)

      Me.SectionColumn.Fields.Remove(Send)
      Me.SectionColumn.Fields.Insert(DestChildIndex, Send)
    End If
  End Sub

  Private Sub Control_DragOver(ByVal sender As Object, ByVal e As DragEventArgs)
  End Sub

  ''' <summary>
  ''' Exact, case-sensitive match of a format name against the formats offered by the drag data.
  ''' </summary>
  Private Function VerifyFormat(ByVal Formats() As String, ByVal Type As String) As Boolean
    For Each Fmt As String In Formats
      If Fmt = Type Then
        Return True
      End If
    Next
    Return False
  End Function

#End Region

  ''' <summary>
  ''' The base control is disposed first, then the button and editor handlers are detached.
  ''' </summary>
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    MyBase.Dispose(disposing)
    RemoveHandler Me.btnEdit.Click, AddressOf btnEdit_Click
    RemoveHandler Me.btnDelete.Click, AddressOf btnDelete_Click
    RemoveHandler Me.UIControl.MouseDown, AddressOf Control_MouseDown
    RemoveHandler Me.UIControl.MouseMove, AddressOf Control_MouseMove
    RemoveHandler Me.UIControl.DragEnter, AddressOf Control_DragEnter
    RemoveHandler Me.UIControl.DragDrop, AddressOf Control_DragDrop
    RemoveHandler Me.UIControl.DragLeave, AddressOf Control_DragLeave
    RemoveHandler Me.UIControl.DragOver, AddressOf Control_DragOver
    RemoveHandler Me.UIControl.ErrorRaised, AddressOf Control_ErrorRaised
    RemoveHandler Me.UIControl.ErrorCleared, AddressOf Control_ErrorCleared
    RemoveHandler Me.UIControl.ExitField, AddressOf Control_ExitField
  End Sub

#Region "Edit"

  ''' <summary>
  ''' Opens the field properties dialog for this wrapper, modal and centered on the owning form.
  ''' </summary>
  Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Dim Dlg As New UltraFieldProperties(Me)
    Dlg.StartPosition = FormStartPosition.CenterParent
    Dlg.ShowDialog(Me.FindForm)
  End Sub

#End Region

#Region "Delete"

  ''' <summary>
  ''' Returns the field or relationship to the field chooser before removing this wrapper from its
  ''' column, so deleted items can be dragged back in later.
  ''' </summary>
  Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    If Me.Field IsNot Nothing Then
      Me.UltraScreen.Form.FieldChooser.AddItem(Me.Field)
    ElseIf Me.Relationship IsNot Nothing Then
      Me.UltraScreen.Form.FieldChooser.AddItem(Me.Relationship)
    End If
    Me.SectionColumn.RemoveField(Me)
  End Sub

#End Region

#Region "Errors"

  ''' <summary>
  ''' Both error events resize, because ResizeField reserves 20 extra pixels only while the editor
  ''' reports an error.
  ''' </summary>
  Private Sub Control_ErrorRaised(ByVal sender As Object, ByVal e As System.EventArgs)
    Me.ResizeField()
  End Sub

  Private Sub Control_ErrorCleared(ByVal sender As Object, ByVal e As System.EventArgs)
    Me.ResizeField()
  End Sub

  ''' <summary>
  ''' Reports a user edit to the screen unless the exit came from SetRecord loading a record.
  ''' </summary>
  Private Sub Control_ExitField(ByVal sender As Object, ByVal e As System.EventArgs)
    If Me.IsRefreshing = False Then
      Me.UltraScreen.FieldChanged(Me)
    End If
  End Sub

#End Region


#Region "PickList"

  ''' <summary>
  ''' Only valid for pick-list inputs; the casts throw if the input is another kind of control.
  ''' Empty text and values already present are ignored, and added text is cut to at most 64
  ''' characters: a 70-character entry keeps its first 64.
  ''' </summary>
  Public Sub AddPickListItem(ByVal Text As String)
    Dim PLC As PickListEditor = DirectCast(DirectCast(UIControl.InputControl, NuPicklistControl).Editor, PickListEditor)
    If Not String.IsNullOrEmpty(Text) AndAlso Not IsValueInPicklist(Text) Then
      Text = Text.Substring(0, Math.Min(Text.Length, 64))
      PLC.PickList.Items.Add(New PickListItem(Text))
      ' GetPickList is non-public on the editor, so it is found and invoked through reflection
      ' after the item list changes.
      Dim Mi As MethodInfo = GetType(Act.UI.PickList.PickListEditor).GetMethod("GetPickList", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.IgnoreCase)
      Mi.Invoke(PLC, New Object() {})
    End If
  End Sub

  ''' <summary>
  ''' Compares against the editor's Items wrappers, while add, remove and the full list work on
  ''' PickList.Items; matching is exact and case-sensitive.
  ''' </summary>
  Private Function IsValueInPicklist(ByVal Value As String) As Boolean
    Dim PLC As PickListEditor = DirectCast(DirectCast(UIControl.InputControl, NuPicklistControl).Editor, PickListEditor)
    For Each Itm As Act.UI.PickList.PickListItemDescWrapper In PLC.Items
      If Itm.Value.ToString = Value Then
        Return True
      End If
    Next
    Return False
  End Function

  ''' <summary>
  ''' Removes only the first item whose value text equals Text exactly; if none matches, nothing
  ''' changes and GetPickList is not invoked.
  ''' </summary>
  Public Sub RemovePickListItem(ByVal Text As String)
    Dim PLC As PickListEditor = DirectCast(DirectCast(UIControl.InputControl, NuPicklistControl).Editor, PickListEditor)
    Dim Pli As PickListItem = Nothing
    For Each itm As PickListItem In PLC.PickList.Items
      If itm.Value.ToString = Text Then
        Pli = itm
        Exit For
      End If
    Next
    If Pli IsNot Nothing Then
      PLC.PickList.Items.Remove(Pli)
      Dim Mi As MethodInfo = GetType(Act.UI.PickList.PickListEditor).GetMethod("GetPickList", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.IgnoreCase)
      Mi.Invoke(PLC, New Object() {})
    End If
  End Sub

  ''' <summary>
  ''' Clears the items without the reflective GetPickList call used by add and remove.
  ''' </summary>
  Public Sub ClearPickListItems()
    Dim PLC As PickListEditor = DirectCast(DirectCast(UIControl.InputControl, NuPicklistControl).Editor, PickListEditor)
    PLC.PickList.Items.Clear()
  End Sub

  ''' <summary>
  ''' Returns the item values as strings in list order, or an empty array when the editor or its
  ''' pick list is Nothing.
  ''' </summary>
  Public ReadOnly Property GetFullPickList As String()
    Get
      Dim PLC As PickListEditor = DirectCast(DirectCast(UIControl.InputControl, NuPicklistControl).Editor, PickListEditor)
      Dim list As New ArrayList
      If PLC IsNot Nothing Then
        If PLC.PickList IsNot Nothing Then
          For Each Itm As PickListItem In PLC.PickList.Items
            list.Add(Itm.Value.ToString)
          Next
        End If
      End If
      Return list.ToArray(GetType(String))
    End Get
  End Property

#End Region

End Class
