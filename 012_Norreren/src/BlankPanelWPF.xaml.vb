' A start screen shown inside a Windows Forms host cell that lets the user pick what to put in
' that cell. Clicking the List, Chart or KPI image passes a kind string to every registered start
' controller. Clicking the wizard image opens a wizard dialog instead. In each case the resulting
' panel replaces the cell's contents, is docked to fill it and then starts a data refresh.
' Hovering an image fades its caption label in and out with a short opacity animation.
Imports System.Activator
Imports System.Collections.Generic
Imports System.IO

Public Partial Class BlankPanelWPF

    ''' <summary>
    ''' Panel handed to the wizard and to each start controller as context; it may be Nothing, which
    ''' the wizard path checks for.
    ''' </summary>
    Public ParentPanel As BlankPanel = Nothing
    ''' <summary>
    ''' Windows Forms container whose children are replaced by the chosen panel; it is used without
    ''' a null check, so it must be set before any image is clicked.
    ''' </summary>
    Public HostCell As Panel = Nothing

#Region "Images"
    ''' <summary>
    ''' The List, Chart and KPI handlers differ only in the kind string passed on, and that string
    ''' is exactly what each start controller's Begin receives.
    ''' </summary>
    Private Sub imgList_MouseUp(sender As System.Object, e As System.Windows.Input.MouseButtonEventArgs)
        LoadStart("List")
    End Sub

    Private Sub imgChart_MouseUp(sender As System.Object, e As System.Windows.Input.MouseButtonEventArgs)
        LoadStart("Graph")
    End Sub

    Private Sub imgKPI_MouseUp(sender As System.Object, e As System.Windows.Input.MouseButtonEventArgs)
        LoadStart("KPI")
    End Sub

    Private Sub imgWizard_MouseUp(sender As System.Object, e As System.Windows.Input.MouseButtonEventArgs)
        ' The wizard is seeded with the current parent panel, and on OK its Panel may be that same
        ' object or a new one.
        Dim Wizard As New PanelWizard
        Wizard.Panel = ParentPanel
        ' Both an OK result and a non-null panel are required before anything in the cell is
        ' touched.
        If (Wizard.ShowDialog() = DialogResult.OK) AndAlso Wizard.Panel IsNot Nothing Then
            ' The cell's contents are replaced only when the wizard's panel is of a different type
            ' than the parent panel.
            If ParentPanel Is Nothing OrElse Not ParentPanel.GetType Is Wizard.Panel.GetType Then
                Wizard.Panel.Dock = DockStyle.Fill
                HostCell.Controls.Clear()
                HostCell.Controls.Add(Wizard.Panel)
                Wizard.Panel.BeginRefreshData(True)
            End If
            Wizard.Panel.BeginRefreshData(True)
        End If
    End Sub

    Private Sub LoadStart(ByVal SelectedType As String)
        ' Every registered controller type is created through Activator. A type without a public
        ' parameterless constructor, or one that does not implement IStartController, throws here.
        ' Each controller whose panel has a Component replaces the whole cell, so when several do,
        ' the last one wins.
        For Each T As Type In Globals.PluginController.StartControllers
            Dim BP As BasePanel = CType(CreateInstance(T), IStartController).Begin(ParentPanel, SelectedType)
            If BP.Component IsNot Nothing Then
                ' Docking is set before adding so the panel sizes to the cell as soon as it is
                ' parented.
                BP.Dock = DockStyle.Fill
                With HostCell
                    HostCell.Controls.Clear()
                    .Controls.Add(BP)
                End With
                ' The refresh is started only after the panel is in the cell.
                BP.BeginRefreshData(True)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs once when the element is initialized and fills the four images from the embedded
    ''' resources.
    ''' </summary>
    Private Sub BlankPanelWPF_Initialized(sender As Object, e As System.EventArgs) Handles Me.Initialized
        imgList.Source = Me.ConvertImage(My.Resources.List)
        imgChart.Source = Me.ConvertImage(My.Resources.Chart)
        imgKPI.Source = Me.ConvertImage(My.Resources.KPI)
        imgWizard.Source = Me.ConvertImage(My.Resources.Wizard)
    End Sub

    ''' <summary>
    ''' Saves the image into a memory stream in its own raw format, then loads that stream into a
    ''' BitmapImage between BeginInit and EndInit.
    ''' </summary>
    Private Function ConvertImage(ByVal Image As System.Drawing.Image) As System.Windows.Media.ImageSource
        Dim ms As New MemoryStream()
        Dim bitmapSource As New System.Windows.Media.Imaging.BitmapImage

        bitmapSource.BeginInit()
        Image.Save(ms, Image.RawFormat)
        ' Save leaves the stream positioned at its end, so it is rewound here; otherwise the
        ' decoder would find no data.
        ms.Seek(0, SeekOrigin.Begin)
        bitmapSource.StreamSource = ms
        bitmapSource.EndInit()

        Return bitmapSource
    End Function

    ''' <summary>
    ''' Fades the named element's opacity from 0 to 1 over 100 ms. The name must match the element's
    ''' XAML name, because the storyboard resolves its target by name in the scope of the control
    ''' passed to Begin.
    ''' </summary>
    Private Sub AddEnterLabelStoryboard(ByVal Name As String, ByVal Control As System.Windows.UIElement)
        Dim animation As New System.Windows.Media.Animation.DoubleAnimation
        animation.From = 0
        animation.To = 1
        animation.Duration = New System.Windows.Duration(TimeSpan.FromMilliseconds(100))
        System.Windows.Media.Animation.Storyboard.SetTargetName(animation, Name)
        System.Windows.Media.Animation.Storyboard.SetTargetProperty(animation, New System.Windows.PropertyPath(System.Windows.UIElement.OpacityProperty))

        Dim storyboard As New System.Windows.Media.Animation.Storyboard
        storyboard.Children.Add(animation)

        storyboard.Begin(CType(Control, System.Windows.FrameworkElement))
    End Sub

    ''' <summary>
    ''' Mirror of the enter animation, fading from 1 to 0. Because From is fixed, a leave that
    ''' interrupts an unfinished enter first jumps to full opacity.
    ''' </summary>
    Private Sub AddLeaveLabelStoryboard(ByVal Name As String, ByVal Control As System.Windows.UIElement)
        Dim animation As New System.Windows.Media.Animation.DoubleAnimation
        animation.From = 1
        animation.To = 0
        animation.Duration = New System.Windows.Duration(TimeSpan.FromMilliseconds(100))
        System.Windows.Media.Animation.Storyboard.SetTargetName(animation, Name)
        System.Windows.Media.Animation.Storyboard.SetTargetProperty(animation, New System.Windows.PropertyPath(System.Windows.UIElement.OpacityProperty))

        Dim storyboard As New System.Windows.Media.Animation.Storyboard
        storyboard.Children.Add(animation)

        storyboard.Begin(CType(Control, System.Windows.FrameworkElement))
    End Sub

    ''' <summary>
    ''' Each image's enter and leave handlers drive the caption label with the matching name.
    ''' </summary>
    Private Sub imgList_MouseEnter(sender As System.Object, e As System.Windows.Input.MouseEventArgs)
        AddEnterLabelStoryboard("lblList", lblList)
    End Sub

    Private Sub imgList_MouseLeave(sender As Object, e As System.Windows.Input.MouseEventArgs)
        AddLeaveLabelStoryboard("lblList", lblList)
    End Sub

    Private Sub imgChart_MouseEnter(sender As Object, e As System.Windows.Input.MouseEventArgs)
        AddEnterLabelStoryboard("lblChart", lblChart)
    End Sub

    Private Sub imgChart_MouseLeave(sender As Object, e As System.Windows.Input.MouseEventArgs)
        AddLeaveLabelStoryboard("lblChart", lblChart)
    End Sub

    Private Sub imgKPI_MouseEnter(sender As Object, e As System.Windows.Input.MouseEventArgs)
        AddEnterLabelStoryboard("lblKPI", lblKPI)
    End Sub

    Private Sub imgKPI_MouseLeave(sender As Object, e As System.Windows.Input.MouseEventArgs)
        AddLeaveLabelStoryboard("lblKPI", lblKPI)
    End Sub

    Private Sub imgWizard_MouseEnter(sender As Object, e As System.Windows.Input.MouseEventArgs)
        AddEnterLabelStoryboard("lblWizard", lblWizard)
    End Sub

    Private Sub imgWizard_MouseLeave(sender As Object, e As System.Windows.Input.MouseEventArgs)
        AddLeaveLabelStoryboard("lblWizard", lblWizard)
    End Sub
#End Region

End Class
