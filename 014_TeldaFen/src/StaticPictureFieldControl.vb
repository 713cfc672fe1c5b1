''' <summary>
'''     Field control used in the designer.
''' </summary>
Public Class StaticPictureFieldControl : Inherits BaseFieldControl
    ''' <summary>
    '''     Constructs a new instance with no data.
    ''' </summary>
    Public Sub New()
        ' Passes no field, control item or entity to the base, because a static picture is not
        ' bound to record data.
        MyBase.New(CType(Nothing, Field), Nothing, Nothing)
        InitializeComponent()
    End Sub
    ''' <summary>
    '''     Constructs a new instance with the given data.
    ''' </summary>
    ''' <param name="Image">The image to display.</param>
    Public Sub New(ByVal Image As Image)
        MyBase.New(CType(Nothing, Field), Nothing, Nothing)
        InitializeComponent()
        Me.picPicture.Image = Image
        ' The minimum size is the image's own size, so the layout cannot shrink the control below
        ' the picture. Image must not be Nothing here, because its Width is read directly.
        Me.MinimumSize = New Size(Image.Width, Image.Height)
        ' The activator wraps the picture box, and its Click and MouseMove are forwarded to the
        ' layout by the handlers below.
        CtrlActivator = New CtrlActivator(Me, Me.picPicture)
        AddHandler Me.CtrlActivator.Click, AddressOf CtrlActivator_Clicked
        AddHandler Me.CtrlActivator.MouseMove, AddressOf CtrlActivator_MouseMoved
    End Sub

    ''' <summary>
    '''     Overrides CleanUp so we can disconnect from the activator's events.
    ''' </summary>
    Public Overrides Sub CleanUp()
        ' Base cleanup runs first. Then the two handlers attached in the image constructor are
        ' detached, so the activator no longer holds delegates pointing back at this control.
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
        ' Forward click to layout.
        OnClicked(sender, e)
    End Sub
    ''' <summary>
    '''     Pass on events originated by child control.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CtrlActivator_MouseMoved(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' Forward mouse move to layout.
        OnMouseMoved(sender, e)
    End Sub
    ''' <summary>
    '''     Gets or sets the image on this picture control.
    ''' </summary>
    Public Property Image() As Image
        Get
            Return Me.picPicture.Image
        End Get
        Set(ByVal Value As Image)
            ' Only the constructor sets MinimumSize. Assigning a new image here leaves the minimum
            ' size unchanged.
            Me.picPicture.Image = Value
        End Set
    End Property
    ''' <summary>
    '''   Gets the input control.
    ''' </summary>
    Public Overrides ReadOnly Property InputControl() As Control
        Get
            Return Me.picPicture
        End Get
    End Property
    ''' <summary>
    '''     Gets the total width of the control.
    ''' </summary>
    Public Overrides ReadOnly Property TotalWidth() As Integer
        Get
            ' Width and height come from the picture box alone, which the designer puts in
            ' AutoSize mode so it follows the image.
            Return Me.picPicture.Width
        End Get
    End Property
    ''' <summary>
    '''   Gets the total height of the control.
    ''' </summary>
    Public Overrides ReadOnly Property TotalHeight() As Integer
        Get
            Return Me.picPicture.Height
        End Get
    End Property
    ''' <summary>
    '''     Gets or sets the background color of the picture.
    ''' </summary>
    Public Overrides Property FieldBackColor() As System.Drawing.Color
        Get
            Return Me.picPicture.BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ' The null check lets the setter run before the picture box exists without throwing.
            If Me.picPicture IsNot Nothing Then Me.picPicture.BackColor = Value
        End Set
    End Property
    ''' <summary>
    '''     Fire the resized event if the picture resizes.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub picPicture_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picPicture.Resize
        ' A resize of the picture box, for example AutoSize after a new image, is reported as this
        ' control's resize, with picPicture as the sender.
        OnResized(Me.picPicture, New EventArgs)
    End Sub
End Class
