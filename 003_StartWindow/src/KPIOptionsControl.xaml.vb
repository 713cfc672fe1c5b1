' KPI-field step of the start window: a combo box of KPI fields whose selection and items are
' exposed to the owner, plus a forward image button. Releasing the mouse on the button hands over
' to the enclosing StartControl to create the dashboard panel when a field is chosen, otherwise it
' drops the list open. Entering and leaving the button fade its caption label in and out.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Markup
Imports System.Windows.Media.Animation

Public Class KPIOptionsControl

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        btnSelectKPINext.Source = ConvertImage(My.Resources.Forward)

    End Sub

    Public Property SelectedItem As Object
        Get
            Return cboKPIField.SelectedItem
        End Get
        Set(value As Object)
            cboKPIField.SelectedItem = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the combo box's live collection, so callers add KPI fields here directly.
    ''' </summary>
    Public ReadOnly Property Items As ItemCollection
        Get
            Return cboKPIField.Items
        End Get
    End Property

    Private Sub btnSelectKPINext_MouseEnter(sender As Object, e As System.Windows.Input.MouseEventArgs)
        Me.AddEnterLabelStoryboard("lblSelectKPINext", Me.lblSelectKPINext)
    End Sub

    Private Sub btnSelectKPINext_MouseLeave(sender As Object, e As System.Windows.Input.MouseEventArgs)
        Me.AddLeaveLabelStoryboard("lblSelectKPINext", Me.lblSelectKPINext)
    End Sub

    Private Sub btnSelectKPINext_MouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)

        If cboKPIField.SelectedItem IsNot Nothing Then
            ' Walks up exactly two Grid parents to a StartControl; a different layout breaks these
            ' casts.
            CType(CType(CType(Me.Parent, Grid).Parent, Grid).Parent, StartControl).CreateDashboardPanel()
        Else
            ' With nothing selected, showing the list asks for a choice instead of proceeding.
            cboKPIField.IsDropDownOpen = True
        End If

    End Sub

#Region "Helper Functions"

    ''' <summary>
    ''' Fades Opacity from 0 up to 1 in Time milliseconds (100 unless given); the target is found by
    ''' Name, which must match the label's XAML name.
    ''' </summary>
    Private Sub AddEnterLabelStoryboard(Name As String, Control As UIElement, Optional Time As Integer = 100)

        Dim AnimationFade As DoubleAnimation = New DoubleAnimation()
        AnimationFade.From = 0
        AnimationFade.To = 1
        AnimationFade.Duration = New Duration(TimeSpan.FromMilliseconds(Time))
        Storyboard.SetTargetName(AnimationFade, Name)
        Storyboard.SetTargetProperty(AnimationFade, New PropertyPath(UIElement.OpacityProperty))
        Dim AnimationFadeInStoryboard As Storyboard = New Storyboard()
        AnimationFadeInStoryboard.Children.Add(AnimationFade)
        AnimationFadeInStoryboard.Begin(Control)

    End Sub

    ''' <summary>
    ''' Mirror of the enter fade, going from 1 down to 0; the final value is held, leaving the label
    ''' invisible.
    ''' </summary>
    Private Sub AddLeaveLabelStoryboard(Name As String, Control As UIElement, Optional Time As Integer = 100)

        Dim AnimationFade As DoubleAnimation = New DoubleAnimation()
        AnimationFade.From = 1
        AnimationFade.To = 0
        AnimationFade.Duration = New Duration(TimeSpan.FromMilliseconds(Time))
        Storyboard.SetTargetName(AnimationFade, Name)
        Storyboard.SetTargetProperty(AnimationFade, New PropertyPath(UIElement.OpacityProperty))
        Dim AnimationFadeInStoryboard As Storyboard = New Storyboard()
        AnimationFadeInStoryboard.Children.Add(AnimationFade)
        AnimationFadeInStoryboard.Begin(Control)

    End Sub

    ''' <summary>
    ''' Encodes the drawing image to a memory stream in its original format and decodes it as a
    ''' BitmapImage for WPF.
    ''' </summary>
    Private Function ConvertImage(Image As System.Drawing.Image) As System.Windows.Media.ImageSource

        Dim stream As New System.IO.MemoryStream()
        Dim NewImage As New System.Windows.Media.Imaging.BitmapImage

        NewImage.BeginInit()
        Image.Save(stream, Image.RawFormat)
        ' Without seeking back to the start, the stream would be read from its end and yield no
        ' image.
        stream.Seek(0, System.IO.SeekOrigin.Begin)
        NewImage.StreamSource = stream
        NewImage.EndInit()

        Return NewImage

    End Function

#End Region

End Class
