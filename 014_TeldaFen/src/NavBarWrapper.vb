' Adds one group, holding the LeftPanel control, to the host window's explorer bar and raises
' Clicked when that group becomes selected, working with the bar only through reflection and late
' binding. Create starts a timer whose ticks keep trying to add the group until the bar is ready.
' Each failed try lengthens the interval, and the timer stops for good once the group is added or
' the interval reaches 10000 ms. Text, TableName, LeftPanel and Image are read on each tick, so
' they should be set before the bar appears.
Imports System.Windows.Forms

''' <summary>Represents an item in the Nav Bar that Norreren will be responsible for generating.</summary>
Public Class NavBarWrapper
#Region "Private fields and construction"
    ''' <summary>
    ''' Lets Pause run asynchronously through BeginInvoke, with done as its completion callback.
    ''' </summary>
    Private Delegate Sub PauseDelegate()

    Private _MetadataManager As MetaDataManager

    ''' <summary>
    ''' These types are resolved once, in the constructor, by name from the loaded explorer bar
    ''' assembly.
    ''' </summary>
    Private tUltraExplorerBarContainerControl As Type
    Private tUltraExplorerBarGroup As Type
    Private tUltraExplorerBar As Type
    Private tGroupClickEventHandler As Type

    Private tmrTimer As New Timer
    Private ExplorerBarContainerControl As Object
    Private ExplorerBarGroup As Object

    ''' <summary>
    ''' Initializes a new instance of the <see cref="NavBarWrapper"/> class.
    ''' </summary>
    Public Sub New(MetadataManager As MetaDataManager)
        _MetadataManager = MetadataManager
        tUltraExplorerBarContainerControl = System.Reflection.Assembly.Load("Infragistics2.Win.UltraWinExplorerBar.v8.2").GetType("Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl")
        tUltraExplorerBarGroup = System.Reflection.Assembly.Load("Infragistics2.Win.UltraWinExplorerBar.v8.2").GetType("Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup")
        tUltraExplorerBar = System.Reflection.Assembly.Load("Infragistics2.Win.UltraWinExplorerBar.v8.2").GetType("Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar")
        tGroupClickEventHandler = System.Reflection.Assembly.Load("Infragistics2.Win.UltraWinExplorerBar.v8.2").GetType("Infragistics.Win.UltraWinExplorerBar.GroupClickEventHandler")

        ' The created group is only a placeholder; AddNavBarItem replaces it with the group
        ' returned by Groups.Add.
        Me.ExplorerBarGroup = Activator.CreateInstance(tUltraExplorerBarGroup)
        Me.ExplorerBarContainerControl = Activator.CreateInstance(tUltraExplorerBarContainerControl)
    End Sub
#End Region

#Region "Public properties and methods"
    Public ReadOnly Property MetadataManager() As MetaDataManager
        Get
            Return _MetadataManager
        End Get
    End Property

    ''' <summary>
    ''' Starts polling only; the 500 ms interval is the starting point of the backoff in
    ''' AddNavBarItem.
    ''' </summary>
    Public Sub Create()
        tmrTimer.Interval = 500
        tmrTimer.Enabled = True
        AddHandler tmrTimer.Tick, AddressOf tmrTimer_Tick
    End Sub

    Private Sub tmrTimer_Tick(sender As Object, e As System.EventArgs)
        AddNavBarItem()
    End Sub

    Private Sub AddNavBarItem()
        Try
            ' Exiting here leaves the interval unchanged, so the timer keeps ticking at its
            ' current rate until the host UI exists.
            If MetadataManager.ActUI Is Nothing Then
                Exit Sub
            End If

            If LeftPanel Is Nothing Then
                Exit Sub
            End If

            Dim exploreBar As Control = MetadataManager.ActUI.Controls.Find("ultraExplorerBar1", True)(0)
            Dim exploreBarGroups = exploreBar.GetType.GetProperty("Groups").GetValue(exploreBar, Nothing)
            Dim tmpExploreBarGroupCount As Integer = CInt(exploreBarGroups.GetType.GetProperty("Count").GetValue(exploreBarGroups, Nothing))

            ' Waits until the host has added at least one group, and skips the add when a control
            ' named TableName already exists, so the group is never added twice.
            If tmpExploreBarGroupCount > 0 AndAlso exploreBar.Controls.Find(Me.TableName, True).Length = 0 Then

                Me.LeftPanel.NavBar = Me
                Me.LeftPanel.Dock = DockStyle.Fill

                ExplorerBarContainerControl.Name = Me.TableName

                ExplorerBarContainerControl.Controls.Add(Me.LeftPanel)

                ' The group key is TableName, which GroupClick and done later compare against the
                ' selected group's key.
                Me.ExplorerBarGroup = CObj(exploreBar).Groups.Add(Me.TableName, Me.Text)

                Me.ExplorerBarGroup.Settings.AppearancesSmall.HeaderAppearance.Image = Me.Image

                Me.ExplorerBarGroup.Container = Me.ExplorerBarContainerControl
                ' The container's Tag points back to its group.
                CType(ExplorerBarContainerControl, Control).Tag = Me.ExplorerBarGroup

                exploreBar.Controls.Add(Me.ExplorerBarContainerControl)

                CObj(exploreBar).GroupSettings.Style = 6

                ' The handler is attached to the whole bar's Click, so GroupClick itself must
                ' check which group is selected.
                AddHandler exploreBar.Click, AddressOf GroupClick

                ' Stopping the timer and removing the handler ends polling once the group exists.
                tmrTimer.Enabled = False

                RemoveHandler tmrTimer.Tick, AddressOf tmrTimer_Tick
            Else
                ' Backoff example: intervals run 500, 600, … up to 10000 after 95 failed ticks,
                ' and the next failed tick disables the timer, about 8.4 minutes of retrying in
                ' total.
                If tmrTimer.Interval < 10000 Then
                    tmrTimer.Interval += 100
                Else
                    tmrTimer.Enabled = False
                End If
            End If
        Catch ex As System.Exception
            ' Rethrows unchanged, so any failure surfaces from the timer's Tick handler.
            Throw
        End Try
    End Sub

#End Region

#Region "Public properties and methods"

    ''' <summary>
    ''' CommandId is "Nav/" followed by TableName.
    ''' </summary>
    Public Event Clicked(CommandId As String)

    Public Property Text As String
    Public Property TableName As String
    Public Property LeftPanel As LeftNavControl
    Public Property Image As System.Drawing.Image

