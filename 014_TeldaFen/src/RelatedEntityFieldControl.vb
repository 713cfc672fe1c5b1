' Displays the value of a field of a custom sub-entity as read-only text. The constructor and
' RefreshValue both read Field.GetValue and show its string form, and RefreshValue clears the text
' when the value is Nothing; no member here writes back to the entity. The text box is disabled at
' construction, and an EnabledChanged handler switches it off again whenever something enables it.
' Clicks and mouse moves on the activator and label go to the base class, and text box resizes are
' reported through OnResized.
Imports Act.Framework.CustomEntities
Imports Act.Framework

Imports System.Windows.Forms
Imports System.Drawing

Public Class RelatedEntityFieldControl
    Inherits BaseFieldControl

    ''' <summary>
    ''' Creates the control with no field, layout item or entity, leaving the text and activator
    ''' unset.
    ''' </summary>
    Public Sub New()
        MyBase.New(CType(Nothing, Field), Nothing, Nothing)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Dim _CustomEntityList As CustomEntityList(Of CustomSubEntity)
    Public Sub New(ByVal Field As Field, _
                   ByVal ControlItem As Layout.ControlItem, _
                   ByVal CustomEntity As CustomSubEntity, _
                   ByVal CustomEntityList As CustomEntityList(Of CustomSubEntity))
        MyBase.New(Field, ControlItem, CustomEntity)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        _CustomEntityList = CustomEntityList

        txtText.BorderStyle = BorderStyle.Fixed3D

        ' Field.GetValue runs before the Nothing check below, so Field itself must not be Nothing;
        ' a Nothing value leaves whatever text InitializeComponent set.
        Dim fieldValue As Object = Field.GetValue(CustomEntity)
        If fieldValue IsNot Nothing Then
            Me.txtText.Text = fieldValue.ToString()
        End If

        ' Disabled unconditionally; the access-restriction check that follows targets the same
        ' control, since InputControl is txtText.
        Me.txtText.Enabled = False

        'Disable the input if the value cannot be edited
        If Field IsNot Nothing AndAlso Field.ColumnRestriction IsNot Nothing AndAlso _
            (Field.ColumnRestriction.AccessType = Act.Framework.MetaData.Column.AccessTypeNum.NotReadableOrWriteable OrElse Field.ColumnRestriction.AccessType = Act.Framework.MetaData.Column.AccessTypeNum.ReadOnly) Then
            Me.InputControl.Enabled = False
        End If

        Me.CtrlActivator = New CtrlActivator(Me, Me.txtText)
        AddHandler Me.CtrlActivator.Click, AddressOf Me.CtrlActivator_Clicked
        AddHandler Me.CtrlActivator.MouseMove, AddressOf Me.CtrlActivator_MouseMoved

    End Sub

    Public Overrides Sub CleanUp()
        MyBase.CleanUp()
        RemoveHandler Me.CtrlActivator.Click, AddressOf Me.CtrlActivator_Clicked
        RemoveHandler Me.CtrlActivator.MouseMove, AddressOf Me.CtrlActivator_MouseMoved
    End Sub

    Private Sub CtrlActivator_Clicked(ByVal sender As Object, _
                                      ByVal e As EventArgs)
        OnClicked(sender, e)
    End Sub
    Private Sub CtrlActivator_MouseMoved(ByVal sender As Object, _
                                      ByVal e As MouseEventArgs)
        OnMouseMoved(sender, e)
    End Sub

    Public ReadOnly Property CustomEntityList() As CustomEntityList(Of CustomSubEntity)
        Get
            Return _CustomEntityList
        End Get
    End Property

    Public Overrides ReadOnly Property InputControl() As System.Windows.Forms.Control
        Get
            Return txtText
        End Get
    End Property

    ''' <summary>
    ''' Adds 50 pixels while HasError is true: a 100-pixel label and a 200-pixel box give 350 with
    ''' an error and 300 without.
    ''' </summary>
    Public Overrides ReadOnly Property TotalWidth() As Integer
        Get
            Return lblLabel.Width + txtText.Width + IIf(HasError, 50, 0)

        End Get
    End Property

    Public Overrides ReadOnly Property TotalHeight() As Integer
        Get
            Return txtText.Height
        End Get
    End Property

    Public Overrides Property FieldBackColor() As System.Drawing.Color
        Get
            Return txtText.BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            If txtText IsNot Nothing Then
                txtText.BackColor = Value
            End If
        End Set
    End Property
    Public Overrides ReadOnly Property Label() As System.Windows.Forms.Control
        Get
            Return lblLabel
        End Get
    End Property

#Region "Event Handlers"
    ''' <summary>
    ''' Forcing Enabled back to False undoes any enable; when it is already False, the assignment
    ''' changes nothing and raises no further EnabledChanged, so it does not loop.
    ''' </summary>
    Private Sub txtText_EnabledChanged(ByVal sender As Object, _
                                  ByVal e As EventArgs) Handles txtText.EnabledChanged
        txtText.Enabled = False
    End Sub

    Private Sub txtText_Resize(ByVal sender As Object, _
                                  ByVal e As EventArgs) Handles txtText.Resize
        OnResized(txtText, New EventArgs())
    End Sub

    Private Sub lblLabel_MouseDown(ByVal sender As Object, _
                                     ByVal e As MouseEventArgs) Handles lblLabel.MouseDown
        OnClicked(sender, e)
    End Sub


    Private Sub lblLabel_MouseMove(ByVal sender As Object, _
                                     ByVal e As MouseEventArgs) Handles lblLabel.MouseMove
        OnMouseMoved(sender, e)
    End Sub

#End Region

    ''' <summary>
    ''' Reads from CustomEntity rather than CSE after the base refresh; a Nothing value clears the
    ''' text instead of keeping the old one.
    ''' </summary>
    Public Overrides Sub RefreshValue(ByVal CSE As Act.Framework.CustomEntities.CustomSubEntity)
        MyBase.RefreshValue(CSE)
        Dim fieldValue As Object = Field.GetValue(CustomEntity)
        If fieldValue IsNot Nothing Then
            txtText.Text = fieldValue.ToString()
        Else
            txtText.Text = Nothing
        End If
    End Sub
End Class
