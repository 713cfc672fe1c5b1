' Hosts the stack of search field controls and the two buttons beside it that move the start
' screen forward. Its parent StartControl is found by walking up two nested grids, and the button
' handlers show or hide that control's panels. Hovering over a button fades its caption in over
' 100 milliseconds, and leaving fades it out. The button images are bitmap resources converted
' into WPF image sources in the constructor.
Imports Act.Backbone
Imports Norreren.ActPanels
Imports System.Windows.Media.Animation
Imports System.IO

Partial Public Class SearchFieldsListControl

#Region " Properties "

    ''' <summary>
    ''' Assumes this control sits inside a Grid, inside another Grid, whose parent is the
    ''' StartControl. Any other nesting makes a cast fail.
    ''' </summary>
    Private ReadOnly Property StartControl As StartControl
        Get
            Return CType(CType(Me.Parent, Grid).Parent, Grid).Parent
        End Get
    End Property

#End Region

#Region " Construction / Compile "

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.btnLookupNext.Source() = Me.ConvertImage(My.Resources.Forward)
        Me.btnAddSearchField.Source() = Me.ConvertImage(My.Resources.CirclePencil)

    End Sub

#End Region

#Region " Methods "

    Public Sub AddControl(Control As SearchFieldControl)
        ' Inserting at Count appends, so fields appear in the order they are added.
        Me.pnlFields.Children.Insert(Me.pnlFields.Children.Count, Control)
    End Sub

    Public Sub ClearControls()
        Me.pnlFields.Children.Clear()
    End Sub

    Private Sub btnLookupNext_MouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)
        ' The next step depends on the controller's display style. Graph and KPI styles first open
        ' a field selection panel, and any other style builds the dashboard panel right away.
        If Me.StartControl.Controller.DisplayStyle Is GetType(ACTGraphControl) Then
            Me.StartControl.pnlLookup.Visibility = Windows.Visibility.Hidden
            Me.StartControl.pnlSelectChartField.Visibility = Windows.Visibility.Visible
        ElseIf Me.StartControl.Controller.DisplayStyle Is GetType(UltraACTAQKPI) Then
            Me.StartControl.pnlLookup.Visibility = Windows.Visibility.Hidden
            Me.StartControl.pnlSelectKPIField.Visibility = Windows.Visibility.Visible
        Else
            Me.StartControl.CreateDashboardPanel()
        End If
    End Sub

    Private Sub btnAddSearchField_MouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)
        ' Does nothing until a component is set on the StartControl.
        If Me.StartControl.Component IsNot Nothing Then
            Me.StartControl.pnlAddSearchField.Visibility = Windows.Visibility.Visible
            Me.StartControl.pnlLookup.Visibility = Windows.Visibility.Hidden
        End If
    End Sub

    Private Sub btnAddSearchField_MouseEnter(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseEventArgs)
        Me.AddEnterLabelStoryboard(Me.lblAddSearchField.Name, Me.lblAddSearchField)
    End Sub

    Private Sub btnAddSearchField_MouseLeave(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseEventArgs)
        Me.AddLeaveLabelStoryboard(Me.lblAddSearchField.Name, Me.lblAddSearchField)
    End Sub

    Private Sub btnLookupNext_MouseEnter(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseEventArgs)
        Me.AddEnterLabelStoryboard(Me.lblLookupNext.Name, Me.lblLookupNext)
    End Sub

    Private Sub btnLookupNext_MouseLeave(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseEventArgs)
        Me.AddLeaveLabelStoryboard(Me.lblLookupNext.Name, Me.lblLookupNext)
    End Sub

    ''' <summary>
    ''' Fades the named element's opacity from 0 to 1 over Time milliseconds. Control is the scope
    ''' used to resolve Name.
    ''' </summary>
    Private Sub AddEnterLabelStoryboard(Name As String, Control As System.Windows.UIElement, Optional ByVal Time As Integer = 100)
        Dim DA As New DoubleAnimation()
        ' Starting from a fixed value means the label jumps to transparent even if a fade-out was
        ' still running.
        DA.From = 0
        DA.To = 1
        DA.Duration = New Duration(TimeSpan.FromMilliseconds(Time))
        Animation.Storyboard.SetTargetName(DA, Name)
        Animation.Storyboard.SetTargetProperty(DA, New PropertyPath(OpacityProperty))
        Dim SB As New Storyboard()
        SB.Children.Add(DA)
        SB.Begin(Control)
    End Sub

    Private Sub AddLeaveLabelStoryboard(Name As String, Control As System.Windows.UIElement, Optional ByVal Time As Integer = 100)
        Dim DA As New DoubleAnimation()
        DA.From = 1
        DA.To = 0
        DA.Duration = New Duration(TimeSpan.FromMilliseconds(Time))
        Animation.Storyboard.SetTargetName(DA, Name)
        Animation.Storyboard.SetTargetProperty(DA, New PropertyPath(OpacityProperty))
        Dim SB As New Storyboard()
        SB.Children.Add(DA)
        SB.Begin(Control)
    End Sub

    Private Function ConvertImage(Image As System.Drawing.Image) As System.Windows.Media.ImageSource
        Dim memorystream As New MemoryStream()
        Dim bitmapimage As New System.Windows.Media.Imaging.BitmapImage()
        bitmapimage.BeginInit()
        ' The image is written in its own original format so the bitmap decoder can read it back.
        Image.Save(memorystream, Image.RawFormat)
        ' Rewinds the stream, because saving left the position at the end and the decoder reads
        ' from the current position.
        memorystream.Seek(0, SeekOrigin.Begin)
        bitmapimage.StreamSource = memorystream
        ' The stream is read between BeginInit and EndInit.
        bitmapimage.EndInit()
        Return bitmapimage
    End Function

#End Region

End Class
