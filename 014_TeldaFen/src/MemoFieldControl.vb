' Binds a text field of a custom sub-entity to txtTextBox and keeps the two in step in both
' directions. Typing goes through txtTextBox_TextChanged into the Value setter, which writes to
' the entity under the FieldUpdating flag. Entity changes come back through Fields_FieldChanged or
' RefreshValue into SetLookupFieldValues, which copies the stored value into the box only when it
' differs and no write is in progress. A second control, txtText, receives the entity list, the
' entity and the field descriptor. Clicks and mouse moves on the box and label are relayed to the
' base class.
Imports Act.Framework.CustomEntities
Imports Act.Framework.MutableEntities
Imports System.Windows.Forms
Imports System.Drawing

Public Class MemoFieldControl
    Inherits BaseFieldControl


    ''' <summary>
    ''' Creates the control with no field, layout item or entity, so none of the wiring done by the
    ''' other constructor happens.
    ''' </summary>
    Public Sub New()
        MyBase.New(CType(Nothing, Field), Nothing, Nothing)
        Call Me.InitializeComponent()

    End Sub

    ''' <summary>
    ''' Set by the second constructor, passed on to txtText and exposed read-only through
    ''' CustomEntityList.
    ''' </summary>
    Dim _CustomEntityList As CustomEntityList(Of CustomSubEntity)
    Public Sub New(ByVal Field As Field, _
                   ByVal ControlItem As Layout.ControlItem, _
                   ByVal CustomEntity As CustomSubEntity, _
                   ByVal CustomEntityList As CustomEntityList(Of CustomSubEntity))
        MyBase.New(Field, ControlItem, CustomEntity)


        Call Me.InitializeComponent()
        _CustomEntityList = CustomEntityList

        txtText.BorderStyle = BorderStyle.Fixed3D

        txtText.CustomEntityList = CustomEntityList
        txtText.MutableEntity = CustomEntity
        ' Field.FieldDescriptor must be an ACTFieldDescriptor, or CType throws
        ' InvalidCastException; txtText receives the descriptor wrapped inside it.
        Me.txtText.FieldDescriptor = CType(Field.FieldDescriptor, ACTFieldDescriptor).FieldDescriptor

        ' The handler is detached while the box is filled from the entity, so the initial fill
        ' does not run the Value setter and write the same value straight back.
        RemoveHandler txtTextBox.TextChanged, AddressOf txtTextBox_TextChanged
        SetLookupFieldValues()
        AddHandler txtTextBox.TextChanged, AddressOf txtTextBox_TextChanged

        'Disable the input if the value cannot be edited
        If Field IsNot Nothing AndAlso Field.ColumnRestriction IsNot Nothing AndAlso _
            (Field.ColumnRestriction.AccessType = Act.Framework.MetaData.Column.AccessTypeNum.NotReadableOrWriteable OrElse Field.ColumnRestriction.AccessType = Act.Framework.MetaData.Column.AccessTypeNum.ReadOnly) Then
            ' InputControl is txtTextBox, so hidden and read-only columns leave the box
            ' uneditable.
            Me.InputControl.Enabled = False
        End If

        ' The activator wraps txtTextBox; its Click and MouseMove are relayed through the two
        ' handlers below, and CleanUp removes both again.
        Me.CtrlActivator = New CtrlActivator(Me, txtTextBox)
        AddHandler Me.CtrlActivator.Click, AddressOf Me.CtrlActivator_Clicked
        AddHandler Me.CtrlActivator.MouseMove, AddressOf Me.CtrlActivator_MouseMoved

        ' Without an entity there is nothing to listen to; CleanUp checks the same condition
        ' before unhooking.
        If CustomEntity IsNot Nothing Then
            AddHandler CustomEntity.Fields.FieldChanged, AddressOf Fields_FieldChanged
        End If
    End Sub


    ''' <summary>
    ''' Unhooks every handler the constructor attached before disposing the child controls, with the
    ''' editor of txtText disposed ahead of txtText itself.
    ''' </summary>
    Public Overrides Sub CleanUp()
        MyBase.CleanUp()
        RemoveHandler Me.CtrlActivator.Click, AddressOf Me.CtrlActivator_Clicked
        RemoveHandler Me.CtrlActivator.MouseMove, AddressOf Me.CtrlActivator_MouseMoved
        If CustomEntity IsNot Nothing Then
            RemoveHandler CustomEntity.Fields.FieldChanged, AddressOf Fields_FieldChanged
        End If
        Me.txtText.Editor.Dispose()
        Me.txtText.Dispose()
        Me.txtTextBox.Dispose()
        Me.CtrlActivator.Dispose()
        Me.lblLabel.Dispose()

    End Sub

    Private Sub CtrlActivator_Clicked(ByVal sender As Object, _
                                      ByVal e As EventArgs)
        OnClicked(sender, e)
    End Sub
    Private Sub CtrlActivator_MouseMoved(ByVal sender As Object, _
                                      ByVal e As MouseEventArgs)
        OnMouseMoved(sender, e)
    End Sub

    ''' <summary>
    ''' Only changes to the bound field resync the box; changes to other fields of the entity are
    ''' ignored.
    ''' </summary>
    Private Sub Fields_FieldChanged(ByVal fieldname As String)
        If fieldname = Field.Name Then
            SetLookupFieldValues()
        End If
    End Sub

    Public ReadOnly Property CustomEntityList() As CustomEntityList(Of CustomSubEntity)
        Get
            Return _CustomEntityList
        End Get
    End Property

    ''' <summary>
    ''' True only while the Value setter is writing to the entity; SetLookupFieldValues checks it,
    ''' so a FieldChanged raised during that write does not overwrite the text box.
    ''' </summary>
    Dim _FieldUpdating As Boolean = False
    Public Property FieldUpdating() As Boolean
        Get
            Return _FieldUpdating
        End Get
        Set(ByVal Value As Boolean)
            _FieldUpdating = Value
        End Set
    End Property


    Public Overrides ReadOnly Property InputControl() As System.Windows.Forms.Control
        Get
            Return txtTextBox
        End Get
    End Property
    ''' <summary>
    ''' Label and box are added side by side: a 100-pixel label and a 200-pixel box give 300.
    ''' </summary>
    Public Overrides ReadOnly Property TotalWidth() As Integer
        Get
            Return lblLabel.Width + txtTextBox.Width
        End Get
    End Property
    ''' <summary>
    ''' Only the box height counts, so a taller label is not included.
    ''' </summary>
    Public Overrides ReadOnly Property TotalHeight() As Integer
        Get
            Return txtTextBox.Height
        End Get
    End Property
    Public Overrides Property FieldBackColor() As System.Drawing.Color
        Get
            Return txtTextBox.BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            If txtTextBox IsNot Nothing Then
                txtTextBox.BackColor = Value
            End If
        End Set
    End Property
    Public Overrides ReadOnly Property Label() As System.Windows.Forms.Control
        Get
            Return lblLabel
        End Get
    End Property


    ''' <summary>
    ''' Reads the field as a string, or an empty string when there is no field or entity; in that
    ''' case the setter does nothing.
    ''' </summary>
    Public Property Value() As Object
        Get
            If Field IsNot Nothing AndAlso CustomEntity IsNot Nothing Then
                Return Convert.ToString(Field.GetValue(CustomEntity))
            End If
            Return ""
        End Get
        Set(ByVal val As Object)
            If Field IsNot Nothing AndAlso CustomEntity IsNot Nothing Then
                FieldUpdating = True
                Field.SetValue(CustomEntity, val)
                FieldUpdating = False
            End If
        End Set
    End Property

