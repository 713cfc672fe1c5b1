''' <summary>
''' Hooks the dashboard into the host Act application. Init picks the ActFramework and
''' ActApplication objects out of Globals.Args and subscribes to logon and logoff. On logon the
''' query engine is reset, a menu command is added and a timer keeps retrying until a navigation-bar
''' group can be added. A menu or group click runs MenuButton_Click, which uses reflection on
''' non-public Act UI types to wrap DashboardForm in a view packet, register it with the view
''' manager and load it. Before logoff it offers to save dashboard changes, writes designer settings
''' and removes the menu, toolbar and navigation-bar items it added.
''' </summary>
Public Class ACTDriver
    Implements Norreren.IPluginDriver

#Region " Properties "

    ''' <summary>
    ''' Gets the Dashboard Form.
    ''' </summary>
    ''' <value>The Dashboard form.</value>
    Private ReadOnly Property DashForm() As DashboardForm
        Get
            Return Globals.DashboardForm
        End Get
    End Property

    ''' <summary>
    ''' While True, BeforeLogoff skips the unsaved-changes prompt; every logon sets it back to True.
    ''' </summary>
    Private _IsFirstRun As Boolean = True
    Private Property IsFirstRun() As Boolean
        Get
            Return _IsFirstRun
        End Get
        Set(ByVal value As Boolean)
            _IsFirstRun = value
        End Set
    End Property
#End Region 'Properties

