' Shows a Boolean field as a label and a checkbox bound to one record of a custom entity list. The
' constructor binds the checkbox to the field descriptor and list, places it on the record, and
' disables it for read-only column restrictions. A CtrlActivator wraps the checkbox, and its
' clicks and mouse moves, together with those of the label, are passed on through the base class
' events. Toggling the box writes the value back to the entity and raises ExitField. RefreshValue
' moves the control to another record, and when the parent is a DesignerControl it also keeps a
' FieldChanged subscription on the current entity so outside edits update the box.
Imports Act.Framework
Imports Act.Framework.MetaData
Imports Act.Data.DB.Sql
Imports Act.Framework.CustomEntities
Imports Act.Framework.MutableEntities

Public Class CheckboxFieldControl
    Inherits BaseFieldControl

#Region "Variables"

    Private _CustomEntityList As CustomEntityList(Of CustomSubEntity)

#End Region '/ Variables

#Region "Constructors"

    Public Sub New()
        ' CType gives the Nothing a Field type, so the compiler can choose between the base
        ' constructors that take a Field and a Relationship.
        MyBase.New(CType(Nothing, Field), Nothing, Nothing)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub New(ByVal Field As Field, ByVal ControlItem As Layout.ControlItem, ByVal CustomEntity As CustomSubEntity, ByVal CustomEntityList As CustomEntityList(Of CustomSubEntity))
        MyBase.New(Field, ControlItem, CustomEntity)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        _CustomEntityList = CustomEntityList
        ' The Field argument is dereferenced here, so this constructor needs a non-null Field.
        lblLabel.Text = Field.DisplayName

        chkCheckbox.CustomFieldDescriptor = Field.FieldDescriptor
        chkCheckbox.CustomEntityList = CustomEntityList
        chkCheckbox.SetPosition(CustomEntity)

        If Me.Field IsNot Nothing Then
            If Me.Field.ColumnRestriction IsNot Nothing Then
                ' Either read-only access type disables the checkbox, which blocks user toggling
                ' for everyone, admins included.
                If Me.Field.ColumnRestriction.AccessType = Act.Framework.MetaData.Column.AccessTypeNum.ReadOnly2 OrElse Me.Field.ColumnRestriction.AccessType = Act.Framework.MetaData.Column.AccessTypeNum.ReadOnlyUnlessAdmin Then
                    Me.InputControl.Enabled = False
                End If
            End If
        End If

        ' The activator wraps the checkbox and supplies the Click and MouseMove events handled
        ' below, which are passed on as the base Clicked and MouseMoved events.
        Me.CtrlActivator = New CtrlActivator(Me, chkCheckbox)
        AddHandler Me.CtrlActivator.Click, AddressOf CtrlActivator_Clicked
        AddHandler Me.CtrlActivator.MouseMove, AddressOf CtrlActivator_MouseMoved
    End Sub

    Public Overrides Sub CleanUp()
        ' Only a MutableEntity can hold the FieldChanged subscription added in RefreshValue, so
        ' other entity types need no detaching.
        Dim Entity As MutableEntity = TryCast(Me.CustomEntity, MutableEntity)
        If Entity IsNot Nothing Then
            RemoveHandler Entity.Fields.FieldChanged, AddressOf Fields_FieldChanged
        End If
        MyBase.CleanUp()
        ' These run after the base CleanUp has disposed the activator, detaching the handlers
        ' added in the constructor.
        RemoveHandler Me.CtrlActivator.Click, AddressOf CtrlActivator_Clicked
        RemoveHandler Me.CtrlActivator.MouseMove, AddressOf CtrlActivator_MouseMoved
    End Sub

    Private Sub CtrlActivator_Clicked(ByVal sender As Object, ByVal e As EventArgs)
        Me.OnClicked(sender, e)
    End Sub

    Private Sub CtrlActivator_MouseMoved(ByVal sender As Object, ByVal e As Windows.Forms.MouseEventArgs)
        Me.OnMouseMoved(sender, e)
    End Sub

#End Region '/ Constructors

#Region "Properties"

    Public ReadOnly Property CustomEntityList() As CustomEntityList(Of CustomSubEntity)
        Get
            Return _CustomEntityList
        End Get
    End Property

    Public Overrides ReadOnly Property InputControl() As System.Windows.Forms.Control
        Get
            Return chkCheckbox
        End Get
    End Property

    Public Overrides ReadOnly Property TotalWidth() As Integer
        Get
            Return lblLabel.Width + chkCheckbox.Width
        End Get
    End Property

    Public Overrides ReadOnly Property TotalHeight() As Integer
        Get
            Return chkCheckbox.Height
        End Get
    End Property

    Public Overrides Property FieldBackColor() As System.Drawing.Color
        Get
            Return chkCheckbox.BackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            If chkCheckbox IsNot Nothing Then
                chkCheckbox.BackColor = value
            End If
        End Set
    End Property

    Public Overrides ReadOnly Property Label() As System.Windows.Forms.Control
        Get
            Return lblLabel
        End Get
    End Property

#End Region '/ Properties

    ''' <summary>
    ''' Keep this function as is so if someone clicks the checkbox, the form will execute as usual.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub chkCheckbox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCheckbox.CheckedChanged
        ' Every change of the Checked state is written straight into the bound entity, and then
        ' ExitField is raised as if the user had left the field.
        Field.SetValue(CustomEntity, chkCheckbox.Checked)
        OnExitField(sender, e)
    End Sub

    ''' <summary>
    ''' forces an event to fire which will run all the control positions routines
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub grdData_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCheckbox.Resize
        ' Passes the checkbox as the sender so layout listeners can reposition controls after its
        ' size changes.
        OnResized(chkCheckbox, New EventArgs)
    End Sub

    Private Sub lblLabel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblLabel.MouseDown
        OnClicked(sender, e)
    End Sub

    Private Sub lblLabel_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblLabel.MouseMove
        OnMouseMoved(sender, e)
    End Sub

    Private Sub Fields_FieldChanged(ByVal FieldName As String)
        ' Matched on the field's internal Name, not its display name, so only changes to this
        ' field refresh the box.
        If FieldName = Field.Name Then
            chkCheckbox.Checked = Field.GetValue(CustomEntity)
        End If
    End Sub

#Region "Functions"

    Public Overrides Sub RefreshValue(ByVal CSE As CustomSubEntity)
        ' GetType Is compares exact types, so a parent derived from DesignerControl does not take
        ' this path. The old entity is unhooked before the swap and the new one is hooked after
        ' it, so only the current record can push changes into the checkbox.
        If Parent.GetType Is GetType(DesignerControl) Then
            RemoveHandler DirectCast(Me.CustomEntity, MutableEntity).Fields.FieldChanged, AddressOf Fields_FieldChanged
        End If
        MyBase.RefreshValue(CSE)
        If Parent.GetType Is GetType(DesignerControl) Then
            AddHandler DirectCast(Me.CustomEntity, MutableEntity).Fields.FieldChanged, AddressOf Fields_FieldChanged
        End If

        ' The checkbox is moved to the new record first, and then its state is reloaded from the
        ' new CustomEntity.
        chkCheckbox.SetPosition(CSE)
        chkCheckbox.Checked = Field.GetValue(CustomEntity)
    End Sub

#End Region '/ Functions

End Class