#End Region

#Region "Private methods and subroutines"

    ''' <summary>
    ''' If the selected key already matches, nothing is raised here; only a mismatch starts the
    ''' delayed recheck in done, which raises Clicked only if the selection has since become this
    ''' group.
    ''' </summary>
    Private Sub GroupClick(sender As Object, e As EventArgs)
        Dim exploreBar As Control = MetadataManager.ActUI.Controls.Find("ultraExplorerBar1", True)(0)
        Dim exploreBarGroups = exploreBar.GetType.GetProperty("SelectedGroup").GetValue(exploreBar, Nothing)
        Dim tmpKey As String = CStr(exploreBarGroups.GetType.GetProperty("Key").GetValue(exploreBarGroups, Nothing))

        If tmpKey <> Me.TableName Then
            ' BeginInvoke runs Pause on a thread pool thread, and done is its completion callback
            ' on that thread.
            pauseCall.BeginInvoke(AddressOf done, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' One delegate instance serves both BeginInvoke and EndInvoke.
    ''' </summary>
    Private pauseCall As New PauseDelegate(AddressOf Pause)
    Private Sub Pause()
        System.Threading.Thread.Sleep(100)
    End Sub

    Private Sub done(i As IAsyncResult)
        ' Completes the asynchronous call started in GroupClick.
        pauseCall.EndInvoke(i)
        ' The selection is read and the event raised on the host UI thread, which owns the bar.
        ' For TableName "Orders" the CommandId is "Nav/Orders".
        MetadataManager.ActUI.BeginInvoke(Sub()
                                              Dim exploreBar As Control = MetadataManager.ActUI.Controls.Find("ultraExplorerBar1", True)(0)
                                              Dim exploreBarGroups = exploreBar.GetType.GetProperty("SelectedGroup").GetValue(exploreBar, Nothing)
                                              Dim tmpKey As String = CStr(exploreBarGroups.GetType.GetProperty("Key").GetValue(exploreBarGroups, Nothing))

                                              If tmpKey = Me.TableName Then
                                                  RaiseEvent Clicked("Nav/" & Me.TableName)
                                              End If
                                          End Sub)
    End Sub

#End Region

End Class
