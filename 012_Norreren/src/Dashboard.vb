' Hosts the dashboard window and its file handling. The constructor checks the license, loads
' colours and the global settings XML, and in an unattended print or export run opens the startup
' dashboard at once; in normal runs the Load handler builds the list of saved .dash and .tld files
' and opens it instead. Dashboards are written by Serialize and read by Deserialize, and the last
' loaded or saved XML is kept so that HasChanges and LoadDashboard can tell whether to offer a
' save. The first PanelsRefreshComplete event drives the unattended PDF or CSV output and then
' exits the application. Status and progress calls from other threads reach the UI thread through
' private delegates passed to Invoke.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.IO
Imports Infragistics.Win.UltraWinGrid
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports System.Xml

Public Class Dashboard
    ''' <summary>
    ''' Full path of the open dashboard. Empty means a new, never-saved dashboard, which makes
    ''' SaveDashboard show a Save dialog. LoadSaveList and HighlightOpenDash use its name without
    ''' extension to mark the matching button.
    ''' </summary>
    Dim _FileName As String = ""
    ''' <summary>
    ''' Folder whose files fill pnlDashList. Empty stands for Globals.SavesFolder, so every reader
    ''' checks for "" before using it.
    ''' </summary>
    Dim _CurrentSavesFolder As String = ""
    Dim _ErrorController As ErrorController
    Friend _PrintProvider As PrintProvider
    Dim _Title As String = "New Dashboard"
    Dim _PrintOptions As PrintOptions
    Dim _ShowGettingStartedWizard As Boolean = True
    Dim _RefreshInterval As Integer
    ''' <summary>
    ''' "Last" means reopen LastOpenedDash at startup. Any other non-empty value is taken as a path
    ''' and loaded directly. Empty loads nothing.
    ''' </summary>
    Dim _StartupDash As String = "Last"
    Dim _LastOpenedDash As String
    Dim _CustomGlobalSettings As Dictionary(Of String, Object)
    ''' <summary>
    ''' Stays True until the grid first reports that its panels have refreshed. While True,
    ''' LoadDashboard skips the "save your changes?" prompt, and the unattended output runs once.
    ''' </summary>
    Dim _IsInitialStartup As Boolean = True
    ''' <summary>
    ''' Text of the dashboard as last loaded or saved. HasChanges and LoadDashboard compare it with
    ''' a fresh Serialize result.
    ''' </summary>
    Dim _OriginalXML As String
    Dim _ShowPanelWizardWelcome As Boolean = True
    Dim _ParentVersion As Integer = 0
    ''' <summary>
    ''' Full path (the button Tag) of the save-list entry last right-clicked. The rename, read-only
    ''' and delete menu handlers act on this path, not on the open file.
    ''' </summary>
    Private _ClickedGNB As String = ""

    Private Delegate Sub dSetStatusText(ByVal Text As String)
    ''' <summary>
    ''' These delegates are handed to Invoke so that label and progress-bar updates run on the
    ''' thread that owns the form, whichever thread calls the public wrappers.
    ''' </summary>
    Private SetStatusText As dSetStatusText = AddressOf mSetStatusText

    Private Delegate Function dGetFooterText() As String
    Private GetFooterText As dGetFooterText = AddressOf mGetFooterText

    Private Delegate Sub dSetStatusTag(ByVal Tag As Object)
    Private SetStatusTag As dSetStatusTag = AddressOf mSetStatusTag

    Private Delegate Sub dUpdateProgressBar(ByVal Value As Integer)
    Private UpdateProgressBar As dUpdateProgressBar = AddressOf mUpdateProgressBar
    Protected Delegate Sub dMaxProgressBar(ByVal Max As Integer)
    Protected MaxProgressBar As dMaxProgressBar = AddressOf mMaxProgressBar
#Region "Constructor"
    Public Sub New()
        InitializeComponent()
        ' Activate records the license state in Globals and returns True in every path, so this
        ' block always runs. The edition and trial flags are set before anything below reads them.
        If Me.Activate = True Then
            Try
                Globals.DeserializeColors()
                ' Settings are read before the startup checks because StartupDash and
                ' LastOpenedDash come from the global settings file.
                Me.DeserializeGlobalSettings()
                btnAlerts.Visible = Globals.IsAlertsInstalled
                'Start another dash if a startup dash has been requested
                If Globals.Args IsNot Nothing Then
                    ' A StartupDash argument on the command line replaces the value read from the
                    ' settings file.
                    If Globals.Args.ContainsKey("StartupDash") Then StartupDash = Globals.Args("StartupDash")
                End If
                ToolTip1.SetToolTip(picSelectColors, "Select the titlebar colors for your dashboard.")

                Try
                    ' Unattended print or export runs load the dashboard here, in the constructor.
                    ' Load repeats the test negated, so the dashboard is opened exactly once
                    ' either way. Any exception raised in this block is logged, reported to the
                    ' event log and ends the application.
                    If Globals.Args("PrintAtStartup") = True OrElse Globals.Args("OutputToExcel") = True Then
                        If Globals.Args.ContainsKey("OutputFile") Then
                            ' Registers this form with the shared error controller before any
                            ' load, as Load does in interactive runs.
                            Norreren.ErrorController.Dashboard = Me
                            WriteToLog("Startup Dash: " & Me.StartupDash, DiagnosticLevel.InfoLog)

                            If Me.StartupDash IsNot Nothing AndAlso Me.StartupDash.Length > 0 Then
                                ' "Last" reopens the recorded dashboard, but only when one has
                                ' been recorded. Otherwise startup shows an empty grid.
                                If Me.StartupDash = "Last" Then
                                    If Me.LastOpenedDash IsNot Nothing AndAlso Me.LastOpenedDash.Length > 0 Then
                                        Me.LoadDashboard(Me.LastOpenedDash)
                                    End If
                                Else
                                    Me.LoadDashboard(Me.StartupDash)

                                End If
                            End If
                        End If
                    End If
                Catch ex As Exception
                    WriteToLog("", DiagnosticLevel.ErrorLog, ex)
                    AlertsWriteToLog("Norreren Dash encountered an error.  Full details are stored in " & Globals.AppDataFolder & ".  The error is " & ex.ToString, EventLogEntryType.Error)
                    Application.Exit()
                End Try

            Catch ex As Exception
                ' Failures in colour or settings loading are only logged, so construction carries
                ' on and the upload button visibility below is still set.
                WriteToLog("", DiagnosticLevel.ErrorLog, ex)
            End Try
            ' The upload button is shown only for the edition flagged by IsNorrerenEdition.
            If Globals.IsNorrerenEdition Then
                btnI1.Visible = True
            Else
                btnI1.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes a message to the Windows event log under the DashAlerts source. The source and a log
    ''' of the same name are created on first use. Creating an event source needs administrative
    ''' rights, so without them the catch branch is taken.
    ''' </summary>
    Public Sub AlertsWriteToLog(ByVal Message As String, ByVal type As EventLogEntryType)
        Dim objEventLog As New EventLog
        Try
            'Register the App as an Event Source
            If Not EventLog.SourceExists("DashAlerts") Then
                EventLog.CreateEventSource("DashAlerts", "DashAlerts")
            End If
            objEventLog.Source = "DashAlerts"

            'Replace oldest entries if necessary
            Try
                ' Older entries may be overwritten once the log is full, keeping entries at least
                ' one day. Lacking permission to change this is ignored.
                objEventLog.ModifyOverflowPolicy(OverflowAction.OverwriteAsNeeded, 1)
            Catch ex As Exception
                'If we can't configure the error log, then we don't need to worry
            End Try

            ' The shared WriteEntry overload names the source itself, so the objEventLog instance
            ' serves only for the overflow policy.
            EventLog.WriteEntry("DashAlerts", Message, type)
        Catch ex As Exception
            ' On failure the error text is written under the same source, followed by an extra
            ' informational entry.
            objEventLog.Source = "DashAlerts"
            EventLog.WriteEntry("DashAlerts", "Error Writing to the Event Log: " & ex.ToString, EventLogEntryType.Error)
            EventLog.WriteEntry("DashAlerts", "EventLog Cleared", EventLogEntryType.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the license check and copies its result into Globals.
    ''' </summary>
    Private Function Activate() As Boolean
        ' Check the license status.
        Dim result As Activation.ActivationReturn = New Activation.Activation().CheckLicense("Norreren Dash", False)

        If result.IsError Then
            WriteToLog("Activation Error: " & result.ErrorMessage, DiagnosticLevel.ErrorLog)
        End If
        Globals._isTrial = result.IsTrial
        ' An activation error or a missing license sets the edition to "None" and clears both
        ' flags. IsTrial is still copied from the result above.
        If (result.IsError = True) Or (result.NoLicense = True) Then
            Globals.SetEdition("None")
            Globals._isActivated = False
            Globals._isLicenseUnlocked = False
        Else
            Globals._isLicenseUnlocked = True
            Globals._isActivated = result.SecureLicense.IsActivated
            Globals._secureLicense = result.SecureLicense
            'The Activation Class checks the primary license codes
            Select Case result.SecureLicense.SerialNumberInfo.Prefix
                'PRIMARY Serial Numbers:
                Case "DASHT-" 'Trial
                    Globals.SetEdition("Trial")
                    Globals.SetTrialDaysLeft(result.SecureLicense.GetTimeMonitor.TimeRemaining.Days)
                Case "DASHM-" 'Manager
                    Globals.SetEdition("Manager")
                    Globals.SetTrialDaysLeft(-1)
                Case "DASHP-" 'Personal
                    Globals.SetEdition("Personal")
                    Globals.SetTrialDaysLeft(-1)
            End Select
        End If

        Return True
    End Function
    ''' <summary>
    ''' Handles interactive startup once the form exists.
    ''' </summary>
    Private Sub Dashboard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        WriteToLog("Dashboard Loaded", DiagnosticLevel.InfoLog)
        ' Built here, not in the constructor: its CreateGraphics makes the handle, which under Mono
        ' raises Load while the form that holds the dashboard is still being made.
        LoadSaveList()

        ' Negation of the constructor's unattended test. When that test held, the constructor has
        ' already loaded the dashboard and this block is skipped.
        If Not ((Globals.Args("PrintAtStartup") = True OrElse Globals.Args("OutputToExcel") = True) AndAlso Globals.Args.ContainsKey("OutputFile")) Then
            Norreren.ErrorController.Dashboard = Me

            If Me.StartupDash IsNot Nothing AndAlso Me.StartupDash.Length > 0 Then
                If Me.StartupDash = "Last" Then
                    If Me.LastOpenedDash IsNot Nothing AndAlso Me.LastOpenedDash.Length > 0 Then
                        Me.LoadDashboard(Me.LastOpenedDash)
                    End If
                Else
                    Me.LoadDashboard(Me.StartupDash)

                End If
            End If

        End If
    End Sub

#End Region

#Region "General Properties for Dashboard Module"
    ''' <summary>
    ''' Created on first access, so callers never receive Nothing. btnI1_Click reads DatabaseName,
    ''' UserName and Company from it; Dictionary.Item throws KeyNotFoundException for a missing key.
    ''' </summary>
    Public ReadOnly Property CustomGlobalSettings() As Dictionary(Of String, Object)
        Get
            If _CustomGlobalSettings Is Nothing Then _CustomGlobalSettings = New Dictionary(Of String, Object)
            Return _CustomGlobalSettings
        End Get

    End Property
    Friend Property PrintProvider() As PrintProvider
        Get
            Return _PrintProvider
        End Get
        Set(ByVal value As PrintProvider)
            _PrintProvider = value
        End Set
    End Property
#End Region

#Region "Functions and Methods for the local class"

    ''' <summary>
    ''' Set only by cmChangeSavesTabs_Click. Read by LoadSaveList, gnb_MouseClick and SaveDashboard.
    ''' </summary>
    Private Property CurrentSavesFolder As String
        Get
            Return Me._CurrentSavesFolder
        End Get
        Set(ByVal value As String)
            Me._CurrentSavesFolder = value
        End Set
    End Property

#Region "Save Functions"
    ''' <summary>
    ''' Refreshes the list for the folder being shown, falling back to the global saves folder while
    ''' no subfolder has been chosen.
    ''' </summary>
    Private Sub LoadSaveList()
        If CurrentSavesFolder = "" Then
            LoadSaveList(Globals.SavesFolder)
        Else
            LoadSaveList(Me.CurrentSavesFolder)
        End If

    End Sub
    ''' <summary>
    ''' Rebuilds pnlDashList from the .dash and .tld files in one folder, one button per file.
    ''' </summary>
    Private Sub LoadSaveList(ByVal SavesFolder As String)
        'Clear list
        Dim index As Integer = 0
        ' The "New" and "Folders" buttons are kept and skipped by moving index past them. Any
        ' other control is removed at index, so the next control slides into that slot. Example:
        ' [New, Folders, a, b] keeps New and Folders (index becomes 2), then removes a and then b
        ' at index 2, over four iterations.
        For i As Integer = 0 To pnlDashList.Controls.Count - 1
            If pnlDashList.Controls(index).Text = "New" Then
                index = index + 1
            ElseIf pnlDashList.Controls(index).Text = "Folders" Then
                index = index + 1
            Else
                pnlDashList.Controls.RemoveAt(index)
            End If
        Next

        'Load a complete list of dash files
        'Add each file as a menu item to pnlDashList
        If Directory.Exists(SavesFolder) = True Then
            Dim sl As New ArrayList
            ' Current .dash files are listed first and older .tld files after them. A missing
            ' folder leaves only the two kept buttons.
            Dim files As String() = Directory.GetFiles(SavesFolder, "*.dash")
            Dim oldfiles As String() = Directory.GetFiles(SavesFolder, "*.tld")
            sl.AddRange(files)
            sl.AddRange(oldfiles)
            For Each file As String In sl
                Dim mi As New Ascend.Windows.Forms.GradientNavigationButton
                mi.Text = Path.GetFileNameWithoutExtension(file)
                mi.Height = 19
                ' Each button is sized to its text measured in the same font it is drawn with,
                ' plus 12 pixels of padding. Example: a name measuring 50 pixels gives a 62-pixel
                ' button.
                Using g As Graphics = Me.CreateGraphics(), measureFont As New Font("Microsoft Sans Serif", 7.5, FontStyle.Regular, GraphicsUnit.Point, 0)
                    mi.Width = g.MeasureString(Path.GetFileNameWithoutExtension(file), measureFont).Width + 12
                End Using
                mi.StayActiveAfterClick = False
                mi.Margin = New Padding(2)
                mi.CornerRadius = New Ascend.CornerRadius(8)
                mi.HighlightGradientLowColor = SystemColors.Highlight
                mi.GradientLowColor = SystemColors.Control
                mi.GradientHighColor = SystemColors.ControlLightLight
                mi.AntiAlias = True
                mi.TextAlign = ContentAlignment.MiddleCenter
                mi.Font = New Font("Microsoft Sans Serif", 7.5, FontStyle.Regular, GraphicsUnit.Point, 0)
                ' The full path is stored in Tag. gnb_MouseClick reads it to load the file or to
                ' set _ClickedGNB.
                mi.Tag = file
                AddHandler mi.MouseClick, AddressOf gnb_MouseClick
                pnlDashList.Controls.Add(mi)
            Next
        End If
        ' Marks the open dashboard if it is in this folder. With no file open the name is empty
        ' and no button matches.
        Me.HighlightOpenDash(Path.GetFileNameWithoutExtension(Me.FileName))
    End Sub
    ''' <summary>
    ''' Reports whether a file has the ReadOnly attribute. An empty name, a missing file or any
    ''' error while reading the attributes all give False. The parameter is untyped, so it is
    ''' received as Object.
    ''' </summary>
    Private Function FileIsReadonly(ByVal Filename) As Boolean
        Try
            If Not Filename = "" AndAlso File.Exists(Filename) Then
                If (File.GetAttributes(Filename) And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then Return True
            End If
        Catch ex As Exception
        End Try
        Return False
    End Function
    Private Sub gnb_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' A left click opens the dashboard. A right click rebuilds the context menu for that file.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Me.LoadDashboard(CType(sender, Ascend.Windows.Forms.GradientNavigationButton).Tag)
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            Me._ClickedGNB = CType(sender, Ascend.Windows.Forms.GradientNavigationButton).Tag
            Me.cmSaves.Items.Clear()
            Me.cmSaves.Items.Add("Rename", Nothing, AddressOf mnuRename_Click)

            ' Only one of the two read-only items is offered, chosen from the file's current
            ' attribute.
            If FileIsReadonly(Me._ClickedGNB) Then
                Me.cmSaves.Items.Add("Remove Read-only Attribute", Nothing, AddressOf mnuRemoveReadonly_Click)
            Else
                Me.cmSaves.Items.Add("Make Read-only", Nothing, AddressOf mnuReadonly_Click)
            End If
            Me.cmSaves.Items.Add("Delete", Nothing, AddressOf mnuDelete_Click)
            Me.cmSaves.Show(CType(sender, Ascend.Windows.Forms.GradientNavigationButton), New System.Drawing.Point(0, 0))
            ' While the top-level saves folder is shown, each subfolder is offered as a target.
            ' From inside a subfolder the only target is the top-level folder, so folders are one
            ' level deep.
            If Me.CurrentSavesFolder = "" OrElse Me.CurrentSavesFolder = Globals.SavesFolder Then
                ' this code is used to show the movetofolder menu 
                Dim subDirs() As String = Directory.GetDirectories(Globals.SavesFolder)
                If subDirs.Length > 0 Then
                    Dim mnuMoveTo As ToolStripMenuItem
                    mnuMoveTo = Me.cmSaves.Items.Add("Move to Folder")
                    For Each subDir As String In subDirs
                        ' The Tag packs the source folder, the file name and the destination
                        ' folder, joined by "|". The file name is taken from the button's Tag
                        ' path.
                        mnuMoveTo.DropDownItems.Add(Path.GetFileName(subDir), Nothing, AddressOf Me.mnuMoveToFolder_Click).Tag = Globals.SavesFolder & "|" & Path.GetFileName(CType(CType(sender, Ascend.Windows.Forms.GradientNavigationButton).Tag, String)) & "|" & subDir
                    Next
                End If
            Else
                Dim mnuMoveToParent As ToolStripMenuItem
                mnuMoveToParent = Me.cmSaves.Items.Add("Move to Parent Folder", Nothing, AddressOf Me.mnuMoveToFolder_Click)
                ' The same three-part Tag as above, with the current subfolder as source and the
                ' top-level folder as destination.
                mnuMoveToParent.Tag = Me.CurrentSavesFolder & "|" & Path.GetFileName(CType(CType(sender, Ascend.Windows.Forms.GradientNavigationButton).Tag, String)) & "|" & Globals.SavesFolder
            End If
        End If
    End Sub
    ''' <summary>
    ''' Unpacks the "source|file|destination" Tag and moves the file. Example:
    ''' "C:\Saves|Sales.dash|C:\Saves\Q1" moves C:\Saves\Sales.dash to C:\Saves\Q1\Sales.dash.
    ''' </summary>
    Private Sub mnuMoveToFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim mnu As ToolStripItem = CType(sender, ToolStripItem)
        Dim SourceFolder As String = CType(mnu.Tag, String).Split("|")(0)
        Dim SourceFile As String = CType(mnu.Tag, String).Split("|")(1)
        Dim DestinationFolder As String = CType(mnu.Tag, String).Split("|")(2)
        Try
            ' File.Move throws when the destination already exists or the source is gone, and
            ' either ends in the message box below.
            IO.File.Move(SourceFolder & "\" & SourceFile, DestinationFolder & "\" & SourceFile)
            Me.LoadSaveList()
        Catch ex As Exception
            MsgBox("The dashboard could not be moved")
        End Try

    End Sub
    ''' <summary>
    ''' Renames the right-clicked file within its own folder, always to a .dash name.
    ''' </summary>
    Private Sub mnuRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Filename As String = InputBox("Enter the new name for this dashboard:", "", Path.GetFileNameWithoutExtension(Me._ClickedGNB))
        If Not Filename = "" Then
            ' ".dash" is appended unless the typed name already ends with it, so a .tld file
            ' becomes .dash. Example: "Sales" typed for C:\Saves\Old.tld gives
            ' C:\Saves\Sales.dash. An empty entry, which is also what Cancel returns, does
            ' nothing.
            Filename = Path.GetDirectoryName(Me._ClickedGNB) & "\" & Filename & IIf(Filename.EndsWith(".dash"), "", ".dash")
            If Not IO.File.Exists(Filename) Then
                Try
                    IO.File.Move(Me._ClickedGNB, Filename)
                    Me.LoadSaveList()
                Catch ex As Exception
                    MsgBox("Unable to Rename file.  Check the file permissions", MsgBoxStyle.Critical)
                End Try
            Else
                MsgBox("That name already exists", MsgBoxStyle.Information)
            End If

        End If
    End Sub
    Private Sub mnuReadonly_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MsgBox("Warning: Any changes you make to this dashboard from now on will not be saved to disk")
        ' SetAttributes replaces every attribute with ReadOnly alone. Save is disabled only when
        ' the clicked file is the open one, compared without regard to case.
        IO.File.SetAttributes(Me._ClickedGNB, IO.FileAttributes.ReadOnly)
        If String.Equals(Me._ClickedGNB, Me._FileName, StringComparison.OrdinalIgnoreCase) Then Me.btnSave.Enabled = False
    End Sub
    Private Sub mnuRemoveReadonly_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MsgBox("Warning: Any changes you make from now on will be saved to disk as you make the changes")
        ' Setting Normal clears ReadOnly together with any other attributes the file had.
        IO.File.SetAttributes(Me._ClickedGNB, IO.FileAttributes.Normal)
        Me.btnSave.Enabled = True
    End Sub
    ''' <summary>
    ''' The deletion only happens after a Yes answer. A failure is logged, and the list is not
    ''' reloaded.
    ''' </summary>
    Private Sub mnuDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDelete.Click
        If MsgBox("Are you sure that you want to delete this dashboard?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Try
                File.Delete(Me._ClickedGNB)
                Me.LoadSaveList()
            Catch ex As Exception
                WriteToLog("Unable to delete dashboard.  You may not have permission to delete this dashboard.", DiagnosticLevel.ErrorLog, ex)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Highlights the button whose text equals Filename (a name without extension) and resets all
    ''' others. Every control in pnlDashList is cast to GradientNavigationButton, including the New
    ''' and Folders buttons.
    ''' </summary>
    Private Sub HighlightOpenDash(ByVal Filename As String)
        For Each c As Control In Me.pnlDashList.Controls
            If c.Text = Filename Then
                CType(c, Ascend.Windows.Forms.GradientNavigationButton).Margin = New Padding(6, 2, 6, 2)
                CType(c, Ascend.Windows.Forms.GradientNavigationButton).GradientHighColor = SystemColors.ControlLight
                CType(c, Ascend.Windows.Forms.GradientNavigationButton).GradientLowColor = SystemColors.GradientActiveCaption
            Else
                CType(c, Ascend.Windows.Forms.GradientNavigationButton).GradientHighColor = SystemColors.ControlLightLight
                CType(c, Ascend.Windows.Forms.GradientNavigationButton).GradientLowColor = SystemColors.Control
                CType(c, Ascend.Windows.Forms.GradientNavigationButton).Margin = New Padding(2)
                ' The New and Folders buttons get the shadow gradient whenever any control in the
                ' list is not the match.
                Me.btnListNew.GradientLowColor = SystemColors.ButtonShadow
                Me.btnListGroups.GradientLowColor = SystemColors.ButtonShadow
            End If
        Next
    End Sub
#End Region
#End Region


#Region "Public Functions and Properties"

#Region "General Properties"
    Public ReadOnly Property FileName() As String
        Get
            Return _FileName
        End Get
    End Property
    ''' <summary>
    ''' Created on first use with this form as owner, so one instance serves the form's lifetime.
    ''' </summary>
    Public ReadOnly Property ErrorController() As ErrorController
        Get
            If _ErrorController Is Nothing Then _ErrorController = New ErrorController(Me)
            Return _ErrorController
        End Get
    End Property
    Public ReadOnly Property IsInitialStartup() As Boolean
        Get
            Return _IsInitialStartup
        End Get
    End Property
    ''' <summary>
    ''' Setting the title also updates the visible label, so Deserialize and New both refresh the
    ''' header through this property.
    ''' </summary>
    Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal Value As String)
            _Title = Value
            Me.lblTitle.Text = Value
        End Set
    End Property
    Public Property ShowGettingStartedWizard() As Boolean
        Get
            Return _ShowGettingStartedWizard
        End Get
        Set(ByVal value As Boolean)
            _ShowGettingStartedWizard = value
        End Set
    End Property
    Public Property RefreshInterval() As Integer
        Get
            Return _RefreshInterval
        End Get
        Set(ByVal value As Integer)
            _RefreshInterval = value
        End Set
    End Property
    Public Property StartupDash() As String
        Get
            Return _StartupDash
        End Get
        Set(ByVal value As String)
            _StartupDash = value
        End Set
    End Property
    ''' <summary>
    ''' LoadDashboard and SaveDashboard both assign this, so opening or saving a dashboard also
    ''' rewrites the global settings file.
    ''' </summary>
    Public Property LastOpenedDash() As String
        Get
            Return _LastOpenedDash
        End Get
        Set(ByVal value As String)
            _LastOpenedDash = value
            ' Every non-empty assignment rewrites the whole global settings file.
            If Not value = "" Then Me.SerializeGlobalSettings()
        End Set
    End Property
    Public Property PrintOptions() As PrintOptions
        Get
            If _PrintOptions Is Nothing Then _PrintOptions = New PrintOptions
            Return _PrintOptions
        End Get
        Set(ByVal value As PrintOptions)
            _PrintOptions = value
        End Set

    End Property
    Private Property OriginalXML() As String
        Get
            Return _OriginalXML
        End Get
        Set(ByVal value As String)
            _OriginalXML = value
        End Set
    End Property
    ''' <summary>
    ''' The settings file is written only when the value actually changes, so repeated assignments
    ''' of the same value cost nothing.
    ''' </summary>
    Public Property ShowPanelWizardWelcome() As Boolean
        Get
            Return _ShowPanelWizardWelcome
        End Get
        Set(ByVal value As Boolean)
            If Not _ShowPanelWizardWelcome = value Then
                _ShowPanelWizardWelcome = value
                Me.SerializeGlobalSettings()
            End If
        End Set
    End Property
#End Region

#Region "Serializations"
    ''' <summary>
    ''' Builds the global settings XML in memory, writes it over Globals.GlobalSettingsPath and
    ''' returns the same text. The root is TopLineDashGlobal with a Version attribute and a single
    ''' General element, whose attribute names DeserializeGlobalSettings reads back. Booleans and
    ''' integers pass through Visual Basic string conversion as "True"/"False" and decimal digits,
    ''' which CBool and CInt accept when read.
    ''' </summary>
    Public Function SerializeGlobalSettings() As String
        Dim xmlWriterSettings As New XmlWriterSettings
        xmlWriterSettings.NewLineChars = vbNewLine
        xmlWriterSettings.Indent = True
        xmlWriterSettings.IndentChars = vbTab
        Dim sb As New System.Text.StringBuilder
        Dim xw As XmlWriter = XmlWriter.Create(sb, xmlWriterSettings)

        xw.WriteStartElement("TopLineDashGlobal")

        Try
            ' GetEntryAssembly returns Nothing when the entry point is not managed code. The
            ' resulting exception falls back to "0.0".
            xw.WriteAttributeString("Version", System.Reflection.Assembly.GetEntryAssembly.GetName.Version.ToString)
        Catch ex As Exception
            xw.WriteAttributeString("Version", "0.0")
        End Try

        'General Dash Settings 
        xw.WriteStartElement("General")
        xw.WriteAttributeString("ShowGettingStartedWizard", Me.ShowGettingStartedWizard)
        xw.WriteAttributeString("DashSavesPath", Globals.SavesFolder)
        xw.WriteAttributeString("RefreshInterval", Me.RefreshInterval)
        xw.WriteAttributeString("StartupDash", Me.StartupDash)
        xw.WriteAttributeString("LastOpenedDash", Me.LastOpenedDash)
        xw.WriteAttributeString("ShowPanelWizardWelcome", Me.ShowPanelWizardWelcome)

        xw.WriteAttributeString("ErrorName", Globals.ErrorName)
        xw.WriteAttributeString("ErrorEmail", Globals.ErrorEmail)
        xw.WriteEndElement()

        xw.WriteEndElement()
        xw.Flush()
        ' StreamWriter with only a path overwrites any existing file. The XmlWriter was flushed
        ' first, so sb holds the whole document.
        Dim sw As New StreamWriter(Globals.GlobalSettingsPath)
        sw.Write(sb.ToString)
        sw.Flush()
        sw.Close()

        Return sb.ToString
    End Function
    ''' <summary>
    ''' Reads the settings file into the form's properties and Globals. A missing file is only
    ''' logged, leaving the defaults in the field initialisers.
    ''' </summary>
    Public Sub DeserializeGlobalSettings()
        WriteToLog("Deserializing Global Settings", DiagnosticLevel.InfoLog)
        If File.Exists(Globals.GlobalSettingsPath) Then
            Dim sr As New StreamReader(Globals.GlobalSettingsPath)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close()

            'Debug
            WriteToLog("Globals XML is: " & xmlString.Replace(vbLf, "").Replace(vbCr, ""), DiagnosticLevel.InfoLog)

            Dim xmlReaderSettings As New XmlReaderSettings
            Dim xr As XmlReader = Xml.XmlReader.Create(New StringReader(xmlString), xmlReaderSettings)

            ' Reads node by node until the reader reports None with an empty name, which happens
            ' at end of input. Elements other than General are ignored.
            Do
                xr.Read()
                If xr.NodeType = XmlNodeType.Element Then
                    Select Case xr.LocalName
                        Case "General"
                            Me.ShowGettingStartedWizard = CBool(xr("ShowGettingStartedWizard"))
                            ' The saves folder lives in Globals, so every later LoadSaveList and
                            ' file dialog uses the path read here.
                            Globals.SavesFolder = xr("DashSavesPath")
                            Me.RefreshInterval = CInt(xr("RefreshInterval"))
                            Me.StartupDash = xr("StartupDash")
                            ' The fields are set directly, so reading the file does not write it
                            ' back before ErrorName and ErrorEmail have been read.
                            Me._LastOpenedDash = xr("LastOpenedDash")
                            Me._ShowPanelWizardWelcome = CBool(xr("ShowPanelWizardWelcome"))

                            Globals.ErrorName = xr("ErrorName")
                            Globals.ErrorEmail = xr("ErrorEmail")
                    End Select
                End If
            Loop Until xr.NodeType = XmlNodeType.None AndAlso xr.LocalName = ""
        Else
            WriteToLog("Could not find global settings file " & Globals.GlobalSettingsPath, DiagnosticLevel.WarningLog)
        End If
    End Sub
    ''' <summary>
    ''' Writes the open dashboard as XML: a TopLineDash root with Version, a General element holding
    ''' the title and four ARGB colours, then the grid's own structure and the print options. Its
    ''' result is compared as a string with OriginalXML, so it must give identical text for an
    ''' unchanged dashboard.
    ''' </summary>
    Private Function Serialize() As String

        Dim xmlWriterSettings As New XmlWriterSettings
        xmlWriterSettings.NewLineChars = vbNewLine
        xmlWriterSettings.Indent = True
        xmlWriterSettings.IndentChars = vbTab
        Dim sb As New System.Text.StringBuilder
        Dim xw As XmlWriter = XmlWriter.Create(sb, xmlWriterSettings)

        xw.WriteStartElement("TopLineDash")

        Try
            xw.WriteAttributeString("Version", System.Reflection.Assembly.GetEntryAssembly.GetName.Version.ToString)
        Catch ex As Exception
            ' The fallback is the integer 0, converted and written as "0", unlike the "0.0" of the
            ' settings file.
            xw.WriteAttributeString("Version", 0)
        End Try

        'General Dash Settings 
        xw.WriteStartElement("General")
        xw.WriteAttributeString("Title", Me.Title)
        xw.WriteAttributeString("Color1", Me.DashboardGrid.Color1.ToArgb)
        xw.WriteAttributeString("Color2", Me.DashboardGrid.Color2.ToArgb)
        xw.WriteAttributeString("Color3", Me.DashboardGrid.Color3.ToArgb)
        xw.WriteAttributeString("TextColor", Me.DashboardGrid.TextColor.ToArgb)
        xw.WriteEndElement()

        Me.DashboardGrid.Serialize(xw)
        If Not Me.PrintOptions Is Nothing Then Me.PrintOptions.Serialize(xw)

        xw.WriteEndElement()
        xw.Flush()

        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Rebuilds the grid, title, colours and print options from dashboard XML.
    ''' </summary>
    Private Sub Deserialize(ByVal XMLString As String)
        Try
            Dim xmlReaderSettings As New XmlReaderSettings
            Dim xr As XmlReader = Xml.XmlReader.Create(New StringReader(XMLString), xmlReaderSettings)
            ' The grid is reset first, so nothing from the previous dashboard survives elements
            ' that the new file lacks.
            Me.DashboardGrid.Reset()

            Do
                xr.Read()
                If xr.NodeType = XmlNodeType.Element Then
                    Select Case xr.LocalName
                        Case "General"
                            Me.Title = xr("Title")
                            ' Colours are stored as signed ARGB integers. Example: opaque red is
                            ' stored as -65536 and restored by FromArgb.
                            Me.DashboardGrid.Color1 = Color.FromArgb(CType(xr("Color1"), Integer))
                            Me.DashboardGrid.Color2 = Color.FromArgb(CType(xr("Color2"), Integer))
                            Me.DashboardGrid.Color3 = Color.FromArgb(CType(xr("Color3"), Integer))
                            Me.DashboardGrid.TextColor = Color.FromArgb(CType(xr("TextColor"), Integer))

                        Case "Structure"
                            ' The Structure and PrintSettings elements are handed to the grid and
                            ' the print options with the reader on the element, to read in their
                            ' own way.
                            Me.DashboardGrid.Deserialize(xr)

                        Case "PrintSettings"
                            Me.PrintOptions.Deserialize(xr)

                    End Select
                End If
            Loop Until xr.NodeType = XmlNodeType.None AndAlso xr.LocalName = ""
            Me.DashboardGrid.RefreshAllPanels()
            ' The file text is kept as loaded, not re-serialized. HasChanges therefore treats any
            ' difference between this text and Serialize output as a change, including formatting.
            Me.OriginalXML = XMLString
        Catch ex As Exception
            ' A failure shows an error and logs it. The grid is still made visible below, and
            ' OriginalXML keeps its previous value.
            Norreren.ErrorController.HandleError(ex, "There was an unexpected problem loading the dashboard.", False, True)

            WriteToLog("Error Dashboard.Deserialize.", DiagnosticLevel.ErrorLog, ex)
        End Try
        ' Runs whether or not loading succeeded.
        Me.DashboardGrid.Visible = True
    End Sub

#End Region

#Region "StatusBar Functions"
    ''' <summary>
    ''' Reads and writes the status label through Invoke, so any thread may use it. Before the
    ''' form's handle exists the getter returns "" and the setter does nothing, and errors from
    ''' Invoke are discarded.
    ''' </summary>
    Public Property StatusText() As String
        Get
            If Me.Created AndAlso GetFooterText IsNot Nothing Then
                Try
                    Return Me.Invoke(GetFooterText)

                Catch
                End Try
            End If
            Return ""
        End Get

        Set(ByVal Value As String)
            If Me.Created AndAlso SetStatusText IsNot Nothing Then

                Try
                    Me.Invoke(SetStatusText, Value)

                Catch
                End Try
            End If
        End Set
    End Property

    ''' <summary>
    ''' An empty text hides the status strip and any other text shows it. DoEvents lets the label
    ''' repaint during long work on the UI thread.
    ''' </summary>
    Private Sub mSetStatusText(ByVal Text As String)
        Me.lblStatus.Text = Text
        If Text = "" Then
            Me.StatusStrip1.Visible = False
        Else
            Me.StatusStrip1.Visible = True
        End If
        WriteToLog("Status Message Changed: " & Text, DiagnosticLevel.InfoLog)
        Application.DoEvents()
    End Sub

    Private Function mGetFooterText() As String
        Return Me.lblStatus.Text
    End Function

    ''' <summary>
    ''' Stores a value on the status label through Invoke. btnSendErrorReport_ButtonClick later
    ''' casts it to Exception, so callers put the exception being reported here.
    ''' </summary>
    Public WriteOnly Property StatusTag() As Object
        Set(ByVal Value As Object)
            If Me.Created AndAlso SetStatusTag IsNot Nothing Then

                Try
                    Me.Invoke(SetStatusTag, Value)
                Catch
                End Try
            End If
        End Set
    End Property
    Private Sub mSetStatusTag(ByVal Tag As Object)
        Me.lblStatus.Tag = Tag
    End Sub
#End Region

#Region "ProgressBar Functions"
    ''' <summary>
    ''' Marshals the progress value to the UI thread. ProgressBar.Value rejects values outside
    ''' Minimum to Maximum, and that exception is discarded by the empty catch. Callers set the
    ''' maximum first.
    ''' </summary>
    Public Sub SetProgressBarValue(ByVal Value As Integer)
        If Me.Created AndAlso UpdateProgressBar IsNot Nothing Then

            Try
                Me.Invoke(UpdateProgressBar, New Object() {Value})

            Catch
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Sets the progress bar's upper bound through Invoke, with the same created-handle check and
    ''' discarded errors as the value setter.
    ''' </summary>
    Public Sub SetProgressBarMax(ByVal Value As Integer)
        If Me.Created AndAlso MaxProgressBar IsNot Nothing Then

            Try
                Me.Invoke(MaxProgressBar, New Object() {Value})

            Catch
            End Try
        End If
    End Sub
    Private Sub mUpdateProgressBar(ByVal Value As Integer)
        Me.pbStatus.Value = Value
    End Sub
    Private Sub mMaxProgressBar(ByVal Max As Integer)
        Me.pbStatus.Maximum = Max
    End Sub
#End Region
#End Region

#Region "Save/Open/Print/Help/About Menus and associated events"
    ''' <summary>
    ''' Starts a blank dashboard. Clearing _FileName makes the next Save show a dialog, and the
    ''' empty highlight resets every list button.
    ''' </summary>
    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click, btnListNew.Click
        _FileName = ""
        Me.HighlightOpenDash("")

        Me.Title = "New Dashboard"
        Me.btnSave.Enabled = True

        Me.DashboardGrid.Reset(False)
    End Sub
    ''' <summary>
    ''' An empty name makes LoadDashboard show the Open dialog.
    ''' </summary>
    Private Sub btnLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoad.Click
        Me.LoadDashboard("")
    End Sub
    ''' <summary>
    ''' Saves to the open file. When none is open the name is empty, and SaveDashboard asks for one.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.ButtonClick
        Me.SaveDashboard(Me.FileName)
    End Sub

    Private Sub SaveAsToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsToolStripMenuItem1.Click
        Me.SaveDashboard("")
    End Sub
    ''' <summary>
    ''' On OK the new saves folder takes effect at once through LoadSaveList. The other values are
    ''' stored and the settings file rewritten. Cancel leaves everything unchanged.
    ''' </summary>
    Private Sub btnPreferences_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreferences.Click
        Dim Prefs As New Preferences
        Prefs.ShowGettingStartedWizard = Me.ShowGettingStartedWizard
        Prefs.DashSavesPath = Globals.SavesFolder
        Prefs.RefreshInterval = Me.RefreshInterval
        Prefs.StartupDash = Me.StartupDash
        If Prefs.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Me.ShowGettingStartedWizard = Prefs.ShowGettingStartedWizard
            Globals.SavesFolder = Prefs.DashSavesPath
            LoadSaveList()
            Me.RefreshInterval = Prefs.RefreshInterval
            Me.StartupDash = Prefs.StartupDash
            Me.SerializeGlobalSettings()
        End If
        Prefs = Nothing

    End Sub

    ''' <summary>
    ''' Opens the online help when a network is available, otherwise the local PDF. Win32Exception
    ''' covers a missing file or no program able to open it.
    ''' </summary>
    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        If My.Computer.Network.IsAvailable Then
            Process.Start("http://www.dashvendor.example/help/dashhelp/default.htm")
        Else
            Try
                Process.Start(Globals.InstallPath & "\DashboardHelp.pdf")
            Catch ex As ComponentModel.Win32Exception
                MsgBox("Unable to find file 'DashboardHelp.pdf'")
            Catch ex As Exception
                MsgBox("Unable to load the help file.  The help file is in PDF format.  If you do not have Adobe Acrobat Reader installed, please install it and try again")
            End Try
        End If

    End Sub

    Private Sub btnAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbout.Click

        Dim about As New AboutBox()
        about.AppEntryAssembly = System.Reflection.Assembly.GetAssembly(GetType(Dashboard))
        about.ShowDialog()
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Me.DashboardGrid.RefreshAllPanels()
    End Sub

    ''' <summary>
    ''' Finds the alerts program from the InstallPath and UIFile values under the registry key and
    ''' starts it. Each missing piece gives its own message.
    ''' </summary>
    Private Sub btnAlerts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlerts.Click
        If Globals.IsAlertsInstalled = True Then
            Dim KeyAlerts As Microsoft.Win32.RegistryKey
            'Read Installation Directory from Registry
            KeyAlerts = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\\Norreren\\NorrerenAlerts\\", False)
            If Not KeyAlerts Is Nothing Then
                Dim strNorrerenAlerts As String = CType(KeyAlerts.GetValue("InstallPath"), String)
                If Directory.Exists(strNorrerenAlerts) = True Then
                    Dim strAlertsUiName As String = CType(KeyAlerts.GetValue("UIFile"), String)
                    If File.Exists(strNorrerenAlerts & "\" & strAlertsUiName) = True Then
                        System.Diagnostics.Process.Start(strNorrerenAlerts & "\" & strAlertsUiName)
                    Else
                        MsgBox("Cannot find the Alerts application.", MsgBoxStyle.Critical)
                    End If
                Else
                    MsgBox("The Norreren Alerts installation appears to be corrupted.  Please uninstall and reinstall Norreren Alerts.", MsgBoxStyle.Critical)
                End If
            Else
                MsgBox("The Alerts application cannot be located.  Make sure that Norreren Alerts is correctly installed and try again", MsgBoxStyle.Critical)
            End If
        End If
    End Sub
#End Region

#Region "File Handling Menu Functions - New, Open and Save"
    ''' <summary>
    ''' Compares a fresh Serialize result with the last loaded or saved XML. Serialize runs every
    ''' time, so this costs a full serialization.
    ''' </summary>
    Public Function HasChanges() As Boolean
        Dim currentXml As String = Me.Serialize
        If OriginalXML = currentXml Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Opens a dashboard, first offering to save unsaved changes. An empty name shows the Open
    ''' dialog.
    ''' </summary>
    Private Sub LoadDashboard(ByVal Filename As String)
        WriteToLog("Loading dashboard: " & Filename, DiagnosticLevel.InfoLog)
        Dim currentXml As String = Me.Serialize()
        'Save Changes?
        If Not FileIsReadonly(Me._FileName) Then
            If Not IsInitialStartup Then
                If Not OriginalXML = currentXml Then
                    If MsgBox("Would you like to save your changes?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        SaveDashboard(Me._FileName)
                    End If
                End If
            End If
        End If

        'Get New File Name
        If Filename = "" Then
            Dim ofd As New OpenFileDialog
            ' The Open dialog accepts both current .dash and older .tld files.
            ofd.Filter = "Dashboard Save|*.dash;*.tld"
            If Not Directory.Exists(Globals.SavesFolder) Then
                If MsgBox("The folder that stores your saved dashboards doesn't exist (" & Globals.SavesFolder & ").  Do you want to create this folder?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    Try
                        Directory.CreateDirectory(Globals.SavesFolder)
                    Catch ex As Exception
                        MsgBox("Unable to create folder. -" & ex.ToString)
                    End Try
                End If
            End If

            ofd.InitialDirectory = Globals.SavesFolder
            Dim res = ofd.ShowDialog

            ' When the dialog is cancelled Filename stays empty. The dashboard on screen is kept,
            ' but _FileName is set to "" below, so it is then treated as unsaved.
            If res = DialogResult.OK OrElse res = DialogResult.Yes Then
                Filename = ofd.FileName
                If File.Exists(ofd.FileName) = True Then
                    'Read File
                    Dim sr As New StreamReader(ofd.FileName)
                    Dim strContents As String = sr.ReadToEnd
                    sr.Close()
                    ' Deserialize catches its own errors, so LastOpenedDash is recorded even when
                    ' loading fails.
                    Me.Deserialize(strContents)
                    'Push Last Dash for quick load.
                    Me.LastOpenedDash = ofd.FileName


                End If
            End If
        ElseIf File.Exists(Filename) Then
            Dim sr As New StreamReader(Filename)
            Dim strContents As String = sr.ReadToEnd
            sr.Close()
            Try
                Me.Deserialize(strContents)
            Catch ex As Exception
                MessageBox.Show("Error deserializing: " & ex.ToString)
            End Try
            'Push Last Dash for quick load.
            Me.LastOpenedDash = Filename

        End If


        ' Set even when a given path did not exist and nothing was loaded. The Save button then
        ' follows the read-only state of that path.
        Me._FileName = Filename
        HighlightOpenDash(Path.GetFileNameWithoutExtension(Filename))
        If FileIsReadonly(Filename) Then
            Me.btnSave.Enabled = False
        Else
            Me.btnSave.Enabled = True
        End If
    End Sub
    Public Sub SaveDashboard()
        SaveDashboard(Me.FileName)
    End Sub
    ''' <summary>
    ''' Saves the dashboard. An empty name shows a Save dialog in the current or global saves
    ''' folder, with the title as the default name; any other name is overwritten directly.
    ''' OriginalXML is set to the saved text, so HasChanges is False straight after a save.
    ''' </summary>
    Public Sub SaveDashboard(ByVal Filename As String)

        Dim sfd As New SaveFileDialog

        If Filename = "" Then
            sfd.Filter = "Dashboard File|*.dash"


            If Not Directory.Exists(Globals.SavesFolder) Then
                If MsgBox("The folder that stores your saved dashboards doesn't exist (" & Globals.SavesFolder & ").  Do you want to create this folder?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    Try
                        Directory.CreateDirectory(Globals.SavesFolder)
                    Catch ex As Exception
                        MsgBox("Unable to create folder. -" & ex.ToString)
                    End Try
                End If
            End If
            sfd.FileName = Me.Title
            If Me.CurrentSavesFolder = "" Then
                sfd.InitialDirectory = Globals.SavesFolder
            Else
                sfd.InitialDirectory = Me.CurrentSavesFolder
            End If

            Dim res = sfd.ShowDialog

            ' Errors here go to the error controller. On cancel Filename stays "", so the existing
            ' _FileName is kept and LastOpenedDash receives "", which does not rewrite the
            ' settings file.
            If res = DialogResult.OK OrElse res = DialogResult.Yes Then

                Try
                    Filename = sfd.FileName
                    Dim s As String = Me.Serialize
                    Me.OriginalXML = s

                    Dim sw As New StreamWriter(sfd.FileName)
                    sw.Write(s)
                    sw.Flush()
                    sw.Close()
                Catch ex As Exception
                    Norreren.ErrorController.HandleError(ex, "Could not save file")
                End Try
            End If

        Else
            ' The direct path has no catch of its own, so a write failure, such as a read-only
            ' file, reaches the caller.
            Dim s As String = Me.Serialize
            Me.OriginalXML = s

            Dim sw As New StreamWriter(Filename)
            sw.Write(s)
            sw.Flush()
            sw.Close()

        End If
        ' Reloading adds a newly created file to the list before it is highlighted.
        Me.LoadSaveList()
        'Load this file as the last opened dashboard file
        If Not Filename = "" Then Me._FileName = Filename
        Me.LastOpenedDash = Filename
        Me.HighlightOpenDash(Path.GetFileNameWithoutExtension(Me._FileName))
    End Sub
    ''' <summary>
    ''' An empty answer, which Cancel also gives, keeps the current title.
    ''' </summary>
    Private Sub lblTitle_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblTitle.DoubleClick
        Dim NewTitle As String = InputBox("Give this Dashboard a title", "Title", Me.Title)
        If Not NewTitle = "" Then
            Me.Title = NewTitle
        End If
    End Sub
#End Region

#Region "Dashboard Color Change Functions"
    ''' <summary>
    ''' Edits the four grid colours in a dialog. The values are copied back only on OK, but the grid
    ''' repaints either way.
    ''' </summary>
    Private Sub picSelectColors_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picSelectColors.Click
        Dim sdc As New SelectDashColors
        sdc.Color1 = Me.DashboardGrid.Color1
        sdc.Color2 = Me.DashboardGrid.Color2
        sdc.Color3 = Me.DashboardGrid.Color3
        sdc.TextColor = Me.DashboardGrid.TextColor
        If sdc.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.DashboardGrid.Color1 = sdc.Color1
            Me.DashboardGrid.Color2 = sdc.Color2
            Me.DashboardGrid.Color3 = sdc.Color3
            Me.DashboardGrid.TextColor = sdc.TextColor
        End If
        Me.DashboardGrid.Refresh()
    End Sub
#End Region

    ''' <summary>
    ''' Runs after each full panel refresh, and acts only on the first. That first call clears
    ''' IsInitialStartup and, in unattended mode, writes the output and exits.
    ''' </summary>
    Private Sub DashboardGrid_PanelsRefreshComplete(ByVal sender As Object, ByVal e As EventArgs) Handles DashboardGrid.PanelsRefreshComplete
        Try

            WriteToLog("Panels Refreshed", DiagnosticLevel.InfoLog)
            If Me.IsInitialStartup Then
                _IsInitialStartup = False
                ' PDF output wins when both flags are given. The Finally block exits the
                ' application whether the print succeeded or failed.
                If Globals.Args("PrintAtStartup") = True AndAlso Globals.Args.ContainsKey("OutputFile") Then

                    WriteToLog("Printing to PDF: " & Globals.Args("OutputFile"), DiagnosticLevel.InfoLog)
                    Try
                        Try
                            Application.DoEvents()
                            Me.PrintProvider = New InfragisticsPDFPrintProvider(Me.DashboardGrid)
                            CType(Me.PrintProvider, InfragisticsPDFPrintProvider).PDFFilename = Globals.Args("OutputFile")
                            Me.PrintProvider.Print()
                            If System.IO.File.Exists(Globals.Args("OutputFile")) Then
                                WriteToLog("PDF Created Sucessfully", DiagnosticLevel.InfoLog)
                            Else
                                WriteToLog("PDF file does not exist", DiagnosticLevel.WarningLog)
                            End If
                        Catch ex As Exception
                            WriteToLog("", DiagnosticLevel.ErrorLog, ex)
                            AlertsWriteToLog("Norreren Dash encountered an error.  Full details are stored in " & Globals.AppDataFolder & ".  The error is " & ex.ToString, EventLogEntryType.Error)
                        End Try
                    Finally
                        Application.Exit()
                    End Try
                ElseIf Globals.Args("OutputToExcel") Then
                    Try
                        Try
                            WriteToLog("Printing to Excel: " & Globals.Args.ContainsKey("OutputFile"), DiagnosticLevel.InfoLog)
                            Application.DoEvents()
                            Dim Filename As String = Globals.Args("OutputFile")
                            ' A name with no dot gets ".csv". Example: "report" becomes
                            ' "report.csv", while "report.xlsx" is kept and written by the CSV
                            ' provider.
                            If Not Filename.Contains(".") Then Filename = Filename & ".csv"
                            Me.PrintProvider = New CSVPrintProvider(Me.DashboardGrid)
                            CType(Me.PrintProvider, CSVPrintProvider).Filename = Filename
                            Me.PrintProvider.Print()
                            If System.IO.File.Exists(Filename) Then
                                WriteToLog("Spreadsheet Created Sucessfully", DiagnosticLevel.InfoLog)
                            Else
                                WriteToLog("Spreadsheet file does not exist", DiagnosticLevel.WarningLog)
                            End If
                        Catch ex As Exception
                            WriteToLog("Could not export to excel.", DiagnosticLevel.ErrorLog, ex)
                            AlertsWriteToLog("Norreren Dash encountered an error.  Full details are stored in " & Globals.AppDataFolder & ".  The error is " & ex.ToString, EventLogEntryType.Error)
                        End Try
                    Finally
                        Application.Exit()
                    End Try
                End If
            End If
        Catch ex As Exception
            WriteToLog("", DiagnosticLevel.ErrorLog, ex)
            Norreren.ErrorController.HandleError(ex)
        End Try
    End Sub

    Private Sub Dashboard_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ParentChanged
    End Sub

    Private Sub picLogo_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picLogo.DoubleClick
        Process.Start("http://www.dashvendor.example")
    End Sub
    Private Property ParentVersion As Integer
        Get
            Return _ParentVersion
        End Get
        Set(value As Integer)
            _ParentVersion = value
        End Set
    End Property

    Private Sub btnListNew_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnListNew.MouseDown
    End Sub

    Public Sub MakeDashboardGridVisible()
        Me.DashboardGrid.Visible = True
    End Sub
    ''' <summary>
    ''' True when the grid returns a panel for the given type key, False when it returns Nothing.
    ''' </summary>
    Public Function PanelExists(ByVal PanelType As String) As Boolean
        If Me.DashboardGrid.CellPanel(PanelType) Is Nothing Then Return False
        Return True
    End Function

    ''' <summary>
    ''' The status strip may cut the text short, so a click shows the whole message.
    ''' </summary>
    Private Sub lblStatus_ItemClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblStatus.Click
        MsgBox(lblStatus.Text, MsgBoxStyle.Information)
    End Sub

    Private Sub btnSendErrorReport_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSendErrorReport.ButtonClick
        ' lblStatus.Tag is filled through StatusTag. CType makes Nothing stay Nothing, and any
        ' non-Exception value throws InvalidCastException.
        Dim collector As New ErrorInformationCollector(CType(lblStatus.Tag, Exception))
        collector.ShowDialog()

    End Sub


    ''' <summary>
    ''' Lists the top-level saves folder and each direct subfolder, prefixed "--" to appear
    ''' indented. The top-level entry is added only when at least one subfolder exists.
    ''' </summary>
    Private Sub btnListGroups_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnListGroups.Click
        Dim cm As New ContextMenuStrip
        cm.Items.Add("Create New Folder", Nothing, AddressOf cmNewGroup_Click)
        cm.Items.Add("-")
        Dim subDirs As String() = Directory.GetDirectories(Globals.SavesFolder)
        If subDirs.Length > 0 Then
            cm.Items.Add(Path.GetFileName(Globals.SavesFolder), Nothing, AddressOf cmChangeSavesTabs_Click).Tag = Globals.SavesFolder
            For Each subDir As String In subDirs
                CType(cm.Items.Add("--" & Path.GetFileName(subDir), Nothing, AddressOf cmChangeSavesTabs_Click), ToolStripMenuItem).Tag = subDir
            Next
        End If
        cm.Show(CType(sender, Control), New System.Drawing.Point(0, 0))
    End Sub
    ''' <summary>
    ''' Remembering the chosen folder makes later LoadSaveList() calls, the move menu and
    ''' SaveDashboard's initial directory use it.
    ''' </summary>
    Private Sub cmChangeSavesTabs_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim c As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Me.CurrentSavesFolder = c.Tag
        Me.LoadSaveList(c.Tag)
    End Sub
    ''' <summary>
    ''' Creates a subfolder of the top-level saves folder. An empty name or Cancel does nothing, and
    ''' a name already used by a subfolder is refused before CreateDirectory runs.
    ''' </summary>
    Private Sub cmNewGroup_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim NewGroupName As String = InputBox("Enter the name of the group you would like to create", "Name", "")
        If Not String.IsNullOrEmpty(NewGroupName) Then
            Dim subDirs As String() = Directory.GetDirectories(Globals.SavesFolder)
            For i As Integer = 0 To subDirs.Length - 1
                If Path.GetFileName(subDirs(i)) = NewGroupName Then
                    MsgBox("That group already exists", vbInformation, "Already Exists")
                    Exit Sub
                End If
            Next
            Try
                Directory.CreateDirectory(Globals.SavesFolder & "\" & NewGroupName)
            Catch ex As Exception
                MsgBox("The group could not be created", vbInformation, "Could not create group")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Prepares an HTML print provider with the database, user and company from
    ''' CustomGlobalSettings and passes it to the upload dialog, together with the report title.
    ''' </summary>
    Private Sub btnI1_Click(sender As Object, e As EventArgs) Handles btnI1.Click
        Dim PrintProvider = New HTMLPrintProvider(Me.DashboardGrid)
        Dim uploader As New ReportServicesOptions
        uploader.PrintProvider = PrintProvider
        uploader.ReportTitle = Me.PrintOptions.ReportTitle
        Dim myDatabaseName As String = CType(CustomGlobalSettings.Item("DatabaseName"), String)
        Dim myUserName As String = CType(CustomGlobalSettings.Item("UserName"), String)
        Dim myCompanyName As String = CType(CustomGlobalSettings.Item("Company"), String)
        PrintProvider.DatabaseName = myDatabaseName
        PrintProvider.UserName = myUserName
        PrintProvider.Company = myCompanyName
        uploader.ShowDialog()

    End Sub

    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        Dim p As New PrintSetup(Me.DashboardGrid)
        p.ShowDialog()
    End Sub

    ''' <summary>
    ''' Prints every grid panel to PDF and emails that file, using SMTP settings read from the
    ''' registry.
    ''' </summary>
    Private Sub buttonEmail_Click(sender As Object, e As EventArgs) Handles buttonEmail.Click
        '--------------------------------------------------------------
        'Set up the dashboard for printing via the Infragistics PDF print provider.
        '--------------------------------------------------------------
        Me.DashboardGrid.ParentDashboard.PrintProvider = New InfragisticsPDFPrintProvider(Me.DashboardGrid)
        ' The PDF is made only to attach, so it is not opened after printing.
        CType(Me.PrintProvider, InfragisticsPDFPrintProvider).OpenWhenDone = False
        Me.PrintProvider.ClearPrintItems()

        For Each panel As BasePanel In Me.DashboardGrid.GetAllPanels()
            Me.PrintProvider.AddPrintItem(panel)
        Next

        '--------------------------------------------------------------
        'Print the output of the print provider to PDF
        '--------------------------------------------------------------
        Me.PrintProvider.Print()
        ' The provider supplies the output path, read after Print, which becomes the attachment.
        Dim filestr As String = CType(Me.PrintProvider, Norreren.InfragisticsPDFPrintProvider).PDFFilename

        '--------------------------------------------------------------
        'Send this PDF file in an email
        '--------------------------------------------------------------
        Dim f As New FormEmailSend

        'get the email information from the user
        Dim myResult As DialogResult = f.ShowDialog
        ' Cancelling ends here after the PDF has already been written.
        If myResult = System.Windows.Forms.DialogResult.Cancel Then
            f.Dispose()
            Exit Sub
        End If


        'Create the email message using this information
        Dim myCrypto As New Crypto(AppInfo.Seed)

        ' The port and timeout default to 25 and 60 when absent, and the auth and SSL flags to
        ' false. The password is stored encrypted and decrypted with the Crypto instance built
        ' from AppInfo.Seed.
        Dim myFromName As String = Registry.GetRegistry("SMTPFROMNAME", "")

        Dim myEmailPackage As New EmailPackage With {.Body = "Your dash report is attached.",
                              .CC_Email = "",
                              .CC_Name = "",
                              .From_Email = Registry.GetRegistry("SMTPFROMEMAIL", ""),
                              .From_Name = myFromName,
                              .IsBodyHtml = False, .SmtpHost = Registry.GetRegistry("SMTPSERVER", ""),
                              .SmtpPassword = myCrypto.DecryptStringAES(Registry.GetRegistry("SMTPPASSWORD", "")),
                              .SmtpPort = Parser.GetIntValue(Registry.GetRegistry("SMTPPORT", "25")),
                              .SmtpTimeout = Parser.GetIntValue(Registry.GetRegistry("SMTPTIMEOUT", "60")),
                              .SmtpUsername = Registry.GetRegistry("SMTPUSERNAME", ""),
                              .Subject = "Dash Report From:  " & myFromName,
                              .To_Email = f.Email_ToEmail,
                              .To_Name = f.Email_ToName,
                              .UseAuth = Parser.GetBoolValue(Registry.GetRegistry("SMTPUSEAUTH", "false")),
                              .UseSSL = Parser.GetBoolValue(Registry.GetRegistry("SMTPUSESSL", "false")),
                              .Attachment = filestr}
        ' The form is disposed only after its To fields were copied into the package.
        f.Dispose()

        'Send the email

        Dim myEmailer As New Emailer
        Dim myResponse As String = myEmailer.SendEmail(myEmailPackage)
        ' SendEmail returns an empty string on success. Any other text is the error shown to the
        ' user.
        If myResponse = "" Then
            MessageBox.Show("E-mail sent.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("Error sending e-mail:" & String.Format(":" & vbCrLf & vbCrLf & "{0}", myResponse), AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        Return
    End Sub
End Class
