Imports System.ComponentModel
Imports Act.Framework.CustomEntities
Imports Act.Framework.MutableEntities

''' <summary>
'''     Field control used in the designer. It represents a single data in a form or layout.
''' </summary>
Public Class TextBoxFieldControl : Inherits BaseFieldControl
	''' <summary>
	'''   Constructs a new instance with no data.
	'''   Required for form inheritance.
	''' </summary>
	Public Sub New()
		' Creates a control with no field, control item or entity, for form inheritance only.
		MyBase.New(CType(Nothing, Field), Nothing, Nothing)
		InitializeComponent()
	End Sub
	''' <summary>
	'''   Constructs a new instance with the given data.
	''' </summary>
    ''' <param name="Field">The ACT field that will go into the layout.</param>
    ''' <param name="ControlItem">The layout control item.</param>
    ''' <param name="CustomEntity">The actual entity.</param>
    Public Sub New(ByVal Field As TeldaFen.Field, ByVal ControlItem As Layout.ControlItem, ByVal CustomEntity As CustomSubEntity, ByVal CustomEntityList As CustomEntityList(Of CustomSubEntity))
		' The base receives the field, control item and entity first. Field and CustomEntity, used
		' below, come from it.
		MyBase.New(Field, ControlItem, CustomEntity)
        InitializeComponent()
        ' Kept for the CustomEntityList property and also handed to the picklist control.
        _CustomEntityList = CustomEntityList

        Me.txtText.BorderStyle = BorderStyle.Fixed3D
        Me.txtText.CustomEntityList = customEntityList
        Me.txtText.MutableEntity = CustomEntity
        ' The ACT field descriptor is unwrapped from the designer's ACTFieldDescriptor before it
        ' is given to the picklist control.
        Me.txtText.FieldDescriptor = CType(Field.FieldDescriptor, ACTFieldDescriptor).FieldDescriptor
        If Field IsNot Nothing AndAlso Field.ColumnRestriction IsNot Nothing Then
            ' Columns marked DoNotSetValue or ReadOnly disable the editor, so no typed value is
            ' written back when focus leaves.
            If Field.ColumnRestriction.AccessType = Act.Framework.MetaData.Column.AccessTypeNum.DoNotSetValue _
                OrElse Field.ColumnRestriction.AccessType = Act.Framework.MetaData.Column.AccessTypeNum.ReadOnly Then
                Me.InputControl.Enabled = False
            End If
        End If

		CtrlActivator = New CtrlActivator(Me, Me.txtText)
		' Leave is taken from the inner Editor, not from txtText. It is what writes the typed
		' value back to the entity.
		AddHandler Me.txtText.Editor.Leave, AddressOf txtText_ILostFocus
		AddHandler Me.CtrlActivator.Click, AddressOf CtrlActivator_Clicked
		AddHandler Me.CtrlActivator.MouseMove, AddressOf CtrlActivator_MouseMoved
        ' Lets the editor show changes made to this field elsewhere. RefreshValue detaches and
        ' reattaches this handler.
        If CustomEntity IsNot Nothing Then AddHandler CustomEntity.Fields.FieldChanged, AddressOf Me.Fields_FieldChanged
	End Sub

    ''' <summary>
    '''     Overrides CleanUp so we can disconnect from events and dispose the input control.
    ''' </summary>
    Public Overrides Sub CleanUp()
        ' The editor is disposed last, because the RemoveHandler calls below still read
        ' txtText.Editor.
        MyBase.CleanUp()
        ' Disconnect from events.
        If CustomEntity IsNot Nothing Then RemoveHandler CustomEntity.Fields.FieldChanged, AddressOf Me.Fields_FieldChanged
        RemoveHandler Me.txtText.Editor.Leave, AddressOf txtText_ILostFocus
        RemoveHandler Me.CtrlActivator.Click, AddressOf CtrlActivator_Clicked
        RemoveHandler Me.CtrlActivator.MouseMove, AddressOf CtrlActivator_MouseMoved

        'DO NOT SET TO NOTHING! causes problems on shutdown
        Me.txtText.Dispose()
    End Sub

	''' <summary>
	'''     Pass on events originated by child control.
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub CtrlActivator_Clicked(ByVal sender As Object, ByVal e As EventArgs)
		'Forward click to layout. 
		OnClicked(sender, e)
	End Sub
	''' <summary>
	'''     Pass on events originated by child control.
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub CtrlActivator_MouseMoved(ByVal sender As Object, ByVal e As MouseEventArgs)
		'Forward mouse move to layout. 
		OnMouseMoved(sender, e)
	End Sub
    ''' <summary>
    '''     Fires the OnExitField method with our control as the source.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtText_ILostFocus(ByVal sender As Object, ByVal e As EventArgs)
        ' Any exception from SetValue is swallowed, so leaving the field always raises OnExitField
        ' even when the value cannot be stored.
        Try
            'This throws an exception but for some reason I can't handle it here.
            'This doesn't take care of it for some reason.
            Me.Field.SetValue(CustomEntity, InputControl.Text)
        Catch ex As Exception
        End Try

        OnExitField(sender, e)
    End Sub
    ''' <summary>
    '''     Gets the CustomEntityList
    ''' </summary>
    Public ReadOnly Property CustomEntityList() As CustomEntityList(Of CustomSubEntity)
        Get
            Return _CustomEntityList
        End Get
    End Property
    Private _CustomEntityList As CustomEntityList(Of CustomSubEntity)
    ''' <summary>
    ''' Refresh the value for the Field when another field is changed
    ''' </summary>
    ''' <param name="FieldName"></param>
    ''' <remarks></remarks>
    Private Sub Fields_FieldChanged(ByVal FieldName As String)
        ' Only a change to this control's own field refreshes it.
        If FieldName = Me.Field.Name Then
            ' This condition is true for Date, Time and DateTime fields. Those fields also get
            ' Editor.Value set, not just the text.
            If Not (Me.Field.ACTFieldType <> MetaDataManager.FieldDataTypes.Date AndAlso Me.Field.ACTFieldType <> MetaDataManager.FieldDataTypes.Time) OrElse Me.Field.ACTFieldType = MetaDataManager.FieldDataTypes.DateTime Then
                Me.txtText.Text = CType(Me.Field.GetValue(Me.CustomEntity), String)
                CType(Me.txtText.Editor, Object).Value = Me.Field.GetValue(Me.CustomEntity)
            Else
                Me.txtText.Text = CType(Me.Field.GetValue(Me.CustomEntity), String)
            End If
        End If
    End Sub
	''' <summary>
	'''   Gets the input control.
	''' </summary>
	Public Overrides ReadOnly Property InputControl() As Control
		Get
			Return Me.txtText
		End Get
	End Property
	''' <summary>
	'''     Gets the total width of the control.
	''' </summary>
	Public Overrides ReadOnly Property TotalWidth() As Integer
		Get
			' 50 extra pixels are reserved while HasError is True. With the designer sizes, that
			' is 50 + 45 + 50 = 145.
			Return Me.lblLabel.Width + Me.txtText.Width + IIf(Me.HasError = True, 50, 0)
		End Get
	End Property
	''' <summary>
	'''     Gets the total height of the control.
	''' </summary>
	Public Overrides ReadOnly Property TotalHeight() As Integer
		Get
			' Height follows the editor only; the label docks beside it.
			Return Me.txtText.Height
		End Get
	End Property
	''' <summary>
	'''   Gets or sets the background color of the input control.
	''' </summary>
	Public Overrides Property FieldBackColor() As System.Drawing.Color
		Get
			Return Me.txtText.BackColor
		End Get
		Set(ByVal Value As System.Drawing.Color)
			If Me.txtText IsNot Nothing Then
				' A colour the editor rejects is ignored.
				Try
					Me.txtText.BackColor = Value
				Catch
					' Invalid color?
				End Try
			End If
		End Set
	End Property
	''' <summary>
	'''   Gets the label control.
	''' </summary>
	Public Overrides ReadOnly Property Label() As Control
		Get
			Return Me.lblLabel
		End Get
	End Property
    ''' <summary>
    '''   Fire the resized event if the combo box resizes.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtText_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtText.Resize
        OnResized(Me.txtText, New EventArgs)
    End Sub
    ''' <summary>
    ''' A press on either the editor or the label is forwarded to the layout as a click, and then
    ''' raised as this control's MouseDown.
    ''' </summary>
    Private Sub lblLabel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtText.MouseDown, lblLabel.MouseDown
        OnClicked(sender, e)
        OnMouseDown(e)
    End Sub
    ''' <summary>
    ''' Only the label is handled here; mouse moves over the editor arrive through the activator.
    ''' </summary>
    Private Sub lblLabel_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblLabel.MouseMove
        OnMouseMoved(sender, e)
    End Sub
    Private Sub txtText_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles txtText.Validating
        ' e.Cancel is never set, so focus can always leave. Errors are only displayed.
        ValidateMe()
    End Sub
    ''' <summary>
    '''   Validate this control and show an error if the value is bad.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub ValidateMe()
        ' Any exception during validation is swallowed, which leaves whatever error had been set
        ' before it.
        Try
            ' Without a field or its column, there are no rules to check.
            If Me.Field Is Nothing OrElse Me.Field.ColumnRestriction Is Nothing Then Exit Sub

            Dim blnMatched As Boolean
            ' The previous error is cleared first, so each pass reflects only the current text.
            ClearError()
            'Check required
            If Not Me.Field.ColumnRestriction.AllowEmpty Then
                ' The required check runs before the type checks. A blank required field reports
                ' only this error.
                If Me.txtText.Text = "" Then
                    SetError(Me.txtText, "Field cannot be blank")
                    Exit Sub
                End If
            End If
            Select Case Me.Field.ACTFieldType
                Case MetaDataManager.FieldDataTypes.Number, MetaDataManager.FieldDataTypes.Currency, MetaDataManager.FieldDataTypes.Decimal
                    ' Empty numeric text is replaced with "0" in the editor itself, so validation
                    ' changes the shown value.
                    If String.IsNullOrEmpty(Me.txtText.TextBox.Text) Then Me.txtText.TextBox.Text = CStr(0)
                    If IsNumeric(Me.txtText.TextBox.Text) = False Then
                        SetError(Me.txtText, "The value you typed must be a number.")
                        Exit Sub
                    End If
                Case MetaDataManager.FieldDataTypes.Date, MetaDataManager.FieldDataTypes.DateTime
                    'Don't need to do anything?
                Case MetaDataManager.FieldDataTypes.Time
                    ' An empty time passes. Only non-empty text that Date.TryParse rejects is an
                    ' error.
                    If Not String.IsNullOrEmpty(Me.txtText.TextBox.Text) _
                    AndAlso Not Date.TryParse(Me.txtText.TextBox.Text, Nothing) Then
                        SetError(Me.txtText, "Value must be a valid date.")
                        Exit Sub
                    End If
                Case MetaDataManager.FieldDataTypes.Character
                    'Check dropdown
                    If Me.Field.HasDropdown AndAlso Me.Field.DropdownAttribute.IsLimitToList AndAlso (Me.txtText.TextBox.Text.Length > 0) Then
                        blnMatched = False
                        For Each strItem As String In Me.txtText.TextBox.Text.Split(";"c)
                            For Each objItem As Act.Framework.PickLists.PickListItem In MetadataManager.ActFwk.PickLists.GetPickList(CType(Me.Field.FieldDescriptor, ACTFieldDescriptor).FieldDescriptor).Items
                                ' Each entry is trimmed and compared case-insensitively, but
                                ' picklist values are not trimmed. For example, " Red ;blue"
                                ' matches the items "red" and "Blue".
                                If Trim(LCase(strItem)) = LCase(CStr(objItem.Value)) Then
                                    blnMatched = True
                                    Exit For
                                End If
                            Next
                            If blnMatched = False Then
                                SetError(Me.txtText, "Value does not match an item in the dropdown.")
                                Exit Sub
                            End If
                            ' The flag is reset for the next entry. The first unmatched entry ends
                            ' validation.
                            blnMatched = False
                        Next
                    End If
            End Select
        Catch
        End Try
    End Sub
    ''' <summary>
    '''     Synchronizes the control's value with the entity.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub RefreshValue(ByVal CSE As Act.Framework.CustomEntities.CustomSubEntity)
        'Remove listener from control to avoid recursion.
        If Me.Parent.GetType Is GetType(DesignerControl) Then RemoveHandler CustomEntity.Fields.FieldChanged, AddressOf Me.Fields_FieldChanged

        MyBase.RefreshValue(CSE)

        'Add listener back after populating data.
        If Me.Parent.GetType Is GetType(DesignerControl) Then AddHandler CustomEntity.Fields.FieldChanged, AddressOf Me.Fields_FieldChanged

        'Hookup the control to the new entity
        Me.txtText.MutableEntity = CustomEntity
        ' Types are compared exactly, so a subclass of these editors falls through to the Else
        ' branch. The three known editors get their Text set directly.
        If Me.txtText.TextBox.GetType Is GetType(Act.Shared.Windows.Forms.CurrencyEditor) Then
            CType(Me.txtText.TextBox, Act.Shared.Windows.Forms.CurrencyEditor).Text = CStr(Me.Field.GetValue(CustomEntity))
        ElseIf Me.txtText.TextBox.GetType Is GetType(Act.Shared.Windows.Forms.DecimalEditor) Then
            CType(Me.txtText.TextBox, Act.Shared.Windows.Forms.DecimalEditor).Text = CStr(Me.Field.GetValue(CustomEntity))
        ElseIf Me.txtText.TextBox.GetType Is GetType(Act.Shared.Windows.Forms.NumberEditor) Then
            CType(Me.txtText.TextBox, Act.Shared.Windows.Forms.NumberEditor).Text = CStr(Me.Field.GetValue(CustomEntity))
        Else
            Me.txtText.Text = CStr(Me.Field.GetValue(CustomEntity))
        End If
        ' Puts the caret at the start with nothing selected after the refresh.
        Me.txtText.TextBox.Select(0, 0)
    End Sub
End Class
