' Hooks an Act! host so that, once a user logs on, the plugin checks its license, loads the
' custom-table metadata and scripts, adds menu items and navigation groups, and keeps custom-table
' tabs on the contact, company, group and opportunity detail views in step with the screen. OnLoad
' only subscribes to logon and logoff; ACTApp_Logon runs Startup, which builds a new
' MetaDataManager and registers the view, layout, record and entity-manager handlers. Layout and
' view events dispose and rebuild the per-entity tab lists through the Create*Tabs methods, which
' also attach Leave handlers to field editors through SetFieldHandlers so exit-field scripts can
' run. Record-change events refresh the grids of the listed tabs. ACTApp_BeforeLogOff saves
' settings, removes the same handlers and menus, and drops the manager, so Startup and logoff must
' subscribe and unsubscribe the same set.
Imports Act.Framework
Imports Act.Framework.Activities
Imports Act.Framework.Events
Imports Act.Framework.Database
Imports Act.Framework.MutableEntities
Imports Act.Framework.Opportunities
Imports Act.Data
Imports Act.Shared.Collections
Imports Act.UI
Imports Act.UI.GroupCompanyPicker
Imports Act.UI.LayoutDesigner
Imports Act.UI.ContactViews
Imports Act.UI.CompanyViews
Imports Act.UI.GroupViews
Imports Act.UI.OpportunityViews
Imports System.ComponentModel
Imports System.Configuration
Imports System.Reflection.BindingFlags
Imports TeldaFen.Scripting
Imports System.IO


Partial Public Class ACTPlugin
    Implements IPlugin

    ''' <summary>
    ''' Instance used by the shared OnLoadPlugin entry point; it is built with the parameterless
    ''' constructor, so its _license field stays unset.
    ''' </summary>
    Private Shared App As New ACTPlugin

#Region "Variables (Public)"

    ''' <summary>
    ''' Replaced with a new manager by Startup on every logon and set to Nothing at the end of
    ''' ACTApp_BeforeLogOff, so between a logoff and the next logon the MetadataManager property
    ''' returns Nothing, which ViewLoaded checks for.
    ''' </summary>
    Private _MetadataManager As MetaDataManager

#End Region

#Region " Variables "

    'Tabs are rebuilt whenever the layout or the view changes.  The LayoutChanging event removes the tabs
    'from the current layout and clears the tab lists.  The LayoutChanged event (also run from the ViewLoaded
    'event) recreates the tabs for the new layout and then updates the grid of each tab that is not disposed.
    'ContactBaseView has a non-public InAncillaryFieldsChanged field; while it is set, the contact tabs are not updated.


    Private ContactTabsLoaded As Boolean
    ''' <summary>
    ''' Each flag is set by its Create*Tabs method after the first build and cleared by
    ''' RemoveAllTabs; while it is False the next build attaches the field Leave handlers, so
    ''' handlers are attached once per cycle. Startup resets the contact, company and group flags
    ''' but not the opportunity flag.
    ''' </summary>
    Private CompanyTabsLoaded As Boolean
    Private GroupTabsLoaded As Boolean
    Private OpportunityTabsLoaded As Boolean
    ''' <summary>
    ''' Tabs currently added to the active layout for each entity; the Current*Changed handlers walk
    ''' these lists to refresh grids, and LayoutChanged and RemoveAllTabs dispose their contents.
    ''' </summary>
    Private ContactTabs As New List(Of ACTTabPage)
    Private CompanyTabs As New List(Of ACTTabPage)
    Private GroupTabs As New List(Of ACTTabPage)
    Private OpportunityTabs As New List(Of ACTTabPage)

    Dim Menus As New ArrayList
    ''' <summary>
    ''' Emptied at logoff, right after the menu items are removed.
    ''' </summary>
    Dim ViewMenuLists As New Hashtable

    ''' <summary>
    ''' mnuQuickView replaces this form with a new one whenever it is Nothing or hidden, and
    ''' ACTApp_BeforeLogOff closes it.
    ''' </summary>
    Dim frmQuickView As New QuickView(MetadataManager)

    ''' <summary>
    ''' Set by EntityMangerOpening and cleared by EntityManagerClosed; while it is True,
    ''' LayoutChanged does nothing, so no custom tabs are rebuilt while the entity manager is open.
    ''' </summary>
    Dim EntityManagerOpened As Boolean = False

    Private LastExitedField As String = ""
    ''' <summary>
    ''' When False, Startup skips registering global script events and every UI and framework
    ''' handler, but menus, navigation groups and the hidden control are still added. Logoff still
    ''' runs its RemoveHandler calls, which in Visual Basic do nothing for handlers that were never
    ''' added.
    ''' </summary>
    Public CreateEventHandlers As Boolean = True

#End Region

#Region "Public Properties (Local Variables)"

    ''' <summary>
    ''' Set in OnLoad from the host application; Startup and the logon handlers read it.
    ''' </summary>
    Public ActApp As ActApplication
    Public ActFwk As ActFramework

#End Region

#Region "Constructor"

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Keeps a license object that mnuSubEntitiesManager later passes to the EntityManager dialog.
    ''' </summary>
    Public Sub New(ByVal _securelicense As DeployLX.Licensing.v5.SecureLicense)
        _license = _securelicense
    End Sub

#End Region

#Region "Public Properties (Other Variables)"
    ''' <summary>
    ''' Read-only view of _MetadataManager; only Startup and ACTApp_BeforeLogOff change what it
    ''' returns.
    ''' </summary>
    Friend ReadOnly Property MetadataManager() As MetaDataManager
        Get
            Return _MetadataManager
        End Get
    End Property

#End Region

#Region "Private Delegates"

    Private Delegate Sub dStartup(ByVal MetadataFile As String)

#End Region

#Region "Event Handlers"


#End Region

#Region " Startup Methods "