#Region " Methods "

    ''' <summary>
    ''' Returns True only when the version check turned LoadPlugin on. The logon and logoff handlers
    ''' are attached only if an ActApplication was found among the arguments.
    ''' </summary>
    Public Function Init() As Boolean Implements IPluginDriver.Init

        If Globals.IsVersionAllowed Then LoadPlugin = True

        If LoadPlugin Then


            For Each o As Object In Globals.Args.Values
                ' GetType Is compares exact runtime types, so an object of a derived type matches
                ' neither branch and is ignored.
                If o.GetType Is GetType(Act.Framework.ActFramework) Then

                    Globals.SetACTApp(CType(o, Act.Framework.ActFramework))


                ElseIf o.GetType Is GetType(Act.UI.ActApplication) Then

                    Globals.SetACTUI(CType(o, Act.UI.ActApplication))

                End If
            Next

            ' Without the UI object no handlers are attached, yet Init still returns True, so the
            ' logon work never runs.
            If Globals.ACTUI IsNot Nothing Then
                AddHandler Globals.ACTUI.AfterLogon, AddressOf ActDriver_ACTApp_AfterLogon
                AddHandler Globals.ACTUI.BeforeLogoff, AddressOf ActDriver_ACTApp_BeforeLogoff
            End If

            Return True

        Else

            Return False

        End If

    End Function


    ''' <summary>
    ''' Set only by Init from the version check; AfterLogon does nothing while it is False.
    ''' </summary>
    Private LoadPlugin As Boolean = False


    ''' <summary>
    ''' Runs on every logon, so each step must be repeatable: the query engine gets a new
    ''' TableController over the current ACTApp, base queries and Globals state are cleared, and
    ''' handlers are removed before being added so a second logon does not subscribe them twice.
    ''' </summary>
    Private Sub ActDriver_ACTApp_AfterLogon(ByVal sender As Object, ByVal e As System.EventArgs)

        If LoadPlugin Then
            Globals.QueryEngine.TableController = New Norreren.QueryFramework.TableController(Globals.ACTApp)
            Globals.QueryEngine.BaseQueries.Clear()
            Globals.Reset()
            IsFirstRun = True

            If Globals.ACTUI IsNot Nothing Then
                ' Polling restarts at one second on each logon; AddNavBarItem lengthens the
                ' interval on each miss.
                tmrNavBarButton.Interval = 1000
                RemoveHandler tmrNavBarButton.Tick, AddressOf AddNavBarItem
                AddHandler tmrNavBarButton.Tick, AddressOf AddNavBarItem
                tmrNavBarButton.Enabled = True
            End If

            ' The same path string is passed to RemoveMenuItem and RemoveToolbarItem on logoff, so
            ' these must stay in step.
            AddMenuItem("View/EVTAVIKDashboard", "Norreren Dash", AddressOf MenuButton_Click)
            RemoveHandler Globals.ACTUI.CurrentViewChanged, AddressOf OnViewChanged
            AddHandler Globals.ACTUI.CurrentViewChanged, AddressOf OnViewChanged

            Globals.PopulateUsers()

            ' Export permission is checked once per logon against the current user's role and
            ' cached in Globals.
            If Globals.ACTApp.CurrentUser.Role.CanI(Globals.ACTApp.CurrentUser, Act.Framework.Features.FeatureManager.DataExchange_ExportToExcel_ListViewsOnly) Then
                Globals.IsAllowedToExportToExcel = True
            Else
                Globals.IsAllowedToExportToExcel = False
            End If

        End If
    End Sub

    ''' <summary>
    ''' A Windows Forms timer, so Tick runs on the UI thread that AddNavBarItem changes controls on.
    ''' </summary>
    Dim tmrNavBarButton As New Timer

    ''' <summary>
    ''' Order matters: the save prompt runs before DisposeQueryEngine, designer settings are written
    ''' next, and the UI items are removed last.
    ''' </summary>
    Private Sub ActDriver_ACTApp_BeforeLogoff(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Right after a logon no prompt is shown, whatever HasChanges reports.
        If Not IsFirstRun AndAlso Globals.DashboardForm.Dashboard1.HasChanges Then
            If MsgBox("Would you like to save your changes?", MsgBoxStyle.YesNo, "Dashboard") = MsgBoxResult.Yes Then
                Globals.DashboardForm.Dashboard1.SaveDashboard()
            End If
        End If

        Globals.DisposeQueryEngine()

        If Globals.Designer IsNot Nothing Then
            ' The file name embeds the current database name, e.g. database Sales gives
            ' Designer-Sales-Personal.xml in that folder; a failure to write it does not stop the
            ' remaining logoff steps.
            Dim PersonalDir As String = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Norreren\Norreren Dashboard\")

            Try
                Globals.Designer.SavePersonalSettingsToFile(PersonalDir & "Designer-" & Globals.ACTApp.CurrentDatabase & "-Personal.xml")
            Catch ex As Exception

            End Try

        End If

        RemoveMenuItem("View/EVTAVIKDashboard")
        RemoveToolbarItem("View/EVTAVIKDashboard")

        Try
            ' Find returns an empty array if the explorer bar is absent, and indexing it throws,
            ' which skips the rest of this cleanup.
            Dim NavBar As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar = CType(Globals.ACTUI.Controls.Find("ultraExplorerBar1", True)(0), Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar)

            ' The group is unlinked from its container before both leave the bar, and both fields
            ' are then cleared so the next AddNavBarItem builds a new group.
            barGroup.Container = Nothing

            NavBar.Controls.Remove(CC)
            NavBar.Groups.Remove(barGroup)


            barGroup = Nothing
            CC = Nothing
        Catch ex As Exception

        End Try

    End Sub


    Private Sub OnViewChanged(ByVal ViewNames As Object, ByVal e As EventArgs)

    End Sub


    Private Sub btnDashboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        MenuButton_Click("")

    End Sub


    Private Sub GroupClick(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinExplorerBar.GroupEventArgs)

        ' Only the group keyed "Norreren Dash" opens the dashboard view and shows the container;
        ' clicking any other group hides it. CC exists here because AddNavBarItem creates it
        ' before attaching this handler.
        If e.Group.Key = "Norreren Dash" Then
            MenuButton_Click("")

            CC.Visible = True
        Else
            CC.Visible = False
        End If

    End Sub


    ''' <summary>
    ''' Builds the dashboard view through non-public Act UI members reached by reflection: a
    ''' ViewAgent and then a ViewPacket are created from the UI assembly, the packet is added to the
    ''' ViewManager's private views table, and LoadView is invoked with it. Any exception ends the
    ''' method.
    ''' </summary>
    Private Sub MenuButton_Click(ByVal CommandID As String)

        Try

            Try
                ' If any of these lookups fails the error is logged and the view is still shown.
                DashForm.Dashboard1.CustomGlobalSettings.Item("DatabaseName") = Globals.ACTApp.CurrentDatabase
                DashForm.Dashboard1.CustomGlobalSettings.Item("UserName") = Globals.ACTApp.CurrentUser.UserLogOn
                DashForm.Dashboard1.CustomGlobalSettings.Item("Company") = Globals.ACTApp.CurrentUser.Contact.Company

            Catch ex As Exception
                Logging.WriteToLog("There was a problem setting the custom settings.", Logging.DiagnosticLevel.ErrorLog, ex, True)
            End Try

            DashForm.Dashboard1.Dock = DockStyle.Fill

            Dim myView As Object = Nothing

            Dim bf As System.Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
            Dim CultureInfo As System.Globalization.CultureInfo = System.Globalization.CultureInfo.CurrentCulture
            Dim params() As Object = {Globals.ACTUI}
            ' The NonPublic binding flags let CreateInstance reach a non-public constructor; it
            ' returns Nothing when the type is not found, which ends the method.
            Dim ViewAgent As Act.UI.ViewAgent = CType(Globals.ACTUI.GetType.Assembly.CreateInstance("ACT.UI.ViewAgent", True, bf, Nothing, params, CultureInfo, Nothing), Act.UI.ViewAgent)

            If ViewAgent Is Nothing Then Return

            Try
                ' Argument order must match the ViewPacket constructor; the display name is passed
                ' in two positions.
                params = {DashForm, DashForm.InterfaceDisplayName, ViewAgent, DashForm.GetCommandBarCollection(), DashForm.InterfaceDisplayName}
                myView = Globals.ACTUI.GetType.Assembly.CreateInstance("ACT.UI.ViewPacket", True, bf, Nothing, params, CultureInfo, Nothing)


                'get the view manager from the gui
                Dim ViewManager As Act.UI.ViewManager = CType(Globals.ACTUI.GetType.GetProperty("ViewManager", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(Globals.ACTUI, {}), Act.UI.ViewManager)


                ' Hashtable.Add throws on a duplicate key, so on a second click the add fails and
                ' is caught, but myView is already set and the new packet is still loaded.
                Dim views As Hashtable = CType(ViewManager.GetType.GetField("views", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(ViewManager), Hashtable)
                views.Add("Norreren Dash", myView)
            Catch ex As Exception

            End Try


            If myView IsNot Nothing Then

                ' The navigation manager's private initialized flag is cleared before LoadView and
                ' set back to True right after it.
                Dim uinm = Globals.ACTUI.GetType.GetProperty("UINavigationManager", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.GetProperty).GetValue(Globals.ACTUI, Nothing)
                Dim f As System.Reflection.FieldInfo = uinm.GetType.GetField("initialized", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                f.SetValue(uinm, False)

                Globals.ACTUI.GetType.GetMethod("LoadView", bf).Invoke(Globals.ACTUI, {myView})
                f.SetValue(uinm, True)
                LeftPanel.RefreshTip()

            End If

            DashForm.Dashboard1.MakeDashboardGridVisible()

            ' The wizard is modal and appears only on the dashboard's initial startup when that
            ' option is on.
            If DashForm.Dashboard1.IsInitialStartup AndAlso DashForm.Dashboard1.ShowGettingStartedWizard Then
                Dim GSW As New GettingStartedWizard(DashForm.Dashboard1)
                GSW.ShowDialog()
            End If

        Catch ex As Exception

        End Try

    End Sub


    Private Sub lnkAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        With New AboutBox
            .AppEntryAssembly = Reflection.Assembly.GetAssembly(GetType(Norreren.Dashboard))
            .ShowDialog()
        End With

    End Sub


    ''' <summary>
    ''' The key is the fixed menu prefix plus MenuPath, and the parent is the key cut at its last
    ''' slash, e.g. View/EVTAVIKDashboard gives the parent ending in menu/View. An existing item
    ''' with the same key is removed first, so calling twice leaves a single entry.
    ''' </summary>
    Public Sub AddMenuItem(ByVal MenuPath As String, ByVal MenuText As String, ByVal Handler As ACT.UI.CommandHandler)

        Try

            Dim MenuKey As String = "act-ui://com.act/application/menu/" & MenuPath

            If Globals.ACTUI.Explorer.CommandBarCollection.Item("Connected Menus").ControlCollection.Item(MenuKey) IsNot Nothing Then
                RemoveMenuItem(MenuPath)
            End If

            Dim Parent As ACT.UI.Core.CommandBarControl = Globals.ACTUI.Explorer.CommandBarCollection.Item("Connected Menus").ControlCollection.Item(MenuKey.Substring(0, MenuKey.LastIndexOf("/")))

            Dim MenuButton As New ACT.UI.Core.CommandBarButton(MenuText, MenuText, Nothing, MenuKey, Nothing, Nothing)
            MenuButton.DisplayStyle = Act.UI.Core.CommandBarControl.ItemDisplayStyle.Both

            Globals.ACTUI.RegisterCommand(MenuKey, Handler, CType(0, Act.UI.RegisterType))


            Parent.AddSubItem(MenuButton)


        Catch ex As NullReferenceException
        Catch ex As Exception

        End Try



    End Sub

    ''' <summary>
    ''' Adds an image-only button to each command bar whose name matches the first bar of the
    ''' current view, skipping bars that already hold the key; an error on one bar does not stop the
    ''' loop over the others.
    ''' </summary>
    Public Sub AddToolBarItem(ByVal ToolbarPath As String, ByVal MenuText As String)


        Try

            Dim MenuKey As String = "act-ui://com.act/application/menu/" & ToolbarPath

            Dim ToolbarIcon32 As Bitmap = My.Resources.TLD_Icon32
            Dim ToolbarIcon16 As Bitmap = My.Resources.TLD_Icon16

            Dim ToolbarButton As New ACT.UI.Core.CommandBarButton(MenuText, MenuText, Nothing, MenuKey, ToolbarIcon32, ToolbarIcon16)
            ToolbarButton.DisplayStyle = Act.UI.Core.CommandBarControl.ItemDisplayStyle.Image
            ToolbarButton.LargeImage = ToolbarIcon32

            For Each cb As ACT.UI.Core.CommandBar In Globals.ACTUI.Explorer.CommandBarCollection
                Try
                    If cb.Name = Globals.ACTUI.CurrentView.GetCommandBarCollection()(0).Name Then

                        If cb.ControlCollection.Contains(MenuKey) Then

                        Else
                            cb.ControlCollection.Add(ToolbarButton)
                        End If

                    End If
                Catch Ex As Exception

                End Try

            Next cb

            For Each c As Control In Globals.ACTUI.Controls.Item(7).Controls
                For Each C2 As Control In c.Controls
                    C2.Refresh()
                Next
            Next

        Catch ex As NullReferenceException

        Catch ex As Exception
            ErrorController.HandleError(ex)
        End Try



    End Sub


    ''' <summary>
    ''' The command is revoked first, then the button is detached from a parent found the same way
    ''' as in AddMenuItem. A missing item or parent raises an exception that is caught, and nothing
    ''' further happens.
    ''' </summary>
    Private Sub RemoveMenuItem(ByVal MenuPath As String)

        Dim MenuKey As String = "act-ui://com.act/application/menu/" & MenuPath

        Try

            Globals.ACTUI.RevokeCommand(MenuKey)

            Dim Child As ACT.UI.Core.CommandBarControl = Globals.ACTUI.Explorer.CommandBarCollection.Item("Connected Menus").ControlCollection.Item(MenuKey)
            Dim Parent As ACT.UI.Core.CommandBarControl = Globals.ACTUI.Explorer.CommandBarCollection.Item("Connected Menus").ControlCollection.Item(MenuKey.Substring(0, MenuKey.LastIndexOf("/")))

            Parent.RemoveSubItem(Child)


        Catch ex As NullReferenceException

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Scans every command bar for a control whose Command equals the key; if several match, the
    ''' last one found is removed. Removal happens after the inner loop, so the collection is not
    ''' changed while it is being enumerated.
    ''' </summary>
    Private Sub RemoveToolbarItem(ByVal ToolbarPath As String)

        Dim MenuKey As String = "act-ui://com.act/application/menu/" & ToolbarPath


        Try

            For Each Bar As ACT.UI.Core.CommandBar In Globals.ACTUI.Explorer.CommandBarCollection
                Try

                    Dim CommandBarControl As Object = Nothing

                    For Each cbc As ACT.UI.Core.CommandBarControl In Bar.ControlCollection
                        If cbc.Command = MenuKey Then
                            CommandBarControl = cbc
                        End If
                    Next

                    If CommandBarControl IsNot Nothing Then
                        Bar.ControlCollection.Remove(CType(CommandBarControl, ACT.UI.Core.CommandBarControl))
                    End If

                Catch ex As Exception

                End Try
            Next

        Catch ex As NullReferenceException

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Timer callback that waits until the host's explorer bar holds a Contacts control, then adds
    ''' the dashboard group with a LeftNavControl inside a container and stops the timer. CC is
    ''' recreated on every tick, while barGroup is reused unless BeforeLogoff cleared it.
    ''' </summary>
    Private Sub AddNavBarItem(ByVal sender As Object, ByVal e As EventArgs)

        Try

            If Globals.ACTUI Is Nothing Then Return

            CC = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
            If barGroup Is Nothing Then barGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup

            Dim NavBar As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar = CType(Globals.ACTUI.Controls.Find("ultraExplorerBar1", True)(0), Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar)

            ' Until a control named Contacts exists anywhere inside the bar, nothing is added and
            ' the tick only backs off.
            If NavBar.Controls.Find("Contacts", True).Length > 0 Then

                barGroup.Text = "Norreren Dash"
                barGroup.Key = "Norreren Dash"

                barGroup.Settings.AppearancesSmall.HeaderAppearance.Image = My.Resources.TLD_Icon32

                Try
                    CC.Name = "Norreren Dash"
                    LeftPanel = New LeftNavControl
                    LeftPanel.Dock = DockStyle.Fill
                    CC.Controls.Add(LeftPanel)
                    NavBar.Controls.Add(CC)
                    barGroup.Container = CC

                Catch ex As Exception
                    MsgBox(ex.ToString)
                End Try

                ' GroupClick is removed before being added so it stays attached once across
                ' repeated logons.
                NavBar.GroupSettings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ControlPanel
                NavBar.Groups.Add(barGroup)

                RemoveHandler NavBar.GroupClick, AddressOf GroupClick
                AddHandler NavBar.GroupClick, AddressOf GroupClick

                tmrNavBarButton.Enabled = False


            Else
                ' Each miss adds 500 ms until the interval reaches 10000: ticks fire at 1000,
                ' 1500, ... 10000 ms, so at most 19 attempts are made before the timer stops for
                ' good.
                If tmrNavBarButton.Interval < 10000 Then
                    With tmrNavBarButton
                        .Interval += 500
                    End With
                Else
                    tmrNavBarButton.Enabled = False
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

#End Region 'Methods

    ''' <summary>
    ''' LeftPanel is created together with the group and refreshed after each view load; CC and
    ''' barGroup are cleared on logoff.
    ''' </summary>
    Private LeftPanel As LeftNavControl
    Private CC As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
    Private barGroup As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup

End Class