#Region " Imported Lookup Functions "

    ''' <summary>
    ''' Writes the stored value into the box only when the text differs and the Value setter is not
    ''' mid-write; with no entity the box is emptied.
    ''' </summary>
    Public Sub SetLookupFieldValues()
        If CustomEntity IsNot Nothing Then

            If Not Me.txtTextBox.Text = Field.GetValue(CustomEntity) Then
                If Not FieldUpdating Then
                    txtTextBox.Text = Field.GetValue(CustomEntity)
                End If
            End If
        Else
            Me.txtTextBox.Text = ""
        End If

    End Sub


#End Region

#Region "Event Handlers"
    ''' <summary>
    ''' Leaving the box reports the field as exited through the base class.
    ''' </summary>
    Private Sub txtTextBox_LostFocus(ByVal sender As Object, _
                                     ByVal e As EventArgs) Handles txtTextBox.LostFocus

        OnExitField(sender, e)
    End Sub
    Private Sub txtTextBox_Resize(ByVal sender As Object, _
                                  ByVal e As EventArgs) Handles txtTextBox.Resize
        OnResized(txtTextBox, New EventArgs())
    End Sub
    Private Sub lblLabel_MouseDown(ByVal sender As Object, _
                                     ByVal e As MouseEventArgs) Handles lblLabel.MouseDown
        OnClicked(sender, e)
    End Sub
    Private Sub lblLabel_MouseMove(ByVal sender As Object, _
                                     ByVal e As MouseEventArgs) Handles lblLabel.MouseMove
        OnMouseMoved(sender, e)
    End Sub

    ''' <summary>
    ''' The Value setter wraps the write in FieldUpdating, so if FieldChanged fires for this write,
    ''' the value is not pushed back into the box.
    ''' </summary>
    Private Sub txtTextBox_TextChanged(ByVal sender As Object, _
                                       ByVal e As EventArgs) Handles txtTextBox.TextChanged
        ' Every text change, norreren by norreren, is written straight to the entity.
        Me.Value = txtTextBox.Text
    End Sub

    ''' <summary>
    ''' When the parent's type is exactly DesignerControl (a subclass does not match), FieldChanged
    ''' is detached around the base refresh so the box cannot be updated midway. Afterwards, txtText
    ''' is pointed at the current entity and the box is synced once.
    ''' </summary>
    Public Overrides Sub RefreshValue(ByVal CSE As Act.Framework.CustomEntities.CustomSubEntity)

        ' Make sure our component does not change the value ( if floating ) 
        If Me.Parent.GetType Is GetType(DesignerControl) Then
            RemoveHandler CustomEntity.Fields.FieldChanged, AddressOf Fields_FieldChanged
        End If

        MyBase.RefreshValue(CSE)

        ' Set it back 
        If Me.Parent.GetType Is GetType(DesignerControl) Then
            AddHandler CustomEntity.Fields.FieldChanged, AddressOf Fields_FieldChanged
        End If

        ' Finally refresh the value ( not changed in fields loop then ) 
        txtText.MutableEntity = CustomEntity
        SetLookupFieldValues()

    End Sub

#End Region



End Class
