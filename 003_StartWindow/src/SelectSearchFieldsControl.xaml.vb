' Panel that lists SelectFieldControl rows in pnlAllFields and offers a back image returning to
' the lookup view. It finds its owning StartControl by climbing the parent chain. When the back
' image is clicked it swaps that owner's panels and asks it to reload its search fields. Two
' helpers fade a named element's opacity in or out.
Imports Norreren.ActPanels
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Animation
Imports System.IO

Public Class SelectSearchFieldsControl

    Private ReadOnly Property StartControl As StartControl
        Get
            ' Assumes the layout this, then Grid, then Grid, then StartControl. Any other nesting
            ' makes a cast throw InvalidCastException.
            Return CType(CType(CType(Me.Parent, Controls.Grid).Parent, Controls.Grid).Parent, StartControl)
        End Get
    End Property

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        lstFieldsGoBack.Source = ConvertImage(My.Resources.Backward)
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Public Sub AddControl(Control As SelectFieldControl)
        pnlAllFields.Children.Add(Control)
    End Sub

    ''' <summary>
    ''' Hides the add-field panel, shows the lookup panel, then reloads search fields so the lookup
    ''' reflects choices made here.
    ''' </summary>
    Private Sub lstFieldsGoBack_MouseUp(sender As Object, e As MouseButtonEventArgs)
        Me.StartControl.pnlAddSearchField.Visibility = Windows.Visibility.Hidden
        Me.StartControl.pnlLookup.Visibility = Windows.Visibility.Visible
        Me.StartControl.LoadSearchFields()
    End Sub

    ''' <summary>
    ''' Same conversion as in SelectFieldControl: save to memory, rewind, decode between BeginInit
    ''' and EndInit.
    ''' </summary>
    Private Function ConvertImage(Image As System.Drawing.Image) As ImageSource
        Dim ms As New MemoryStream()
        Dim bi As New Windows.Media.Imaging.BitmapImage()

        bi.BeginInit()
        Image.Save(ms, Image.RawFormat)
        ms.Seek(0, SeekOrigin.Begin)
        bi.StreamSource = ms
        bi.EndInit()
        Return bi

    End Function
    ''' <summary>
    ''' Animates opacity of the element called Name from 0 to 1 over Time milliseconds, 100 by
    ''' default. The name is resolved in Control's namescope, and Control must be a FrameworkElement
    ''' or the cast fails.
    ''' </summary>
    Private Sub AddEnterLabelStoryboard(Name As String, Control As UIElement, Optional Time As Integer = 100)
        Dim daShow As New DoubleAnimation()
        daShow.From = 0
        daShow.To = 1
        daShow.Duration = New Duration(TimeSpan.FromMilliseconds(Time))
        Storyboard.SetTargetName(daShow, Name)
        Storyboard.SetTargetProperty(daShow, New PropertyPath(OpacityProperty))

        Dim sbShow = New Storyboard()
        sbShow.Children.Add(daShow)
        sbShow.Begin(CType(Control, FrameworkElement))
    End Sub
    ''' <summary>
    ''' Mirror of the enter helper, fading opacity from 1 to 0 over the same default of 100
    ''' milliseconds.
    ''' </summary>
    Private Sub AddLeaveLabelStoryboard(Name As String, Control As UIElement, Optional Time As Integer = 100)
        Dim daShow As New DoubleAnimation()
        daShow.From = 1
        daShow.To = 0
        daShow.Duration = New Duration(TimeSpan.FromMilliseconds(Time))
        Storyboard.SetTargetName(daShow, Name)
        Storyboard.SetTargetProperty(daShow, New PropertyPath(OpacityProperty))

        Dim sbShow = New Storyboard()
        sbShow.Children.Add(daShow)
        sbShow.Begin(CType(Control, FrameworkElement))
    End Sub

End Class
