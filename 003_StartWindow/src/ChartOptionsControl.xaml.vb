' Chart-field step of the start window: wraps a combo box of chart fields, exposing its selection
' and items to the owning screen, plus a forward image button. Releasing the mouse on that button
' either asks the enclosing StartControl to create the dashboard panel or, with no field chosen,
' opens the drop-down. Hovering the button fades its caption label in, and leaving fades it out,
' each with a short storyboard.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Markup
Imports System.Windows.Media.Animation

Public Class ChartOptionsControl

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        btnSelectChartNext.Source = ConvertImage(My.Resources.Forward)

    End Sub

    ''' <summary>
    ''' Reads and writes the combo box selection directly, with no copy kept here.
    ''' </summary>
    Public Property SelectedItem As Object
        Get
            Return cboChartField.SelectedItem
        End Get
        Set(value As Object)
            cboChartField.SelectedItem = value
        End Set
    End Property

    Public ReadOnly Property Items As ItemCollection
        Get
            Return cboChartField.Items
        End Get
    End Property

    Private Sub btnSelectChartNext_MouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)

        If cboChartField.SelectedItem IsNot Nothing Then
            ' Relies on this control sitting in a Grid inside a Grid whose parent is a
            ' StartControl; any other nesting makes these casts fail at run time.
            CType(CType(CType(Me.Parent, Grid).Parent, Grid).Parent, StartControl).CreateDashboardPanel()
        Else
            ' Opening the list prompts the user to pick a field instead of moving on with none.
            cboChartField.IsDropDownOpen = True
        End If

    End Sub

    Private Sub btnSelectChartNext_MouseEnter(sender As Object, e As System.Windows.Input.MouseEventArgs)
        Me.AddEnterLabelStoryboard("lblSelectChartNext", Me.lblSelectChartNext)
    End Sub

    Private Sub btnSelectChartNext_MouseLeave(sender As Object, e As System.Windows.Input.MouseEventArgs)
        Me.AddLeaveLabelStoryboard("lblSelectChartNext", Me.lblSelectChartNext)
    End Sub

#Region "Helper Functions"

    ''' <summary>
    ''' Animates Opacity from 0 to 1 over Time milliseconds, 100 by default; Name must be the
    ''' label's registered name so the storyboard can resolve it.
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

    Private Sub AddLeaveLabelStoryboard(Name As String, Control As UIElement, Optional Time As Integer = 100)

        Dim AnimationFade As DoubleAnimation = New DoubleAnimation()
        ' Starting at 1 means a fade-out begun mid fade-in jumps to fully visible first; the held
        ' end value leaves the label hidden.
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
    ''' Saves the drawing image into memory in its own format, then loads those bytes as a WPF
    ''' BitmapImage between BeginInit and EndInit.
    ''' </summary>
    Private Function ConvertImage(Image As System.Drawing.Image) As System.Windows.Media.ImageSource

        Dim stream As New System.IO.MemoryStream()
        Dim NewImage As New System.Windows.Media.Imaging.BitmapImage

        NewImage.BeginInit()
        Image.Save(stream, Image.RawFormat)
        ' Rewinding is required, since after Save the position sits at the end and the decoder
        ' would find no data.
        stream.Seek(0, System.IO.SeekOrigin.Begin)
        NewImage.StreamSource = stream
        NewImage.EndInit()

        Return NewImage

    End Function

#End Region

End Class
