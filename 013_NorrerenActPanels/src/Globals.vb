' Holds process-wide shared state for a dashboard that runs either inside the Act! UI or on its
' own: the framework connection, the UI host, a cached user list, a metadata designer, a query
' engine and the dashboard form. Each is created lazily by its property on first read and kept in
' a private shared field until Reset, DisposeQueryEngine or disposal of the form clears it. ACTApp
' is the hub that most other members read through. It takes the framework from the host UI set by
' SetACTUI, or logs in through LogIntoACT, whose background login is awaited by pumping messages
' until a shared flag clears. Helpers also classify timeout errors, write to a Windows event log
' source and find or build an all-contacts group.
Imports Act.Framework
Imports System.Data.OleDb
Imports Microsoft.VisualBasic.Interaction
Imports Act.Framework.Contacts
Imports Act.Framework.Lookups
Imports System.Windows.Forms
Imports Act.Framework.Notes
Imports Act.Framework.Activities
Imports Act.Framework.Opportunities
Imports Act.Framework.ComponentModel
Imports Act.Framework.Histories

''' <summary>
''' All members are Shared, and the Args dictionary read by ACTApp comes from the Norreren.Globals
''' base.
''' </summary>
Public Class Globals
    Inherits Norreren.Globals

#Region "Variables"
    Private Shared _DashboardForm As DashboardForm
    Private Shared _ACTApp As Act.Framework.ActFramework
    Private Shared _ACTUI As Act.UI.ActApplication
    Private Shared _ACTUsers() As Act.Framework.Users.User

    Private Shared _Designer As Global.TeldaFen.MetaDataManager
    Private Shared _QueryEngine As Global.Norreren.QueryFramework.QueryEngine
    ''' <summary>
    ''' True while a login is in progress. The async callback clears it, LogIntoACT loops on it, and
    ''' it stops a second login from starting while one is running.
    ''' </summary>
    Private Shared LoggingIn As Boolean
    ''' <summary>
    ''' Shown first on its own, and shown again with the caller's extra detail only if the user
    ''' answers Yes.
    ''' </summary>
    Public Const TIMEOUTERRORMESSAGE As String = "We are sorry for the interruption, but Act! has taken too long to run the requested query and has 'timed out'.  This means that it stopped running the query before it finished because it took too long.  Please view the Support section of the Help document for more information about what you can do about this.  You can view the Help document by clicking on the Help tab at the top of the dashboard.  Click Yes to see the exact error message, or No to continue."
#End Region

