''' <summary>
'''   Field control used in the designer. Represents static text in the layout.
''' </summary>
Public Class StaticTextFieldControl : Inherits BaseFieldControl
	''' <summary>
	'''   Constructs a new instance with no data.
	'''   Required for form inheritance.
	''' </summary>
	Public Sub New()
		' Passes no field, control item or entity, because static text is not bound to record
		' data.
		MyBase.New(CType(Nothing, Field), Nothing, Nothing)
		InitializeComponent()
	End Sub
    ''' <summary>
    '''   Constructs a new instance with the given data.
    ''' </summary>
    ''' <param name="Text">The static text to display in the layout.</param>
    Public Sub New(ByVal Text As String, ByVal ControlItem As Layout.ControlItem)
        MyBase.New(CType(Nothing, Field), ControlItem, Nothing)
        InitializeComponent()
        Me.lblLabel.Text = Text

        ' A minimum of 10 by 18 pixels keeps the label visible and clickable when the layout
        ' shrinks it.
        Me.MinimumSize = New Size(10, 18)
        ' The activator wraps the label, and its Click and MouseMove are forwarded to the layout
        ' by the handlers below.
        Me.CtrlActivator = New CtrlActivator(Me, Me.lblLabel)
        AddHandler Me.CtrlActivator.Click, AddressOf CtrlActivator_Clicked
        AddHandler Me.CtrlActivator.MouseMove, AddressOf CtrlActivator_MouseMoved
    End Sub

    ''' <summary>
    '''     Overrides CleanUp so we can disconnect from the activator's events.
    ''' </summary>
    Public Overrides Sub CleanUp()
        ' Base cleanup runs first. Then the handlers attached in the text constructor are
        ' detached, so the activator no longer references this control.
        MyBase.CleanUp()
        ' Disconnect from events.
        RemoveHandler Me.CtrlActivator.Click, AddressOf CtrlActivator_Clicked
        RemoveHandler Me.CtrlActivator.MouseMove, AddressOf CtrlActivator_MouseMoved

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
    '''     Gets the label control that represents this static text control.
    ''' </summary>
    Public Overrides ReadOnly Property Label() As Control
        Get
            Return Me.lblLabel
        End Get
    End Property
    ''' <summary>
    '''     Gets or sets the width of the label.
    ''' </summary>
    Public Overrides Property LabelWidth() As Integer
        Get
            Dim x As Integer
            ' When there is no label, the width is reported as 100, which matches the designer's
            ' default label width.
            If Me.Label IsNot Nothing Then
                x = Me.Label.Width
            Else
                x = 100
            End If
            Return x
        End Get
        Set(ByVal value As Integer)
            If Me.Label IsNot Nothing Then
                ' The label is the static text itself, so it keeps the item's field width and not
                ' the width of the column's labels.
                Me.Label.Width = Me.ControlItem.FieldControlWidth
            End If
        End Set
    End Property
    ''' <summary>
    '''   Gets the input control.
    ''' </summary>
    Public Overrides ReadOnly Property InputControl() As Control
        Get
            ' The label serves as both Label and InputControl, because static text has no separate
            ' editor.
            Return Me.lblLabel
        End Get
    End Property
    ''' <summary>
    '''     Gets the total width of the control.
    ''' </summary>
    Public Overrides ReadOnly Property TotalWidth() As Integer
        Get
            ' The total size is the label's size alone, since the label is the only child.
            Return Me.lblLabel.Width
        End Get
    End Property
    ''' <summary>
    '''   Gets the total height of the control.
    ''' </summary>
    Public Overrides ReadOnly Property TotalHeight() As Integer
        Get
            Return Me.lblLabel.Height
        End Get
    End Property
    ''' <summary>
    '''     Gets or sets the background color of the label.
    ''' </summary>
    Public Overrides Property FieldBackColor() As System.Drawing.Color
        Get
            Return Me.lblLabel.BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ' The null check lets the setter run before the label exists without throwing.
            If Me.lblLabel IsNot Nothing Then Me.lblLabel.BackColor = Value
        End Set
    End Property
    ''' <summary>
    '''     Fire the resized event if the label resizes.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub picPicture_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblLabel.Resize
        ' This handler is wired to lblLabel.Resize through its Handles clause despite its name.
        ' Label resizes are reported as this control's resize.
        OnResized(Me.lblLabel, New EventArgs)
    End Sub
End Class