#Region "Act! Methods"

    ''' <summary>
    ''' Shared entry point that forwards to the single shared App instance, so the handlers
    ''' registered there live on that instance.
    ''' </summary>
    Public Shared Sub OnLoadPlugin(ByVal actApplication As ActApplication)
        App.OnLoad(actApplication)
    End Sub

    ''' <summary>
    ''' Only stores the host references and subscribes to logon and logoff; all database and UI work
    ''' waits for ACTApp_Logon. A failure is reported in a message box and not rethrown, so the host
    ''' keeps loading.
    ''' </summary>
    Public Sub OnLoad(ByVal actApplication As ActApplication) Implements IPlugin.OnLoad
        Try
            ActApp = actApplication
            ActFwk = actApplication.ActFramework

            AddHandler actApplication.AfterLogon, AddressOf ACTApp_Logon
            AddHandler actApplication.BeforeLogoff, AddressOf ACTApp_BeforeLogOff
        Catch ex As Exception
            MsgBox("There was an error starting Norreren Designer: " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Removes only the two handlers added in OnLoad; the view, layout and record handlers from
    ''' Startup are removed in ACTApp_BeforeLogOff.
    ''' </summary>
    Public Sub OnUnLoad() Implements IPlugin.OnUnLoad
        RemoveHandler ActApp.AfterLogon, AddressOf ACTApp_Logon
        RemoveHandler ActApp.BeforeLogoff, AddressOf ACTApp_BeforeLogOff
    End Sub

    ''' <summary>
    ''' Every logon runs a full Startup with the base name "Metadata", so the manager is told to
    ''' read "Metadata.dna.xml".
    ''' </summary>
    Public Sub ACTApp_Logon(ByVal sender As Object, ByVal e As System.EventArgs)
        Startup("Metadata")
    End Sub

    ''' <summary>
    ''' License passed in through the second constructor and handed on to the EntityManager dialog.
    ''' </summary>
    Dim _license As DeployLX.Licensing.v5.SecureLicense

    ''' <summary>
    ''' Runs the logon steps in a fixed order: create the manager and Globals, check the license and
    ''' edition, verify the user and database id, set file names, create the script manager, load
    ''' metadata, load personal settings, set permissions, compile scripts, then register handlers
    ''' and add menus. It returns early, with no menus or tabs for the session, when the license is
    ''' not unlocked, when LoadMetaData returns False, or when the metadata reports a version
    ''' problem.
    ''' </summary>
    Private Sub Startup(ByVal MetadataFile As String)

        'Create a new Metadata Manager
        _MetadataManager = New MetaDataManager(ActApp.ActFramework, ActApp)
        ' Globals receives this instance and the new manager before any logging or license work,
        ' so later steps can reach them through Globals.
        Globals.Initialize(Me, MetadataManager)

        'Check Activation
        Log.WriteToEventLog("Starting Norreren Designer DLL")
        Log.WriteToEventLog("Checking Designer Activation")

        Dim ac As New Activation.Activation
        Dim act As New Activation.ActivationReturn

        ' The activation result drives the manager flags: IsTrial is copied directly; on an error
        ' or missing license both activated and unlocked are False and no license object is
        ' stored, otherwise unlocked is True and activated comes from the license itself.
        act = ac.CheckLicense("Designer", False)
        MetadataManager._isTrial = act.IsTrial

        If act.IsError Or act.NoLicense Then
            MetadataManager._isActivated = False
            MetadataManager._isLicenseUnlocked = False
        Else
            MetadataManager._isLicenseUnlocked = True
            MetadataManager._isActivated = act.SecureLicense.IsActivated
            MetadataManager._secureLicense = act.SecureLicense
        End If

        ' Leaving here means the manager exists but no metadata, scripts, handlers or menus are
        ' set up for this session.
        If MetadataManager.IsLicenseUnlocked = False Then Exit Sub

        ' The serial-number prefix picks the edition: "DSGNT-" and "DSGNS-" set the full-edition
        ' flag with edition "Trial" or "Standard", "DSGNX-" sets the express flag, "DSGNL-" the
        ' lite flag. A prefix matching no case sets no edition flag and calls SetEdition nowhere,
        ' and startup still continues.
        Select Case act.SecureLicense.SerialNumberInfo.Prefix
            Case "DSGNT-"
                MetadataManager._isFullEdition = True
                MetadataManager.SetEdition("Trial")
            Case "DSGNS-" 'still using for users until we convert to new prefixes
                MetadataManager._isFullEdition = True
                MetadataManager.SetEdition("Standard")
            Case "DSGNX-"
                MetadataManager._isExpressEdition = True
                MetadataManager.SetEdition("Express")
            Case "DSGNL-"
                MetadataManager._isLiteEdition = True
                MetadataManager.SetEdition("Lite")
        End Select

        Log.WriteToEventLog("Activation Verified: " & MetadataManager.Edition)

        'Start the Database Business Ids
        Dim duc As New DesignerUserController(MetadataManager)

        ' This call is not inside a Try, so an exception from it leaves Startup; only a failure in
        ' CreateDatabaseId is caught and logged, and startup then continues.
        duc.VerifyDesignerUser()

        Try
            duc.CreateDatabaseId()
        Catch ex As Exception
            Log.WriteToLog("Cannot create database id.", Log.DiagnosticLevel.ErrorLog)
        End Try

        'XMLDeSerialize the MetaData dataset
        MetadataManager.MetadataFile = MetadataFile & ".dna.xml"
        MetadataManager.MetadataBackupFile = "Designer.dna.xml"

        ' Without the MoreThanOneTable feature the shared template folder is pointed at its
        ' "Single Table" subfolder, which Globals holds for the other code to use.
        If MetadataManager.ContainsFeature(Globals.Features.MoreThanOneTable) = False Then
            Globals.TemplateFolder += "\Single Table"
        End If

        Try
            ' All remaining steps run only when ActApp is set; the Then branch is empty on purpose
            ' of structure, doing nothing.
            If Me.ActApp Is Nothing Then
            Else

                'Create a new Designer Scripting Engine
                Try
                    Log.WriteToLog("Creating Script Manager", Log.DiagnosticLevel.InfoLog)

                    ' An existing script manager has its scripts cleared before a new one replaces
                    ' it. If the constructor throws, the assignment never happens, the property
                    ' keeps its earlier value, and only a log entry records the failure.
                    If MetadataManager.ScriptManager IsNot Nothing Then
                        MetadataManager.ScriptManager.ClearScripts()
                    End If

                    MetadataManager.ScriptManager = New Scripting.ScriptManager(Me.ActApp.ActFramework, Me.ActApp, MetadataManager)
                Catch ex As Exception
                    Log.WriteToLog("There was a problem starting the Norreren Designer Scripting Engine.", Log.DiagnosticLevel.ErrorLog, False)
                End Try

                'Start the Layout Manager
                ContactTabsLoaded = False
                CompanyTabsLoaded = False
                GroupTabsLoaded = False

                Log.WriteToLog("Loading metadata file", Log.DiagnosticLevel.InfoLog)
                ' A False result ends startup at this point with nothing further logged here.
                If MetadataManager.LoadMetaData() = False Then
                    Exit Sub
                Else
                    ' On a version mismatch the problem is logged and, when Globals holds a plugin
                    ' reference, the user may choose to update: the host is asked to exit and the
                    ' update program in the program files folder is started. Either answer ends
                    ' Startup, so no menus or tabs are added.
                    If MetadataManager.DeserializedFailedVersionProblem Then
                        Log.WriteToLog("Your version of Norreren Designer is not current for your database.  You will not see certain tabs until you update.  Run Norreren Update or contact your system administrator for assistance.", Log.DiagnosticLevel.ErrorLog, False)
                        If Not Globals.ACTPlugin Is Nothing Then
                            Dim result As MsgBoxResult = MsgBox("Your version of Norreren Designer is not current for your database.  You will not see certain tabs until you update.  Run Norreren Update or contact your system administrator for assistance.  Would you like to start the update now?", MsgBoxStyle.YesNo, "Update Required")
                            If result = MsgBoxResult.Yes Then
                                MsgBox("Click the Check Designer for Updates button and then Apply", , "Update")
                                Windows.Forms.Application.Exit()
                                System.Diagnostics.Process.Start(Globals.ProgramFilesFolder + "\UpdateHarness.exe")
                            End If

                        End If
                        Exit Sub
                    End If
                End If

                'Load the User's Personal Settings
                Log.WriteToLog("Loading personal settings", Log.DiagnosticLevel.InfoLog)
                ' Personal settings are loaded before permission flags and script compilation;
                ' ACTApp_BeforeLogOff writes them back.
                MetadataManager.LoadPersonalSettingsFromFile()

                'Set Permission Flags
                Log.WriteToLog("Setting user permissions", Log.DiagnosticLevel.InfoLog)
                MetadataManager.SetPermissionsFlags()

                'Compile the scripts
                Dim config As System.Configuration.Configuration = ConfigurationManager.OpenExeConfiguration(Reflection.Assembly.GetExecutingAssembly().Location)
                Dim boolDisableScripting As Boolean = (Not config.AppSettings.Settings("DisableScripting") Is Nothing) AndAlso (config.AppSettings.Settings("DisableScripting").Value <> "False")

                If boolDisableScripting = False Then

                    Log.WriteToLog("Compiling Scripts", Log.DiagnosticLevel.InfoLog)
                    Try
                        ' A compile failure is logged and startup continues with the menus and
                        ' handlers.
                        MetadataManager.ScriptManager.CompileScripts()
                    Catch ex As Exception
                        Log.WriteToLog("Error compiling scripts.  ", ex, Log.DiagnosticLevel.ErrorLog, 0, False)
                    End Try
                End If

                'Add ActUI related events and buttons
                If Not MetadataManager.ActUI Is Nothing Then

                    ' This list is mirrored in ACTApp_BeforeLogOff; a subscription added here
                    ' without its removal there would stay bound to this instance after logoff,
                    ' and the next logon would add a second copy. Global script events are
                    ' registered before the view and layout handlers.
                    If CreateEventHandlers = True Then
                        'Register global event scripts in Act
                        MetadataManager.ScriptManager.RegisterGlobalScriptEvents()
                        'Register for tab loading events
                        AddHandler MetadataManager.ActUI.ViewLoaded, AddressOf ViewLoaded
                        AddHandler MetadataManager.ActUI.ViewUnloaded, AddressOf ViewUnloaded
                        AddHandler MetadataManager.ActUI.ApplicationState.LayoutChanged, AddressOf LayoutChanged
                        AddHandler MetadataManager.ActUI.ApplicationState.LayoutChanging, AddressOf LayoutChanging
                        'Register for the record changing events to update the tabs
                        AddHandler MetadataManager.ActUI.CurrentContactChanging, AddressOf ACTUI_CurrentContactChanging
                        AddHandler MetadataManager.ActUI.CurrentContactChanged, AddressOf ACTUI_CurrentContactChanged
                        AddHandler MetadataManager.ActUI.CurrentCompanyChanging, AddressOf ACTUI_CurrentCompanyChanging
                        AddHandler MetadataManager.ActUI.CurrentCompanyChanged, AddressOf ACTUI_CurrentCompanyChanged
                        AddHandler MetadataManager.ActUI.CurrentGroupChanging, AddressOf ACTUI_CurrentGroupChanging
                        AddHandler MetadataManager.ActUI.CurrentGroupChanged, AddressOf ACTUI_CurrentGroupChanged
                        AddHandler MetadataManager.ActUI.CurrentOpportunityChanging, AddressOf ACTUI_CurrentOpportunityChanging
                        AddHandler MetadataManager.ActUI.CurrentOpportunityChanged, AddressOf ACTUI_CurrentOpportunityChanged
                        'Register for the history events to update the tab
                        AddHandler MetadataManager.ActFwk.Histories.CreateHistoryComplete, AddressOf ACTApp_HistoryCreated
                        AddHandler MetadataManager.ActFwk.Histories.HistoryDeleted, AddressOf ACTApp_HistoryDeleted
                        'Register for opportunity event 
                        AddHandler MetadataManager.ActFwk.Opportunities.AddOpportunity, AddressOf ACTApp_OpportunityCreated
                        AddHandler MetadataManager.ActFwk.Opportunities.OpportunityDeleted, AddressOf ACTApp_OpportunityDeleted
                        'Register for the activity event
                        AddHandler MetadataManager.ActFwk.Activities.CreateActivityComplete, AddressOf ACTApp_ActivityCreated
                        AddHandler MetadataManager.ActFwk.Activities.ActivityCleared, AddressOf ACTApp_ActivityCleared
                        AddHandler Globals.EntityManagerClosed, AddressOf EntityManagerClosed
                        AddHandler Globals.EntityManagerOpening, AddressOf EntityMangerOpening
                    End If

                    ' Scripts receive the logon notification only when the Scripting feature is
                    ' present; sender and event arguments are passed as Nothing.
                    If (MetadataManager.ContainsFeature(Globals.Features.Scripting)) Then
                        MetadataManager.ScriptManager.ACTApp_Logon(Nothing, Nothing)
                    End If

                    ' One helper adds all menu items for this logon; ACTApp_BeforeLogOff creates
                    ' another and calls RemoveAllMenuItems to take them away.
                    Dim UIH As New UIHelper(MetadataManager)

                    Log.WriteToLog("Adding menu items", Log.DiagnosticLevel.InfoLog)
                    'Add Menu Options

                    UIH.AddMenuItem("Tools/Norreren DesignerManager", "Norreren Designer - Manager", AddressOf mnuSubEntitiesManager)

                    ' The table-definition, quick-view and screen-design items are added only on a
                    ' database that is not remote and only for managers or administrators; the
                    ' final argument repeats the same role test.
                    If MetadataManager.IsRemoteDatabase = False AndAlso _
                        (MetadataManager.IsUserManager OrElse MetadataManager.IsUserAdministrator) Then
                        UIH.AddMenuItem("Tools/DefineCustomTables", "Define Custom Tables...", AddressOf mnuDefineCustomTables, "&Define Fields...", MetadataManager.IsUserAdministrator OrElse MetadataManager.IsUserManager)

                        UIH.AddMenuItem("Tools/TeldaFenQuickView", "Norreren Designer - QuickView", AddressOf mnuQuickView, "Norreren Designer - Manager", MetadataManager.IsUserAdministrator OrElse MetadataManager.IsUserManager)

                        UIH.AddMenuItem("Tools/DefineScreens", "Design Custom Table Screens", AddressOf mnuDefineScreens, "Desi&gn Dashboards...", MetadataManager.IsUserAdministrator OrElse MetadataManager.IsUserManager)

                    End If

                    ' Migrate and Import are added for every user; the role test is only passed as
                    ' an argument, and the handlers themselves check the Importing feature.
                    UIH.AddMenuItem("File/DesignerMigrate", "Norreren Designer Migrate Data", AddressOf mnuMigrate, "&Export...", MetadataManager.IsUserAdministrator OrElse MetadataManager.IsUserManager)

                    UIH.AddMenuItem("File/DesignerImport", "Norreren Designer Import", AddressOf mnuImport, "&Export...", MetadataManager.IsUserAdministrator OrElse MetadataManager.IsUserManager)

                    ' Only the parent entry of this submenu, and its first item, depend on Word
                    ' being detected; the three items below are added under the same path in every
                    ' case.
                    If Globals.OfficeIsInstalled(Globals.MSApplications.Word) Then
                        UIH.AddMenuItem("Write/TeldaFen", "Designer", Nothing, -1, True, My.Resources.Resources.thumbnailsmall16, False)
                        UIH.AddMenuItem("Write/TeldaFen/MergeToWord", "Merge to Word", AddressOf mnuMergeToWord, -1, True, My.Resources.Resources.WordExport, False)
                    End If

                    UIH.AddMenuItem("Write/TeldaFen/MergeToWordOnLookup", "Merge to Word on Lookup", AddressOf mnuMergeToWordOnLookup, -1, True, My.Resources.Resources.WordExport, False)

                    UIH.AddMenuItem("Write/TeldaFen/CreateMergeToWordTemplate", "Create Template", AddressOf mnuCreateMergeToWord, -1, True, My.Resources.Resources.WordNewSmall, True)

                    UIH.AddMenuItem("Write/TeldaFen/EditMergeToWordTemplate", "Edit Template", AddressOf mnuEditMergeToWord, -1, True, My.Resources.Resources.WordOpenSmall, False)


                    Log.WriteToLog("Adding Dynamic Menu Items", Log.DiagnosticLevel.InfoLog)
                    'Add Lookup Menu options and NavBar Groups

                    For Each ct As CustomTable In MetadataManager.CTM.CustomTables
                        Log.WriteToLog(ct.DisplayName & " LookupMenu = " & ct.ShowInLookupMenu, Log.DiagnosticLevel.InfoLog)
                        Log.WriteToLog(ct.DisplayName & " ViewMenu = " & ct.ShowListView, Log.DiagnosticLevel.InfoLog)

                        If ct.ShowInLookupMenu = True Then
                            Log.WriteToLog("Adding to Lookup Menu " & ct.Name, Log.DiagnosticLevel.InfoLog)
                            If Not ct.Screens Is Nothing AndAlso ct.Screens.Count > 0 Then
                                UIH.AddMenuItem("Lookup/" & ct.Name, ct.Screens(0).Name, AddressOf UIH.mnuCSELookup, "&Other Fields...")
                            End If
                        End If

                        If ct.ShowListView Then
                            Log.WriteToLog("Adding to View Menu " & ct.Name, Log.DiagnosticLevel.InfoLog)
                            If Not ct.Screens Is Nothing AndAlso ct.Screens.Count > 0 Then
                                UIH.AddMenuItem("View/" & ct.Name, ct.Screens(0).Name & " List", AddressOf UIH.mnuCSEList, "Mini-c&alendar")
                            End If

                            ' A navigation group is created only when ShowNavBarGroups is on and
                            ' the table has a screen; its click runs the same list handler as the
                            ' View menu item, with the table name telling the handler which table
                            ' to show.
                            If Globals.ShowNavBarGroups Then
                                Dim NavBar As NavBarWrapper = New NavBarWrapper(MetadataManager)

                                If ct.Screens.Count > 0 Then
                                    NavBar.Text = ct.Screens(0).Name
                                    NavBar.TableName = ct.Name
                                    NavBar.Image = ct.Image
                                    AddHandler NavBar.Clicked, AddressOf UIH.mnuCSEList

                                    Dim navbarcontrol As New LeftNavControl(NavBar)
                                    NavBar.LeftPanel = navbarcontrol
                                    NavBar.Create()
                                End If
                            End If
                        End If
                    Next

                    Log.WriteToLog("Creating a reference of Designer in Act!", Log.DiagnosticLevel.InfoLog)
                    'Stuff Designer Manager in Act
                    Dim csm As New Control
                    csm.Name = "TeldaFen"
                    csm.Tag = MetadataManager
                    csm.Visible = False
                    MetadataManager.ActUI.Controls.Add(csm)

                    ' The welcome window appears unless a marker file exists under the user's
                    ' roaming application-data folder, and only for managers or administrators on
                    ' a local database with ShowWelcomeScreen set; it is modeless, owned by the
                    ' Act! window.
                    If File.Exists(System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Norreren\Norreren Designer\DoNotShowWelcomeScreen.txt") = False Then
                        If Globals.ShowWelcomeScreen AndAlso (MetadataManager.IsUserAdministrator OrElse _
                            MetadataManager.IsUserManager) AndAlso MetadataManager.IsRemoteDatabase = False Then
                            Dim ww As New WelcomeWindow(MetadataManager)
                            ww.Show(MetadataManager.ActUI)
                        End If
                    End If

                End If

            End If
        Catch ex As Exception
            ' Only steps from the script manager onward are covered by this handler; license
            ' checks and user verification above are outside it.
            Log.WriteToLog("There was an unexpected error starting Norreren Designer.", ex, Log.DiagnosticLevel.ErrorLog)
        End Try
    End Sub

    ''' <summary>
    ''' Undoes the logon: saves personal settings, closes the quick view, clears the cached database
    ''' id, gives scripts their logoff notice, removes every handler and menu added by Startup, then
    ''' drops the manager. The manager is cleared last because every earlier step reads it.
    ''' </summary>
    Public Sub ACTApp_BeforeLogOff(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim UIH As New UIHelper(MetadataManager)

        Log.WriteToLog("SavingPersonalSettingsToFile", Log.DiagnosticLevel.InfoLog)
        MetadataManager.SavePersonalSettingsToFile()
        Globals.PersonalFile = ""

        If Not frmQuickView Is Nothing Then
            frmQuickView.Close()
        End If

        ' Clears the database id held at class level in DesignerUserController, so it is not
        ' carried into the next logon.
        Call DesignerUserController.ResetCachedDatabaseId()

        'End running scripts
        MetadataManager.ScriptManager.ACTApp_BeforeLogOff(sender, e)
        MetadataManager.ScriptManager.UnRegisterGlobalScriptEvents()

        ' Handlers and menus are removed only when the Act! window object exists, matching the
        ' condition under which Startup added them.
        If Not MetadataManager.ActUI Is Nothing Then
            'Unregister for tab loading events
            RemoveHandler MetadataManager.ActUI.ViewLoaded, AddressOf ViewLoaded
            RemoveHandler MetadataManager.ActUI.ViewUnloaded, AddressOf ViewUnloaded
            RemoveHandler MetadataManager.ActUI.ApplicationState.LayoutChanged, AddressOf LayoutChanged
            RemoveHandler MetadataManager.ActUI.ApplicationState.LayoutChanging, AddressOf LayoutChanging
            'Unregister for the record changing events to update the tabs
            RemoveHandler MetadataManager.ActUI.CurrentContactChanging, AddressOf ACTUI_CurrentContactChanging
            RemoveHandler MetadataManager.ActUI.CurrentContactChanged, AddressOf ACTUI_CurrentContactChanged
            RemoveHandler MetadataManager.ActUI.CurrentCompanyChanging, AddressOf ACTUI_CurrentCompanyChanging
            RemoveHandler MetadataManager.ActUI.CurrentCompanyChanged, AddressOf ACTUI_CurrentCompanyChanged
            RemoveHandler MetadataManager.ActUI.CurrentGroupChanging, AddressOf ACTUI_CurrentGroupChanging
            RemoveHandler MetadataManager.ActUI.CurrentGroupChanged, AddressOf ACTUI_CurrentGroupChanged
            RemoveHandler MetadataManager.ActUI.CurrentOpportunityChanging, AddressOf ACTUI_CurrentOpportunityChanging
            RemoveHandler MetadataManager.ActUI.CurrentOpportunityChanged, AddressOf ACTUI_CurrentOpportunityChanged
            'Unregister for the history events to update the tab
            RemoveHandler MetadataManager.ActFwk.Histories.CreateHistoryComplete, AddressOf ACTApp_HistoryCreated
            RemoveHandler MetadataManager.ActFwk.Histories.HistoryDeleted, AddressOf ACTApp_HistoryDeleted
            'UnRegister for opportunity events
            RemoveHandler MetadataManager.ActFwk.Opportunities.AddOpportunity, AddressOf ACTApp_OpportunityCreated
            RemoveHandler MetadataManager.ActFwk.Opportunities.OpportunityDeleted, AddressOf ACTApp_OpportunityDeleted
            'Unregister for the activity event
            RemoveHandler MetadataManager.ActFwk.Activities.CreateActivityComplete, AddressOf ACTApp_ActivityCreated
            RemoveHandler MetadataManager.ActFwk.Activities.ActivityCleared, AddressOf ACTApp_ActivityCleared

            RemoveHandler Globals.EntityManagerClosed, AddressOf EntityManagerClosed
            RemoveHandler Globals.EntityManagerOpening, AddressOf EntityMangerOpening

            'Remove menus from Act!
            UIH.RemoveAllMenuItems()
            ViewMenuLists.Clear()
        End If

        Globals.StopHook()

        ' From here MetadataManager returns Nothing until the next Startup; ViewLoaded tests for
        ' this.
        _MetadataManager = Nothing

    End Sub

#End Region

#Region " Method Calls from Startup "

    ''' <summary>
    ''' Switching to one of the four detail views is treated as a layout change: the current layout
    ''' of that view's type is fetched and passed to LayoutChanged, which rebuilds that entity's
    ''' tabs. The view is recognized by comparing CurrentViewName with the interface name, and only
    ''' the contact branch marks its layout as loaded on the manager.
    ''' </summary>
    Private Sub ViewLoaded(ByVal sender As Object, ByVal e As Act.UI.ViewEventArgs)
        If Not MetadataManager Is Nothing Then
            If MetadataManager.ActUI.CurrentViewName.ToString = "Act.UI.IContactDetailView" Then
                LayoutChanged(MetadataManager.ActUI.UILayoutDesignerManager.GetCurrentLayout(Act.UI.LayoutDesigner.LayoutType.ContactDetail))
                MetadataManager.ContactLayoutLoaded = True
            End If
            If MetadataManager.ActUI.CurrentViewName.ToString = "Act.UI.ICompanyDetailView" Then
                LayoutChanged(MetadataManager.ActUI.UILayoutDesignerManager.GetCurrentLayout(Act.UI.LayoutDesigner.LayoutType.CompanyDetail))
            End If
            If MetadataManager.ActUI.CurrentViewName.ToString = "Act.UI.IGroupDetailView" Then
                LayoutChanged(MetadataManager.ActUI.UILayoutDesignerManager.GetCurrentLayout(Act.UI.LayoutDesigner.LayoutType.GroupDetail))
            End If
            If MetadataManager.ActUI.CurrentViewName.ToString = "Act.UI.IOpportunityDetailView" Then
                LayoutChanged(MetadataManager.ActUI.UILayoutDesignerManager.GetCurrentLayout(Act.UI.LayoutDesigner.LayoutType.OpportunityDetail))
            End If
        End If
    End Sub

    Private Sub ViewUnloaded(ByVal sender As Object, ByVal e As Act.UI.ViewEventArgs)
    End Sub


    ''' <summary>
    ''' For each entity the layout type must be that entity's detail type or GetPreviousCurrent, and
    ''' the current view must be that entity's detail view; the layout is then fetched again, and
    ''' tabs are rebuilt only if the fetched type matches. Because layoutFileInfo is reassigned
    ''' inside each block, later blocks test the fetched value: GetPreviousCurrent in the contact
    ''' view becomes ContactDetail, so the company, group and opportunity blocks are skipped.
    ''' </summary>
    Private Sub LayoutChanged(ByVal layoutFileInfo As Act.UI.LayoutDesigner.LayoutFileInfo)

        If EntityManagerOpened = False Then

            If layoutFileInfo.layoutType = Act.UI.LayoutDesigner.LayoutType.ContactDetail OrElse _
                layoutFileInfo.layoutType = Act.UI.LayoutDesigner.LayoutType.GetPreviousCurrent Then
                If MetadataManager.ActUI.CurrentViewName = "Act.UI.IContactDetailView" Then 'Contacts

                    layoutFileInfo = MetadataManager.ActUI.UILayoutDesignerManager.GetCurrentLayout(Act.UI.LayoutDesigner.LayoutType.ContactDetail)

                    If layoutFileInfo.layoutType = Act.UI.LayoutDesigner.LayoutType.ContactDetail Then

                        ' Old tabs are disposed before CreateContactTabs clears the list and
                        ' builds new ones for the current layout.
                        For Each tab As ACTTabPage In ContactTabs
                            tab.Dispose()
                            tab = Nothing
                        Next

                        ' After the rebuild each new tab loads its grid; tabs already disposed are
                        ' skipped.
                        CreateContactTabs()

                        For Each tab As ACTTabPage In ContactTabs
                            If Not tab.IsDisposed Then tab.UpdateGrid()
                        Next
                    End If
                End If
            End If

            ' Tested against layoutFileInfo as it may have been reassigned by the contact block
            ' above.
            If layoutFileInfo.layoutType = Act.UI.LayoutDesigner.LayoutType.CompanyDetail OrElse _
                layoutFileInfo.layoutType = LayoutType.GetPreviousCurrent Then
                If MetadataManager.ActUI.CurrentViewName = "Act.UI.ICompanyDetailView" Then 'Companies
                    layoutFileInfo = MetadataManager.ActUI.UILayoutDesignerManager.GetCurrentLayout(Act.UI.LayoutDesigner.LayoutType.CompanyDetail)

                    If layoutFileInfo.layoutType = Act.UI.LayoutDesigner.LayoutType.CompanyDetail Then
                        For Each tab As ACTTabPage In CompanyTabs
                            tab.Dispose()
                            tab = Nothing
                        Next

                        CreateCompanyTabs()

                        For Each tab As ACTTabPage In CompanyTabs
                            If Not tab.IsDisposed Then tab.UpdateGrid()
                        Next
                    End If
                End If
            End If

            If layoutFileInfo.layoutType = Act.UI.LayoutDesigner.LayoutType.GroupDetail OrElse _
                layoutFileInfo.layoutType = LayoutType.GetPreviousCurrent Then
                If MetadataManager.ActUI.CurrentViewName = "Act.UI.IGroupDetailView" Then
                    layoutFileInfo = MetadataManager.ActUI.UILayoutDesignerManager.GetCurrentLayout(Act.UI.LayoutDesigner.LayoutType.GroupDetail)

                    If layoutFileInfo.layoutType = Act.UI.LayoutDesigner.LayoutType.GroupDetail Then
                        For Each tab As ACTTabPage In GroupTabs
                            tab.Dispose()
                            tab = Nothing
                        Next

                        CreateGroupTabs()

                        For Each tab As ACTTabPage In GroupTabs
                            If Not tab.IsDisposed Then tab.UpdateGrid()
                        Next
                    End If
                End If
            End If

            If layoutFileInfo.layoutType = Act.UI.LayoutDesigner.LayoutType.OpportunityDetail OrElse _
             layoutFileInfo.layoutType = LayoutType.GetPreviousCurrent Then
                If MetadataManager.ActUI.CurrentViewName = "Act.UI.IOpportunityDetailView" Then
                    layoutFileInfo = MetadataManager.ActUI.UILayoutDesignerManager.GetCurrentLayout(Act.UI.LayoutDesigner.LayoutType.OpportunityDetail)

                    If layoutFileInfo.layoutType = Act.UI.LayoutDesigner.LayoutType.OpportunityDetail Then
                        For Each tab As ACTTabPage In OpportunityTabs
                            tab.Dispose()
                            tab = Nothing
                        Next

                        CreateOpportunityTabs()

                        For Each tab As ACTTabPage In OpportunityTabs
                            If Not tab.IsDisposed Then tab.UpdateGrid()
                        Next
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs before Act! switches layouts: every entity's tabs are disposed and their lists cleared,
    ''' and the Leave handlers are detached from the current view's field editors. RemoveAllTabs
    ''' also clears the loaded flags, so the next build attaches handlers again; detaching here
    ''' keeps a control from ending up with two copies. The search for "PanelDetail" is recursive
    ''' and expects at least one match, using the first.
    ''' </summary>
    Private Sub LayoutChanging(ByVal layoutFileInfo As Act.UI.LayoutDesigner.LayoutFileInfo, ByVal cea As CancelEventArgs)
        RemoveAllTabs()
        Dim Control() As Control = MetadataManager.ActUI.Controls.Find("PanelDetail", True)

        If MetadataManager.ActUI.CurrentViewName.ToString = "Act.UI.IContactDetailView" Then
            SetFieldHandlers(False, Control(0), GetType(Act.UI.PickList.NuPicklistControl))
        End If
        If MetadataManager.ActUI.CurrentViewName.ToString = "Act.UI.ICompanyDetailView" Then
            SetFieldHandlers(False, Control(0), GetType(Act.UI.PickList.CompanyPickListControl))
        End If
        If MetadataManager.ActUI.CurrentViewName.ToString = "Act.UI.IGroupDetailView" Then
            SetFieldHandlers(False, Control(0), GetType(Act.UI.PickList.GroupPickListControl))
        End If
        If MetadataManager.ActUI.CurrentViewName.ToString = "Act.UI.IOpportunityDetailView" Then
            SetFieldHandlers(False, Control(0), GetType(Act.UI.PickList.OpportunityPickListControl))
        End If
    End Sub


    Private Sub ACTUI_CurrentContactChanging(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' The reflection read happens on each contact change; if the field cannot be found or read,
    ''' for example when the current view is not a ContactBaseView, the exception is swallowed and
    ''' the tabs are refreshed anyway.
    ''' </summary>
    Private Sub ACTUI_CurrentContactChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        'While the contact view is updating its ancillary fields, the tabs are not updated
        Try
            Dim bVar = CBool(GetType(ContactBaseView).GetField("InAncillaryFieldsChanged", NonPublic Or Instance).GetValue(MetadataManager.ActUI.CurrentView))
            If bVar Then Exit Sub
        Catch
        End Try

        For Each tab As ACTTabPage In ContactTabs
            tab.UpdateGrid()
        Next

    End Sub

    Private Sub ACTUI_CurrentCompanyChanging(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Refreshes every listed company tab without the IsDisposed check that LayoutChanged makes.
    ''' </summary>
    Private Sub ACTUI_CurrentCompanyChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        For Each tab As ACTTabPage In CompanyTabs
            tab.UpdateGrid()
        Next
    End Sub

    Private Sub ACTUI_CurrentGroupChanging(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Same as the company handler, for group tabs.
    ''' </summary>
    Private Sub ACTUI_CurrentGroupChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        For Each tab As ACTTabPage In GroupTabs
            tab.UpdateGrid()
        Next

    End Sub

    Private Sub ACTUI_CurrentOpportunityChanging(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Same as the company handler, for opportunity tabs.
    ''' </summary>
    Private Sub ACTUI_CurrentOpportunityChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        For Each tab As ACTTabPage In OpportunityTabs
            tab.UpdateGrid()
        Next

    End Sub

    Private Sub ACTApp_HistoryCreated(ByVal History As Act.Framework.Histories.History)
    End Sub
    Private Sub ACTApp_HistoryDeleted(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub
    Private Sub ACTApp_OpportunityCreated(ByVal OpportunityName As String, ByVal OpportunityID As System.Guid)
    End Sub
    Private Sub ACTApp_OpportunityDeleted(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub ACTApp_ActivityCreated(ByVal Activity As Act.Framework.Activities.IActivity)
    End Sub
    Private Sub ACTApp_ActivityCleared(ByVal Activity As Act.Framework.Activities.IActivity)
    End Sub

    ''' <summary>
    ''' The flag is cleared before calling LayoutChanged, since that method does nothing while the
    ''' flag is set.
    ''' </summary>
    Private Sub EntityManagerClosed(ByVal sender As Object, ByVal e As System.EventArgs)
        EntityManagerOpened = False
        LayoutChanged(Nothing)
    End Sub

    ''' <summary>
    ''' Tabs are removed before the flag is set, and while it stays set LayoutChanged will not
    ''' recreate them, so no custom tabs exist while the entity manager is open.
    ''' </summary>
    Private Sub EntityMangerOpening(ByVal sender As Object, ByVal e As System.EventArgs)
        RemoveAllTabs()
        EntityManagerOpened = True
    End Sub

#End Region

#End Region

#Region "Dynamic Menu Calls"


#Region " Menu Calls "

    ''' <summary>
    ''' A visible quick view is left as it is; otherwise a new one is shown, owned by the Act!
    ''' window. Holding only Ctrl while choosing the item (the test is exact, so Ctrl+Shift does not
    ''' count) then docks it: 200 pixels wide, the full working-area height, at the left and top of
    ''' the screen that holds the form.
    ''' </summary>
    Private Sub mnuQuickView(ByVal commandID As String)
        If frmQuickView Is Nothing OrElse frmQuickView.Visible = False Then
            frmQuickView = New QuickView(MetadataManager)
            frmQuickView.Show(MetadataManager.ActUI)

            If Control.ModifierKeys = Keys.Control Then
                frmQuickView.StartPosition = FormStartPosition.Manual
                Dim currentScreen As Screen = Screen.FromControl(frmQuickView)
                Dim area As Rectangle = currentScreen.WorkingArea

                frmQuickView.Width = 200
                frmQuickView.Height = area.Height
                frmQuickView.Left = area.Left
                frmQuickView.Top = area.Top
            End If

        End If
    End Sub

#Region " Subscriptions "

    ''' <summary>
    ''' The entity manager opens for a manager or administrator on a database that is not a
    ''' subscriber, or for anyone holding only Shift. Otherwise a message explains whether the
    ''' remote database or missing permissions is the cause, and the About box is shown for the
    ''' assembly that contains EntityManager.
    ''' </summary>
    Private Sub mnuSubEntitiesManager(ByVal CommandID As String)
        If (Not MetadataManager.ActFwk.ActDatabase.IsSubscriber AndAlso (MetadataManager.IsUserAdministrator OrElse MetadataManager.IsUserManager)) OrElse _
            Control.ModifierKeys = Keys.Shift Then
            Dim sc As New EntityManager(_license, MetadataManager)
            sc.ShowDialog(MetadataManager.ActUI)
        Else
            If MetadataManager.ActFwk.ActDatabase.IsSubscriber Then
                MsgBox("You are currently logged into a remote database.  To make changes to this database, you must be logged into the master database.", MsgBoxStyle.Information)
            Else
                MsgBox("You do not have permissions to make modifications to this database.", MsgBoxStyle.Information)
            End If

            Dim ab As New AboutBox(MetadataManager)
            ab.AppEntryAssembly = System.Reflection.Assembly.GetAssembly(GetType(EntityManager))
            ab.ShowDialog()

        End If
    End Sub


#End Region

#Region " Import "

    ''' <summary>
    ''' The entity is chosen from the lowercased view name by substring, tested in the order
    ''' contact, company, group, opportunity; the first match wins and no match does nothing. For
    ''' example "Act.UI.ICompanyDetailView" contains "company", so the current company is merged
    ''' with the company entity description.
    ''' </summary>
    Private Sub mnuMergeToWord(ByVal commandID As String)
        Dim oWord As New MergeToWord(MetadataManager)

        If LCase(MetadataManager.ActUI.CurrentViewName).Contains("contact") Then
            oWord.BeginMerge(MetadataManager.ActUI.ApplicationState.CurrentContact, MetadataManager.ATM(MetaDataManager.EntityTypes.Contact), Nothing, MergeToWord.MergeTypes.Word)
        ElseIf LCase(MetadataManager.ActUI.CurrentViewName).Contains("company") Then
            oWord.BeginMerge(MetadataManager.ActUI.ApplicationState.CurrentCompany, MetadataManager.ATM(MetaDataManager.EntityTypes.Company), Nothing, MergeToWord.MergeTypes.Word)
        ElseIf LCase(MetadataManager.ActUI.CurrentViewName).Contains("group") Then
            oWord.BeginMerge(MetadataManager.ActUI.ApplicationState.CurrentGroup, MetadataManager.ATM(MetaDataManager.EntityTypes.Group), Nothing, MergeToWord.MergeTypes.Word)
        ElseIf LCase(MetadataManager.ActUI.CurrentViewName).Contains("opportunity") Then
            oWord.BeginMerge(MetadataManager.ActUI.ApplicationState.CurrentOpportunity, MetadataManager.ATM(MetaDataManager.EntityTypes.Opportunity), Nothing, MergeToWord.MergeTypes.Word)
        End If
    End Sub

    ''' <summary>
    ''' Same selection as mnuMergeToWord, with the Email merge type.
    ''' </summary>
    Private Sub mnuMergeToWordEmail(ByVal commandID As String)
        Dim oWord As New MergeToWord(MetadataManager)

        If LCase(MetadataManager.ActUI.CurrentViewName).Contains("contact") Then
            oWord.BeginMerge(MetadataManager.ActUI.ApplicationState.CurrentContact, MetadataManager.ATM(MetaDataManager.EntityTypes.Contact), Nothing, MergeToWord.MergeTypes.Email)
        ElseIf LCase(MetadataManager.ActUI.CurrentViewName).Contains("company") Then
            oWord.BeginMerge(MetadataManager.ActUI.ApplicationState.CurrentCompany, MetadataManager.ATM(MetaDataManager.EntityTypes.Company), Nothing, MergeToWord.MergeTypes.Email)
        ElseIf LCase(MetadataManager.ActUI.CurrentViewName).Contains("group") Then
            oWord.BeginMerge(MetadataManager.ActUI.ApplicationState.CurrentGroup, MetadataManager.ATM(MetaDataManager.EntityTypes.Group), Nothing, MergeToWord.MergeTypes.Email)
        ElseIf LCase(MetadataManager.ActUI.CurrentViewName).Contains("opportunity") Then
            oWord.BeginMerge(MetadataManager.ActUI.ApplicationState.CurrentOpportunity, MetadataManager.ATM(MetaDataManager.EntityTypes.Opportunity), Nothing, MergeToWord.MergeTypes.Email)
        End If
    End Sub

    ''' <summary>
    ''' Merges one template into one document per record of the current lookup: the user picks an
    ''' .adtd template from the workgroup Templates folder, a field that names each file, and an
    ''' output folder. Cancelling any of the three dialogs ends the method with no merge.
    ''' </summary>
    Private Sub mnuMergeToWordOnLookup(ByVal commandID As String)
        Dim oWord As New MergeToWord(MetadataManager)

        Dim ofd As New OpenFileDialog
        ofd.Filter = "(*.adtd)|*.adtd"
        ofd.InitialDirectory = MetadataManager.ActFwk.SupplementalFileManager.Workgroup.Path & "\Templates"
        Dim result As DialogResult = ofd.ShowDialog
        If result = Windows.Forms.DialogResult.OK Then

            Dim fields As List(Of Field) = Nothing
            Dim efield As Field = Nothing
            Dim Entity As ACTEntity = Nothing
            Dim lookup As MutableEntityList = Nothing

            ' The same view-name order as the other merge handlers picks the field list, entity
            ' description and record list; opportunities use CurrentOpportunities. If no branch
            ' matches, all three stay Nothing and the check below skips the merge after the
            ' template was chosen.
            If LCase(MetadataManager.ActUI.CurrentViewName).Contains("contact") Then
                fields = MetadataManager.ATM.ACTEntity("contact").FieldDescriptors
                Entity = MetadataManager.ATM(MetaDataManager.EntityTypes.Contact)
                lookup = MetadataManager.ActUI.ApplicationState.CurrentContactList
            ElseIf LCase(MetadataManager.ActUI.CurrentViewName).Contains("company") Then
                fields = MetadataManager.ATM.ACTEntity("company").FieldDescriptors
                Entity = MetadataManager.ATM(MetaDataManager.EntityTypes.Company)
                lookup = MetadataManager.ActUI.ApplicationState.CurrentCompanyList
            ElseIf LCase(MetadataManager.ActUI.CurrentViewName).Contains("group") Then
                fields = MetadataManager.ATM.ACTEntity("group").FieldDescriptors
                Entity = MetadataManager.ATM(MetaDataManager.EntityTypes.Group)
                lookup = MetadataManager.ActUI.ApplicationState.CurrentGroupList
            ElseIf LCase(MetadataManager.ActUI.CurrentViewName).Contains("opportunity") Then
                fields = MetadataManager.ATM.ACTEntity("opportunity").FieldDescriptors
                Entity = MetadataManager.ATM(MetaDataManager.EntityTypes.Opportunity)
                lookup = MetadataManager.ActUI.ApplicationState.CurrentOpportunities
            End If

            If Not Entity Is Nothing AndAlso Not lookup Is Nothing AndAlso Not fields Is Nothing Then

                Dim frm As New SelectField(fields)
                frm.lblDescription.Text = "Select a field that will be used to name your files.  One file will be created for each record in the current lookup.  The filenames will be of the format: [fieldvalue] [date].doc(x)."
                ' Cancelling the field dialog leaves efield as Nothing, so the folder dialog is
                ' never shown.
                If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                    efield = CType(frm.cboFields.SelectedItem, Field)
                End If

                If Not efield Is Nothing Then


                    Dim ofdfolder As New FolderBrowserDialog
                    ofdfolder.Description = "Select which folder to place the resulting document files in:"

                    If ofdfolder.ShowDialog = Windows.Forms.DialogResult.OK Then
                        For Each cc As MutableEntity In lookup
                            ' The name is the folder, the field value, a space and the short date;
                            ' every "/" in the whole string, including in the field value, then
                            ' becomes "-". A field value "A/B" with short date "1/2/3" in folder
                            ' "C:\Out" becomes "C:\Out\A-B 1-2-3". No extension is added here.
                            Dim filename As String = ofdfolder.SelectedPath & "\" & efield.GetValue(cc) & " " & Now.ToShortDateString
                            filename = filename.Replace("/", "-")
                            oWord.BeginMerge(cc, Entity, ofd.FileName, filename, MergeToWord.MergeTypes.Word)
                        Next
                    End If

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens a new template for the entity chosen from the view name, using the same order as the
    ''' merge handlers; with no match the entity passed is Nothing.
    ''' </summary>
    Private Sub mnuCreateMergeToWord(ByVal commandID As String)
        Dim e As ACTEntity = Nothing

        If LCase(MetadataManager.ActUI.CurrentViewName).Contains("contact") Then
            e = MetadataManager.ATM(MetaDataManager.EntityTypes.Contact)
        ElseIf LCase(MetadataManager.ActUI.CurrentViewName).Contains("company") Then
            e = MetadataManager.ATM(MetaDataManager.EntityTypes.Company)
        ElseIf LCase(MetadataManager.ActUI.CurrentViewName).Contains("group") Then
            e = MetadataManager.ATM(MetaDataManager.EntityTypes.Group)
        ElseIf LCase(MetadataManager.ActUI.CurrentViewName).Contains("opportunity") Then
            e = MetadataManager.ATM(MetaDataManager.EntityTypes.Opportunity)
        End If

        Dim oWord As New MergeToWord(MetadataManager)

        oWord.EditTemplate(True, e)
    End Sub

    ''' <summary>
    ''' Same selection as mnuCreateMergeToWord, but EditTemplate gets False, to work on an existing
    ''' template.
    ''' </summary>
    Private Sub mnuEditMergeToWord(ByVal commandID As String)
        Dim e As ACTEntity = Nothing

        If LCase(MetadataManager.ActUI.CurrentViewName).Contains("contact") Then
            e = MetadataManager.ATM(MetaDataManager.EntityTypes.Contact)
        ElseIf LCase(MetadataManager.ActUI.CurrentViewName).Contains("company") Then
            e = MetadataManager.ATM(MetaDataManager.EntityTypes.Company)
        ElseIf LCase(MetadataManager.ActUI.CurrentViewName).Contains("group") Then
            e = MetadataManager.ATM(MetaDataManager.EntityTypes.Group)
        ElseIf LCase(MetadataManager.ActUI.CurrentViewName).Contains("opportunity") Then
            e = MetadataManager.ATM(MetaDataManager.EntityTypes.Opportunity)
        End If

        Dim oWord As New MergeToWord(MetadataManager)

        oWord.EditTemplate(False, e)
    End Sub

#End Region

    ''' <summary>
    ''' Both import handlers check the Importing feature at click time and otherwise show the
    ''' feature-not-available message.
    ''' </summary>
    Private Sub mnuImport(ByVal commandID As String)
        If MetadataManager.ContainsFeature(Globals.Features.Importing) Then
            Dim i As New ImportData(MetadataManager)
            i.ShowDialog(MetadataManager.ActUI)
        Else
            Globals.FeatureNotAvailable()
        End If
    End Sub

    ''' <summary>
    ''' Uses ImportDataFromACT in place of the general import dialog.
    ''' </summary>
    Private Sub mnuMigrate(ByVal commandID As String)
        If MetadataManager.ContainsFeature(Globals.Features.Importing) Then
            Dim i As New ImportDataFromACT(MetadataManager)

            i.ShowDialog(MetadataManager.ActUI)
        Else
            Globals.FeatureNotAvailable()
        End If

    End Sub

    ''' <summary>
    ''' Modal; Startup adds this item only for managers or administrators on a local database.
    ''' </summary>
    Private Sub mnuDefineCustomTables(ByVal commandID As String)

        Dim c As New DefineFields(MetadataManager)
        c.ShowDialog()

    End Sub

    Private Sub mnuDefineScreens(ByVal commandID As String)
        Dim m As New DefineScreens(MetadataManager)
        m.ShowDialog()
    End Sub

    ''' <summary>
    ''' Loads the library from the program files folder at click time. GetType with True throws if
    ''' the Main type is missing, the type needs a parameterless constructor for CreateInstance, and
    ''' a public LoadAppStore taking a MetaDataManager must exist, since the method is looked up by
    ''' that exact parameter list.
    ''' </summary>
    Private Sub mnuSolutionCenter_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        'Load the solution place UI and call its LoadAppStore method
        Dim ass As Reflection.Assembly = Reflection.Assembly.LoadFrom(Globals.ProgramFilesFolder & "\Norreren.SolutionPlace.UI.dll")
        Dim main As Type = ass.GetType("Norreren.SolutionPlace.UI.Main", True)


        Dim load As System.Reflection.MethodInfo = main.GetMethod("LoadAppStore", New Type() {GetType(MetaDataManager)})

        Dim mainobj As Object = Activator.CreateInstance(main)
        load.Invoke(mainobj, New Object() {MetadataManager})


    End Sub

#End Region

#End Region

#Region " Remove tabs from pages "

    ''' <summary>
    ''' Disposes every tab of all four entities, clears each list and each loaded flag. Afterwards
    ''' the Current*Changed handlers have nothing to refresh, and the next Create*Tabs call attaches
    ''' field handlers again.
    ''' </summary>
    Sub RemoveAllTabs()
        'Add all load tabs to the tab collection
        For Each t As ACTTabPage In ContactTabs
            t.Dispose()
            t = Nothing
        Next

        ContactTabsLoaded = False
        ContactTabs.Clear()

        For Each t As ACTTabPage In CompanyTabs
            t.Dispose()
            t = Nothing
        Next
        CompanyTabsLoaded = False
        CompanyTabs.Clear()


        For Each t As ACTTabPage In GroupTabs
            t.Dispose()
            t = Nothing
        Next

        GroupTabsLoaded = False
        GroupTabs.Clear()


        For Each t As ACTTabPage In OpportunityTabs
            t.Dispose()
            t = Nothing
        Next

        OpportunityTabsLoaded = False
        OpportunityTabs.Clear()

    End Sub

    ''' <summary>
    ''' Builds a tab for each relationship whose parent table name is exactly "Contact", that has no
    ''' child-table field, is marked to show a layout tab and whose child table is not disabled. For
    ''' example, of Contact→Projects, Contact→Notes with a child field set, and Company→Sites, only
    ''' Projects gets a tab. The ACT script's TabLoading event sees each tab before its Load result
    ''' decides whether it is added to the layout and the list.
    ''' </summary>
    Private Sub CreateContactTabs()
        ContactTabs.Clear()
        'Add all load tabs to the tab collection
        For Each r As Relationship In MetadataManager.Relationships
            If r.ParentTableName = "Contact" Then
                If r.ChildTableField Is Nothing AndAlso _
                    r.ShowLayoutTab Then
                    If r.ChildTable.IsDisabled = False Then

                        Dim t As New ACTTabPage(MetadataManager)
                        t.Relationship = r
                        t.ParentEntity = ACTTabPage.EntityTypes.Contact

                        'Fire Script Event for Tab Created
                        Dim tabScript As Script = MetadataManager.ScriptManager.Script(ScriptManager.Events.ACT.ToString)
                        ' The script is looked up by the name of the ACT event and runs only if
                        ' its TriggerEvent is set; the tab is its single argument, and an
                        ' exception is logged so one failing script does not stop the remaining
                        ' tabs.
                        If Not tabScript Is Nothing AndAlso tabScript.TriggerEvent Then
                            Dim ss As TeldaFen.IACTScript = MetadataManager.ScriptManager.GetIACTScript(tabScript)
                            If Not ss Is Nothing Then
                                Try
                                    ss.ACT_OtherEventOccured(TeldaFen.IACTScript.EventTypes.TabLoading, New ScriptRunEventArgs(New Object() {t}))
                                Catch ex As Exception
                                    Log.WriteToLog("There was an error running a script.", ex, Log.DiagnosticLevel.ErrorLog)
                                End Try
                            End If
                        End If

                        ' A tab whose Load returns False is neither added to the layout nor kept
                        ' in the list.
                        If t.Load = True Then
                            MetadataManager.ActUI.UILayoutDesignerManager.AddTabToCurrentLayout(t)
                            ContactTabs.Add(t)
                        End If
                    End If
                End If
            End If
        Next

        ' Field handlers are attached only on the first build since the flag was cleared, on the
        ' first control named "ContactDetailView" found anywhere under the Act! window; Find must
        ' return at least one match.
        If ContactTabsLoaded = False Then
            Dim ContactControl() As Control = MetadataManager.ActUI.Controls.Find("ContactDetailView", True)
            SetFieldHandlers(True, ContactControl(0), GetType(Act.UI.PickList.NuPicklistControl))
        End If

        ContactTabsLoaded = True
    End Sub

    ''' <summary>
    ''' Same steps as CreateContactTabs for relationships whose parent is "Company", hooking the
    ''' company pick-list controls.
    ''' </summary>
    Private Sub CreateCompanyTabs()
        CompanyTabs.Clear()
        'Add all load tabs to the tab collection
        For Each r As Relationship In MetadataManager.Relationships
            If r.ParentTableName = "Company" Then
                If r.ChildTableField Is Nothing AndAlso _
                    r.ShowLayoutTab Then
                    If r.ChildTable.IsDisabled = False Then

                        Dim t As New ACTTabPage(MetadataManager)
                        t.Relationship = r
                        t.ParentEntity = ACTTabPage.EntityTypes.Company

                        'Fire Script Event for Tab Created
                        Dim tabScript As Script = MetadataManager.ScriptManager.Script(ScriptManager.Events.ACT.ToString)
                        If Not tabScript Is Nothing AndAlso tabScript.TriggerEvent Then
                            Dim ss As TeldaFen.IACTScript = MetadataManager.ScriptManager.GetIACTScript(tabScript)
                            If Not ss Is Nothing Then
                                Try
                                    ss.ACT_OtherEventOccured(TeldaFen.IACTScript.EventTypes.TabLoading, New ScriptRunEventArgs(New Object() {t}))
                                Catch ex As Exception
                                    Log.WriteToLog("There was an error running a script.", ex, Log.DiagnosticLevel.ErrorLog)
                                End Try
                            End If
                        End If

                        If t.Load = True Then
                            MetadataManager.ActUI.UILayoutDesignerManager.AddTabToCurrentLayout(t)
                            CompanyTabs.Add(t)
                        End If
                    End If
                End If
            End If
        Next

        If CompanyTabsLoaded = False Then
            Dim CompanyControl() As Control = MetadataManager.ActUI.Controls.Find("CompanyDetailView", True)
            SetFieldHandlers(True, CompanyControl(0), GetType(Act.UI.PickList.CompanyPickListControl))
        End If

        CompanyTabsLoaded = True

    End Sub

    ''' <summary>
    ''' Same steps as CreateContactTabs for relationships whose parent is "Group", hooking the group
    ''' pick-list controls.
    ''' </summary>
    Private Sub CreateGroupTabs()
        GroupTabs.Clear()
        'Add all load tabs to the tab collection
        For Each r As Relationship In MetadataManager.Relationships
            If r.ParentTableName = "Group" Then
                If r.ChildTableField Is Nothing AndAlso _
                    r.ShowLayoutTab Then
                    If r.ChildTable.IsDisabled = False Then

                        Dim t As New ACTTabPage(MetadataManager)
                        t.Relationship = r
                        t.ParentEntity = ACTTabPage.EntityTypes.Group

                        'Add support for scripts
                        Dim tabScript As Script = MetadataManager.ScriptManager.Script(ScriptManager.Events.ACT.ToString)
                        If Not tabScript Is Nothing AndAlso tabScript.TriggerEvent Then
                            Dim ss As TeldaFen.IACTScript = MetadataManager.ScriptManager.GetIACTScript(tabScript)
                            If Not ss Is Nothing Then
                                Try
                                    ss.ACT_OtherEventOccured(TeldaFen.IACTScript.EventTypes.TabLoading, New ScriptRunEventArgs(New Object() {t}))
                                Catch ex As Exception
                                    Log.WriteToLog("There was an error running a script.", ex, Log.DiagnosticLevel.ErrorLog)
                                End Try
                            End If
                        End If


                        If t.Load = True Then
                            MetadataManager.ActUI.UILayoutDesignerManager.AddTabToCurrentLayout(t)
                            GroupTabs.Add(t)
                        End If
                    End If
                End If
            End If
        Next
        If GroupTabsLoaded = False Then
            Dim GroupControl() As Control = MetadataManager.ActUI.Controls.Find("GroupDetailView", True)
            SetFieldHandlers(True, GroupControl(0), GetType(Act.UI.PickList.GroupPickListControl))
        End If

        GroupTabsLoaded = True
    End Sub

    ''' <summary>
    ''' Same steps as CreateContactTabs for relationships whose parent is "Opportunity", hooking the
    ''' opportunity pick-list controls.
    ''' </summary>
    Private Sub CreateOpportunityTabs()
        OpportunityTabs.Clear()
        'Add all load tabs to the tab collection
        For Each r As Relationship In MetadataManager.Relationships
            If r.ParentTableName = "Opportunity" Then
                If r.ChildTableField Is Nothing AndAlso _
                    r.ShowLayoutTab Then
                    If r.ChildTable.IsDisabled = False Then

                        Dim t As New ACTTabPage(MetadataManager)
                        t.Relationship = r
                        t.ParentEntity = ACTTabPage.EntityTypes.Opportunity

                        'Add support for scripts
                        Dim tabScript As Script = MetadataManager.ScriptManager.Script(ScriptManager.Events.ACT.ToString)
                        If Not tabScript Is Nothing AndAlso tabScript.TriggerEvent Then
                            Dim ss As TeldaFen.IACTScript = MetadataManager.ScriptManager.GetIACTScript(tabScript)
                            If Not ss Is Nothing Then
                                Try
                                    ss.ACT_OtherEventOccured(TeldaFen.IACTScript.EventTypes.TabLoading, New ScriptRunEventArgs(New Object() {t}))
                                Catch ex As Exception
                                    Log.WriteToLog("There was an error running a script.", ex, Log.DiagnosticLevel.ErrorLog)
                                End Try
                            End If
                        End If


                        If t.Load = True Then
                            MetadataManager.ActUI.UILayoutDesignerManager.AddTabToCurrentLayout(t)
                            OpportunityTabs.Add(t)
                        End If
                    End If
                End If
            End If
        Next
        If OpportunityTabsLoaded = False Then
            Dim OpportunityControl() As Control = MetadataManager.ActUI.Controls.Find("OpportunityDetailView", True)
            SetFieldHandlers(True, OpportunityControl(0), GetType(Act.UI.PickList.OpportunityPickListControl))
        End If

        OpportunityTabsLoaded = True

    End Sub

    ''' <summary>
    ''' Walks the control tree recursively, adding or removing the ACTUI_ExitField Leave handler on
    ''' the inner editing control of each field. A child matches when its type is ControlType or a
    ''' type ControlType derives from, since IsAssignableFrom is called on the child's type;
    ''' matching children and check boxes are not searched further, and all other children are
    ''' recursed into.
    ''' </summary>
    Private Sub SetFieldHandlers(ByVal AddEventHandler As Boolean, ByVal Control As Control, ByVal ControlType As Type)
        For Each tb As Windows.Forms.Control In Control.Controls
            Dim fd As Windows.Forms.Control = Nothing

            If tb.GetType.IsAssignableFrom(ControlType) Then

                'Date fields are handled through their date picker, all other fields through their combo box
                Try

                    Dim d As Act.UI.PickList.BasePickListControl = CType(tb, Act.UI.PickList.BasePickListControl)
                    ' The negated test picks the date picker when the field type is Date, DateTime
                    ' or Time. A Text field, or an editor with no descriptor (AndAlso stops at the
                    ' first test), takes the combo-box branch. A failed cast is logged and leaves
                    ' fd Nothing, so that control gets no handler.
                    If Not CType(d, Act.UI.PickList.MutableEntityFieldEditor).MutableEntityFieldDescriptor Is Nothing AndAlso _
                        Not (CType(d, Act.UI.PickList.MutableEntityFieldEditor).MutableEntityFieldDescriptor.ACTFieldType <> Act.Framework.Database.FieldDataType.Date AndAlso _
                        CType(d, Act.UI.PickList.MutableEntityFieldEditor).MutableEntityFieldDescriptor.ACTFieldType <> Act.Framework.Database.FieldDataType.DateTime AndAlso _
                        CType(d, Act.UI.PickList.MutableEntityFieldEditor).MutableEntityFieldDescriptor.ACTFieldType <> Act.Framework.Database.FieldDataType.Time) Then
                        fd = GetRootControl(d, "DatePicker")
                    Else
                        fd = GetRootControl(d, GetType(Act.Shared.Windows.Forms.GenericComboBox))

                    End If
                Catch ex As Exception
                    Log.WriteToLog("There was an error setting a field handler.", ex, Log.DiagnosticLevel.ErrorLog)
                End Try

                'GenericComboBox/DatePicker/SpellCheckTextBox
            ElseIf tb.GetType.IsSubclassOf(GetType(Act.Shared.Windows.Forms.ActCheckBox)) Then
                Try
                    fd = GetRootControl(tb, GetType(Act.Shared.Windows.Forms.ActCheckBox))
                Catch ex As Exception
                    Log.WriteToLog("There was an error setting a field handler.", ex, Log.DiagnosticLevel.ErrorLog)
                End Try

            Else
                'Look for field controls in the child controls

                SetFieldHandlers(AddEventHandler, tb, ControlType)

            End If

            ' Only a found inner control is hooked; removing a handler that was never added does
            ' nothing.
            If Not fd Is Nothing Then
                If AddEventHandler Then
                    AddHandler fd.Leave, AddressOf ACTUI_ExitField
                Else
                    RemoveHandler fd.Leave, AddressOf ACTUI_ExitField
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Runs the exit-field script of the Act! field whose editor the user has left. The script
    ''' gets the editor, the field control that holds it and the field's descriptor.
    ''' </summary>
    Private Sub ACTUI_ExitField(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The Leave event comes from the inner combo box, date picker or check box, so the parents
        ' are walked up to the nearest field editor; a sender that is not a Control gives Nothing
        ' and the method returns.
        Dim SubControl As Control = TryCast(sender, Control)
        Dim ACTControl As Control = SubControl
        Do While ACTControl IsNot Nothing AndAlso Not TypeOf ACTControl Is Act.UI.PickList.MutableEntityFieldEditor
            ACTControl = ACTControl.Parent
        Loop
        If ACTControl Is Nothing Then Exit Sub
        Dim Descriptor As Act.Framework.MutableEntities.MutableEntityFieldDescriptor = CType(ACTControl, Act.UI.PickList.MutableEntityFieldEditor).MutableEntityFieldDescriptor
        If Descriptor Is Nothing OrElse MetadataManager.ScriptManager Is Nothing Then Exit Sub
        ' Searches every entity's field descriptors for one that has a script and whose column and
        ' table names match the editor's descriptor; the first match runs its exit-field script
        ' with the inner control, the editor and the descriptor, then the method returns, so at
        ' most one script runs per Leave.
        For Each Entity As ACTEntity In MetadataManager.ATM.ACTEntities
            For Each Field As Field In Entity.FieldDescriptors
                If Field.Script IsNot Nothing AndAlso Field.Field IsNot Nothing AndAlso Field.Field.ColumnName = Descriptor.ColumnName AndAlso Field.Field.TableName = Descriptor.TableName Then
                    Try
                        Dim Script As IExitFieldScript = MetadataManager.ScriptManager.GetIExitFieldScript(Field.Script)
                        If Script IsNot Nothing Then Script.Run(New ExitFieldScriptRunEventArgs(New Object() {SubControl, ACTControl, Descriptor}))
                    Catch ex As Exception
                        Log.WriteToLog("There was an error running a field exit script.", ex, Log.DiagnosticLevel.ErrorLog)
                    End Try
                    Exit Sub
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Depth-first search in control order that returns the first descendant, never ParentField
    ''' itself, whose type name contains FindName, such as a type named "MyDatePicker" for
    ''' "DatePicker"; returns Nothing when no descendant matches.
    ''' </summary>
    Private Function GetRootControl(ByVal ParentField As Control, ByVal FindName As String) As Control
        'Finds the first child control whose type name contains FindName
        For Each c As Control In ParentField.Controls
            If c.GetType.Name.Contains(FindName) Then
                Return c
            End If
            Dim d As Object = GetRootControl(c, FindName)
            If Not d Is Nothing Then Return CType(d, Control)
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Depth-first search that tests ParentField itself first. A control matches when its type is
    ''' FindType, a type FindType derives from, or a type derived from FindType; children are tested
    ''' in order and each is searched before the next sibling, and Nothing is returned when nothing
    ''' matches.
    ''' </summary>
    Private Function GetRootControl(ByVal ParentField As Control, ByVal FindType As Type) As Control
        'Finds the first control of type FindType, starting with ParentField itself

        If ParentField.GetType.IsAssignableFrom(FindType) OrElse ParentField.GetType.IsSubclassOf(FindType) Then
            Return ParentField
        Else

            For Each c As Control In ParentField.Controls
                If c.GetType.IsAssignableFrom(FindType) OrElse c.GetType.IsSubclassOf(FindType) Then
                    Return c
                End If
                Dim d As Control = GetRootControl(c, FindType)
                If Not d Is Nothing Then Return d
            Next
        End If

        Return Nothing
    End Function

#End Region
End Class