#Region "Timeout Error Functions"
    ''' <summary>
    ''' The exception itself is never displayed; only ExtraInfo is appended in the second box.
    ''' </summary>
    Public Shared Sub ShowTimeoutError(ByVal e As Exception, ByVal ExtraInfo As String)

        If MsgBox(TIMEOUTERRORMESSAGE, MsgBoxStyle.Critical Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            MsgBox(TIMEOUTERRORMESSAGE & vbCrLf & "Timeout Error: " & ExtraInfo)
        End If
    End Sub

    ''' <summary>
    ''' Walks the InnerException chain recursively, matching "timeout" case-insensitively in each
    ''' message. For example, a wrapper whose inner exception says "Query Timeout expired" returns
    ''' True, while a message saying only "timed out" does not match. The walk returns False at the
    ''' first exception that has no inner one.
    ''' </summary>
    Public Shared Function IsErrorATimeoutMessage(ByVal e As Exception) As Boolean

        If LCase(e.Message).Contains("timeout") Then
            Return True
        Else
            If Not e.InnerException Is Nothing Then
                Return IsErrorATimeoutMessage(e.InnerException)
            Else
                Return False
            End If
        End If
    End Function

#End Region

    Private Shared _DesignerWarningDisplayed As Boolean = False
    ''' <summary>
    ''' The form is rebuilt whenever the cached one is missing or disposed, so closing the dashboard
    ''' yields a fresh form on the next read.
    ''' </summary>
    Public Shared ReadOnly Property DashboardForm() As DashboardForm
        Get
            If (_DashboardForm Is Nothing) OrElse (_DashboardForm.IsDisposed) Then
                ' Built from the first two characters of the schema version, e.g. "19..." gives 19 - 2
                ' + 2000 = 2017. It is computed, and ACTApp touched, only when a new form is
                ' built. A non-numeric prefix throws.
                Dim yearVersion As Integer = (Integer.Parse(ACTApp.ActDatabase.SchemaVersion.Substring(0, 2)) - 2 + 2000)
                _DashboardForm = New DashboardForm(yearVersion)
            End If
            Return _DashboardForm
        End Get
    End Property

    ''' <summary>
    ''' Drops only the designer and the query engine so both are rebuilt on their next read; the
    ''' framework, UI, users and form stay cached.
    ''' </summary>
    Public Shared Sub Reset()
        _Designer = Nothing
        _QueryEngine = Nothing
    End Sub

    ''' <summary>
    ''' Returns True unconditionally, so ACTApp never takes its Nothing branch.
    ''' </summary>
    Public Shared ReadOnly Property IsVersionAllowed() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Prefers a designer already hosted in the Act! UI, found as a control named "TeldaFen"
    ''' anywhere in the UI tree whose Tag holds a MetaDataManager. That instance is reused only if
    ''' its assembly version is 5.5 or later, so 5.4 is rejected while 5.9 and 6.0 are accepted.
    ''' Otherwise a new designer is built and initialized.
    ''' </summary>
    Public Shared ReadOnly Property Designer() As Global.TeldaFen.MetaDataManager
        Get
            If _Designer Is Nothing Then

                If ACTUI IsNot Nothing Then
                    Dim ctls = CType(ACTUI, Control).Controls.Find("TeldaFen", True)
                    If ctls.Length > 0 Then
                        Try
                            ' If the Tag holds some other type, CType throws, and the empty Catch
                            ' turns that into falling back to a new designer.
                            Dim candidate As Global.TeldaFen.MetaDataManager = CType(ctls(0).Tag, Global.TeldaFen.MetaDataManager)
                            Dim ver = candidate.GetType().Assembly.GetName().Version
                            If ((ver.Major = 5 AndAlso ver.Minor >= 5) OrElse (ver.Major >= 6)) Then
                                _Designer = candidate
                            End If
                        Catch ex As Exception

                        End Try
                    End If
                End If
                ' These setup steps run only on a newly built instance; a reused hosted designer
                ' skips them all.
                If _Designer Is Nothing Then
                    _Designer = New Global.TeldaFen.MetaDataManager(ACTApp, ACTUI)
                    _Designer.ContactLayoutLoaded = True
                    Global.TeldaFen.Globals.Initialize(Nothing, _Designer)
                    _Designer.SkipVersionVerification = True
                    _Designer.LoadMetaData()
                    _Designer.SetPermissionsFlags()
                    Try
                        ' Personal settings are kept per database under the roaming AppData folder
                        ' as Designer-<database>-Personal.xml. A missing or unreadable file is
                        ' ignored so the designer still loads.
                        Global.TeldaFen.Globals.PersonalFile = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Norreren\Norreren Dashboard\") & "Designer-" & ACTApp.CurrentDatabase & "-Personal.xml"
                        _Designer.LoadPersonalSettingsFromFile()
                    Catch
                    End Try
                    ' Scripts are compiled once per new designer, after metadata and personal
                    ' settings are loaded.
                    _Designer.ScriptManager.CompileScripts()
                End If
            End If

            Return _Designer
        End Get
    End Property

    ''' <summary>
    ''' Clearing the cache makes the next QueryEngine read construct a new engine.
    ''' </summary>
    Public Shared Sub DisposeQueryEngine()
        _QueryEngine = Nothing
    End Sub

    ''' <summary>
    ''' Built once over ACTApp, with a wait cursor shown during construction. Each cursor change is
    ''' wrapped in its own Try so a failure to set it cannot abort creation.
    ''' </summary>
    Public Shared ReadOnly Property QueryEngine() As Global.Norreren.QueryFramework.QueryEngine
        Get
            If _QueryEngine Is Nothing Then
                Try
                    Try
                        Windows.Forms.Cursor.Current = Cursors.WaitCursor
                    Catch
                    End Try
                    _QueryEngine = New Global.Norreren.QueryFramework.QueryEngine(ACTApp)
                    Try
                        Windows.Forms.Cursor.Current = Cursors.Default
                    Catch
                    End Try
                Catch ex As Exception
                    ' Will error if Act! Query Engine is unregistered
                    If ACTUI IsNot Nothing Then
                        ' The message box appears only when hosted in the Act! UI; a standalone
                        ' run only writes the log entry.
                        MsgBox("There was a problem connecting to the OLEDB engine.  Please rebuild the Act! OLEDB engine and try again")
                    End If
                    Logging.WriteToLog("There was a problem connecting to the OLEDB engine.  Please rebuild the Act! OLEDB engine and try again", Logging.DiagnosticLevel.WarningLog, ex)
                    ' On failure the cache stays empty, so the next read tries to build the engine
                    ' again.
                    Return Nothing
                End Try
            End If
            Return _QueryEngine
        End Get
    End Property

    ''' <summary>
    ''' Re-acquires the framework whenever the cached one is missing or logged off. Sources are
    ''' tried in this order: the host UI; then DatabasePath and Username from Args, with Password
    ''' optional and defaulting to empty; then an interactive .pad file picker with username and
    ''' password prompts, which is skipped under a debugger. The result can be Nothing when no
    ''' source yields a framework.
    ''' </summary>
    Public Shared ReadOnly Property ACTApp() As Act.Framework.ActFramework
        Get
            If Not IsVersionAllowed Then
                Return Nothing
            Else
                If _ACTApp Is Nothing OrElse Not _ACTApp.IsLoggedOn Then
                    Logging.WriteToLog("ACTApp Is Not Logged On", Logging.DiagnosticLevel.InfoLog, Nothing)
                    If ACTUI IsNot Nothing Then

                        With CType(ACTUI, Object)
                            _ACTApp = CType(.GetType.GetProperty("ActFramework").PropertyType.Assembly.CreateInstance("Act.Framework.ActFramework"), Act.Framework.ActFramework)
                            ' The framework returned is read by reflection from the host's
                            ' ActFramework property, so the UI's own session is shared.
                            _ACTApp = CType(.GetType.GetProperty("ActFramework").GetValue(ACTUI, New Object() {}), Act.Framework.ActFramework)
                            Return _ACTApp
                        End With
                    ElseIf Global.Norreren.Globals.Args IsNot Nothing AndAlso Global.Norreren.Globals.Args.ContainsKey("DatabasePath") AndAlso Global.Norreren.Globals.Args.ContainsKey("Username") Then
                        Logging.WriteToLog("ACTApp Is Logging On", Logging.DiagnosticLevel.InfoLog, Nothing)

                        LogIntoACT(CStr(Global.Norreren.Globals.Args.Item("DatabasePath")), CStr(Global.Norreren.Globals.Args.Item("Username")), CStr(IIf(Global.Norreren.Globals.Args.ContainsKey("Password"), Global.Norreren.Globals.Args.Item("Password"), "")))
                    Else
                        If Not System.Diagnostics.Debugger.IsAttached Then
                            Dim ofd = New OpenFileDialog()
                            ofd.Filter = "(Act! Databases)|*.pad"
                            Dim result = ofd.ShowDialog()
                            ' Cancel skips the login entirely, leaving the framework as it was.
                            If result <> Windows.Forms.DialogResult.Cancel Then
                                Dim user = InputBox("Enter Username")
                                Dim pass = InputBox("Enter Password (Warning-Password is not hidden)")
                                LogIntoACT(ofd.FileName, user, pass)
                            End If
                        End If

                    End If
                End If
                Return _ACTApp
            End If
        End Get
    End Property

    ''' <summary>
    ''' Nothing until SetACTUI runs; throughout this class, that distinguishes hosted mode from
    ''' standalone mode.
    ''' </summary>
    Public Shared ReadOnly Property ACTUI() As Act.UI.ActApplication
        Get
            Return _ACTUI
        End Get
    End Property
    ''' <summary>
    ''' Lets callers inject a framework; ACTApp still replaces it on its next read if it is not
    ''' logged on.
    ''' </summary>
    Friend Shared Sub SetACTApp(ByVal ACTApp As Act.Framework.ActFramework)
        _ACTApp = ACTApp
    End Sub

    Friend Shared Sub SetACTUI(ByVal ACTUI As Act.UI.ActApplication)
        _ACTUI = ACTUI
    End Sub

    ''' <summary>
    ''' Loaded once and cached. If ACTApp is Nothing the field stays Nothing, and the next read
    ''' tries again.
    ''' </summary>
    Public Shared ReadOnly Property ACTUsers() As Act.Framework.Users.User()
        Get
            If _ACTUsers Is Nothing Then
                PopulateUsers()
            End If
            Return _ACTUsers
        End Get
    End Property

    Friend Shared Sub PopulateUsers()
        If ACTApp IsNot Nothing Then
            ' Only users returned for the Reports_Run feature are cached, so GetUser and
            ' GetUserByName can find only those users.
            _ACTUsers = ACTApp.Users.GetUsers(Act.Framework.Features.FeatureManager.Reports_Run)
        End If
    End Sub

    ''' <summary>
    ''' Linear scan comparing the string form of each user's ID with ID; returns the first match or
    ''' Nothing.
    ''' </summary>
    Friend Shared Function GetUser(ByVal ID As String) As Act.Framework.Users.User
        For Each user In ACTUsers
            If user.ID.ToString = ID Then
                Return user
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Exact, case-sensitive DisplayName match; when names are duplicated, the first in the cached
    ''' order wins.
    ''' </summary>
    Friend Shared Function GetUserByName(ByVal Name As String) As Act.Framework.Users.User
        For Each user In ACTUsers
            If user.DisplayName = Name Then
                Return user
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads InstallPath from the ACT INSTALL key under HKLM SOFTWARE. For an empty or missing
    ''' value, it falls back to the default folder only when that folder exists. A missing key or
    ''' any other error yields an empty string.
    ''' </summary>
    Public Shared ReadOnly Property ACTInstallPath() As String
        Get
            Try
                Dim rk As Microsoft.Win32.RegistryKey
                Dim Path As String
                rk = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\\ACT\\INSTALL\\", False)
                Path = CStr(rk.GetValue("InstallPath"))
                rk.Close()
                If Path = "" Then
                    If System.IO.Directory.Exists("C:\Program Files\ACT\ACT For Windows") Then
                        Path = "C:\Program Files\ACT\ACT For Windows"
                    End If
                End If
                Return Path
            Catch
                Return ""
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Compares exact runtime types rather than subclasses, so a derived descriptor type matches
    ''' none of the branches. Both contact descriptor kinds map to Contact.
    ''' </summary>
    Friend Shared Function GetFieldDescriptorComponentType(ByVal FD As Act.Framework.ComponentModel.DBFieldDescriptor) As ComponentTypes
        If FD.GetType Is GetType(Act.Framework.Contacts.ContactFieldDescriptor) OrElse FD.GetType Is GetType(Act.Framework.Contacts.ContactAccessorFieldDescriptor) Then
            Return ComponentTypes.Contact
        ElseIf FD.GetType Is GetType(Act.Framework.Activities.ActivityFieldDescriptor) Then
            Return ComponentTypes.Activity
        ElseIf FD.GetType Is GetType(Act.Framework.Opportunities.OpportunityFieldDescriptor) Then
            Return ComponentTypes.Opportunity
        ElseIf FD.GetType Is GetType(Act.Framework.Histories.HistoryFieldDescriptor) Then
            Return ComponentTypes.History
        ElseIf FD.GetType Is GetType(Act.Framework.Notes.NoteFieldDescriptor) Then
            Return ComponentTypes.Note
        ElseIf FD.GetType Is GetType(Act.Framework.Opportunities.ProductFieldDescriptor) Then
            Return ComponentTypes.Product
        End If
    End Function

#Region "Login"
    ''' <summary>
    ''' Signature of ACTLogin, used only to run it on a thread-pool thread through BeginInvoke.
    ''' </summary>
    Private Delegate Sub dACTLogin(ByVal DatabaseFile As String, ByVal Username As String, ByVal Password As String)

    ''' <summary>
    ''' Creates a fresh framework, starts ACTLogin in the background, and pumps the UI message loop
    ''' every 100 ms until the callback clears LoggingIn, which keeps the progress window
    ''' responsive. A second caller arriving mid-login only waits for the first to finish and then
    ''' reports on the shared framework. Returns True only if the framework ends logged on.
    ''' Otherwise it clears the framework and writes a failure entry to the event log.
    ''' </summary>
    Public Shared Function LogIntoACT(ByVal DatabaseFile As String, ByVal Username As String, ByVal Password As String) As Boolean
        Try
            If Not LoggingIn Then
                Logging.WriteToLog("Beginning Login", Logging.DiagnosticLevel.InfoLog, Nothing)
                AlertsWriteToLog("Logging into Act!", EventLogEntryType.Information)
                LoggingIn = True
                Dim d As LogIntoACTProgress = New LogIntoACTProgress()
                Try
                    d.TopMost = True
                    d.Show()
                Catch
                End Try
                ' Assigned before the file check, so a missing database file ends with this
                ' instance, never logged on, being discarded as a failed login below.
                _ACTApp = New Act.Framework.ActFramework()
                If System.IO.File.Exists(DatabaseFile) Then
                    LoggingIn = True

                    Dim dL As New dACTLogin(AddressOf ACTLogin)
                    Dim c As AsyncCallback = AddressOf dACTLoginCallback
                    ' The callback only clears the flag. ACTLogin swallows its own errors, so
                    ' success is judged afterwards from IsLoggedOn.
                    dL.BeginInvoke(DatabaseFile, Username, Password, c, Nothing)
                    Do
                        Application.DoEvents()
                        System.Threading.Thread.Sleep(100)
                    Loop While LoggingIn
                Else
                    Logging.WriteToLog("Could not find database file folder:  " & DatabaseFile, Logging.DiagnosticLevel.WarningLog, Nothing)
                End If
                Try
                    d.Close()
                Catch
                End Try
                ' Cleared on this path too, including the missing-file case where no callback ever
                ' runs.
                LoggingIn = False
            Else
                Logging.WriteToLog("Already trying to log in.", Logging.DiagnosticLevel.InfoLog, Nothing)
                Do
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(100)
                Loop While LoggingIn
            End If
        Catch ex As Exception
            Logging.WriteToLog("There was an error logging into Act! " & ex.ToString, Logging.DiagnosticLevel.WarningLog, Nothing)
        End Try
        If _ACTApp IsNot Nothing Then
            If Not _ACTApp.IsLoggedOn Then
                _ACTApp = Nothing
                AlertsWriteToLog("Login failed", EventLogEntryType.Error)
                Return False
            Else

                Return _ACTApp.IsLoggedOn

            End If
        Else
            AlertsWriteToLog("Login failed", EventLogEntryType.Error)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Runs on the background thread. Every exception is logged and swallowed, so the callback
    ''' still fires and LogIntoACT then sees IsLoggedOn as False.
    ''' </summary>
    Private Shared Sub ACTLogin(ByVal DatabaseFile As String, ByVal Username As String, ByVal Password As String)
        Try
            _ACTApp.LogOn(DatabaseFile, Username, Password)
            Logging.WriteToLog("Login Complete", Logging.DiagnosticLevel.InfoLog, Nothing)
        Catch ex As Act.Framework.UnsupportedSQLServerEngineException
            Logging.WriteToLog("Unable to log in - " & ex.ToString, Logging.DiagnosticLevel.WarningLog, ex)
        Catch ex As Exception
            Logging.WriteToLog("Unable to log in.  " & ex.ToString, Logging.DiagnosticLevel.WarningLog, ex)
        End Try
    End Sub

    Private Shared Sub dACTLoginCallback(ByVal ar As IAsyncResult)
        LoggingIn = False
    End Sub

    ''' <summary>
    ''' Writes to the DashAlerts source and log, creating both on first use; creating an event
    ''' source requires administrative rights. Any failure falls to the outer Catch, which tries to
    ''' record the error in the same log.
    ''' </summary>
    Public Shared Sub AlertsWriteToLog(ByVal Message As String, ByVal type As System.Diagnostics.EventLogEntryType)
        Dim alog As New System.Diagnostics.EventLog

        Try
            If Not System.Diagnostics.EventLog.SourceExists("DashAlerts") Then
                System.Diagnostics.EventLog.CreateEventSource("DashAlerts", "DashAlerts")
            End If

            alog.Source = "DashAlerts"

            Try
                ' Lets the full log overwrite old entries as needed, with 1 as the minimum
                ' retention in days; a failure, for example from lacking rights, is ignored.
                alog.ModifyOverflowPolicy(Diagnostics.OverflowAction.OverwriteAsNeeded, 1)
            Catch
            End Try
            System.Diagnostics.EventLog.WriteEntry("DashAlerts", Message, type)
        Catch ex As Exception
            alog.Source = "DashAlerts"

            ' Code to handle the error.
            Try
                ' Best-effort report of the original failure; if these writes also fail, the
                ' messages are dropped silently.
                System.Diagnostics.EventLog.WriteEntry("DashAlerts", "Error Writing to the Event Log: " & ex.ToString, System.Diagnostics.EventLogEntryType.Error)
                System.Diagnostics.EventLog.WriteEntry("DashAlerts", "EventLog Cleared", System.Diagnostics.EventLogEntryType.Information)
            Catch
            End Try
        End Try
    End Sub
#End Region

#Region "Group Functions"
    ''' <summary>
    ''' Returns the group named AllContacts, creating it when absent. An existing AllContacts group
    ''' with zero contacts is deleted and rebuilt so its criteria are set again; for example, groups
    ''' Sales plus an empty AllContacts lead to a delete and then a recreate. Only the read of the
    ''' group list is locked on ACTApp.
    ''' </summary>
    Public Shared Function GetAllContactsGroup() As Act.Framework.Groups.Group

        Dim m_Groups As Act.Framework.Groups.GroupList
        SyncLock ACTApp
            m_Groups = ACTApp.Groups.GetGroups(Nothing)
        End SyncLock
        If m_Groups.Count = 0 Then
            Return AddContactsToAGroup("AllContacts", "Used By Dashboard")
        Else
            Dim idx As Integer
            For idx = 0 To m_Groups.Count - 1

                If m_Groups(idx).ToString = "AllContacts" Then
                    If m_Groups(idx).GetContacts(Nothing).Count <= 0 Then
                        DeleteGroup("AllContacts")
                        Return AddContactsToAGroup("AllContacts", "Used By Dashboard")
                    End If
                    Return m_Groups(idx)
                End If
            Next
        End If

        ' Reached when groups exist but none is named AllContacts.
        Return AddContactsToAGroup("AllContacts", "Used By Dashboard")
    End Function

    ''' <summary>
    ''' Returns an existing group of the same name instead of creating a duplicate. Any error is
    ''' retried after a one-second pause. Starting from NumAttempts 1, calls run with counts 1
    ''' through 5, so five attempts in all, before it returns Nothing.
    ''' </summary>
    Public Shared Function AddGroup(ByVal sGroupName As String, ByVal sGroupDescription As String, ByVal NumAttempts As Integer) As Act.Framework.Groups.Group
        Try
            Dim m_Groups = ACTApp.Groups.GetGroups(Nothing)
            Dim bFoundGroup As Boolean
            If m_Groups.Count <> 0 Then
                bFoundGroup = False
                Dim idx As Integer
                For idx = 0 To m_Groups.Count - 1
                    If m_Groups(idx).ToString = sGroupName Then
                        bFoundGroup = True
                        Return m_Groups(idx)

                    End If
                Next
            End If

            If bFoundGroup = False Then
                Dim oGroup As Act.Framework.Groups.Group
                oGroup = ACTApp.Groups.CreateGroup()
                oGroup.Name = sGroupName
                ' The description is set through its column name, and the single Update saves the
                ' name and description together.
                oGroup.Fields("TBL_GROUP.DESCRIPTION", True) = sGroupDescription
                oGroup.Update()
                Return oGroup
            Else
                Throw New Exception(sGroupName & " Group already in database")
            End If

        Catch ex As Exception
            If NumAttempts < 5 Then
                Threading.Thread.Sleep(1000)
                Return AddGroup(sGroupName, sGroupDescription, NumAttempts + 1)
            Else
                Return Nothing
            End If

        End Try
    End Function

    ''' <summary>
    ''' Deletes the last group in the list whose name matches. It throws when the database has no
    ''' groups or when none matches, so callers must handle the exception.
    ''' </summary>
    Public Shared Sub DeleteGroup(ByVal sGroupName As String)
        Dim m_Groups As Act.Framework.Groups.GroupList
        m_Groups = ACTApp.Groups.GetGroups(Nothing)
        If m_Groups.Count <> 0 Then
            Dim oGroup As Act.Framework.Groups.Group = Nothing
            Dim bFoundGroup As Boolean
            Dim idx As Integer
            bFoundGroup = False
            For idx = 0 To m_Groups.Count - 1
                If m_Groups(idx).ToString = sGroupName Then
                    oGroup = m_Groups(idx)

                    bFoundGroup = True
                End If
            Next
            If bFoundGroup Then
                ACTApp.Groups.DeleteGroup(oGroup)
            Else
                Throw New Exception("The selected group was not found.")

            End If
        Else
            Throw New Exception("There are no Groups in the current database.")

        End If
    End Sub

    ''' <summary>
    ''' Gets or creates the group, then sets the single dynamic criterion FULLNAME IsLike "." and
    ''' saves it, which replaces the criteria of an existing group of that name. Returns Nothing if
    ''' AddGroup gave up after its retries.
    ''' </summary>
    Public Shared Function AddContactsToAGroup(ByVal sGroupName As String, ByVal sGroupDescription As String) As Act.Framework.Groups.Group

        Dim oGroup = AddGroup(sGroupName, sGroupDescription, 1)
        If oGroup Is Nothing Then
            Return Nothing
        End If
        Dim oCriteriaColumn = ACTApp.Lookups.GetCriteriaColumn("TBL_CONTACT", "FULLNAME", True)
        Dim oCriteria = New Criteria(LogicalOperator.BeginCriteria, CByte(0), CByte(0), oCriteriaColumn, OperatorEnum.IsLike, ".")
        oGroup.SetCriteria(New Criteria() {oCriteria})
        oGroup.Update()

        Return oGroup
    End Function
#End Region

End Class
