Imports System.IO

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Sets the Dash up as its installer would, once per run (InstallPath in a registry store of its own,
''' the plug-in in the Plugins folder). The Dash's tests start it from there as NorrerenDash.exe does;
''' these start it inside Act! as the example host does, by the add-in's OnLoad with the Act! window,
''' which logs on to a copy of the stand-in's sample data file and raises AfterLogon, whose handler
''' reads Act!'s tables through the reporting provider.
''' </summary>
Public Module ActSetup

    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), GetType(ActSetup).Assembly.GetName().Name & Process.GetCurrentProcess().Id)
    Private _Framework As Act.Framework.ActFramework
    Private Installed As Boolean

    Public Sub InstallDash()
        If Installed Then Return
        Installed = True
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Root, "Config"))
        Directory.CreateDirectory(Path.Combine(Root, "Registry"))
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Root, "Registry"))
        Dim Install As String = Path.Combine(Root, "Install") & Path.DirectorySeparatorChar
        Directory.CreateDirectory(Install & "Plugins")
        File.Copy(GetType(ACTPanel).Assembly.Location, Install & "Plugins" & Path.DirectorySeparatorChar & "NorrerenActPanels.dll", True)
        Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\Norreren\Dash").SetValue("InstallPath", Install)
    End Sub

    Public Sub EnsureInstalled()
        If _Framework IsNot Nothing Then Return
        InstallDash()
        ' Act!'s own install folder, where its installer records it: the host's.
        Using Key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\ACT\Install")
            Key.SetValue("InstallPath", Path.GetDirectoryName(New Uri(GetType(Act.UI.ActApplication).Assembly.CodeBase).LocalPath))
        End Using

        RunOnUIThread(Sub()
                          App = New Act.UI.ActApplication
                          Call New DashPlugin().OnLoad(App)
                          App.LogOn(NewSampleFile(), "Admin", "")
                      End Sub)
        _Framework = App.ActFramework
    End Sub

    ''' <summary>The Act! main window the Dash runs in.</summary>
    Public App As Act.UI.ActApplication

    ''' <summary>
    ''' A fresh copy of the sample data file.
    ''' </summary>
    Public Function NewSampleFile() As String
        Dim Pad As String = Path.Combine(Root, Guid.NewGuid().ToString("N") & ".pad")
        File.Copy(Path.Combine(Path.GetDirectoryName(New Uri(GetType(ActSetup).Assembly.CodeBase).LocalPath), "Sample.pad"), Pad)
        Return Pad
    End Function

    Public ReadOnly Property Framework As Act.Framework.ActFramework
        Get
            EnsureInstalled()
            Return _Framework
        End Get
    End Property

    ''' <summary>
    ''' Starts the report service where the Dash's setting points (this machine's port 8731), once the
    ''' Dash's other tests, which may run beside these, have let go of the port.
    ''' </summary>
    Public Function StartReportService(ByVal Folder As String, ByVal ParamArray Categories As String()) As Global.ReportService.ReportUploaderService
        For Attempt As Integer = 1 To 100
            Dim Service As New Global.ReportService.ReportUploaderService("http://localhost:8731/", Folder)
            Service.DefaultCategories.AddRange(Categories)
            Try
                Service.Start()
                Return Service
            Catch ex As Net.Sockets.SocketException
                Threading.Thread.Sleep(300)
            End Try
        Next
        Throw New TimeoutException("Port 8731 stayed in use.")
    End Function

    ''' <summary>
    ''' Runs the action on the program's UI thread, one STA thread with its message loop for the whole
    ''' run as the program has (WinForms hands asynchronous results to the first UI thread), and waits
    ''' for it; modal dialogs it opens are closed as a user would close them, unless Answer (given the
    ''' dialog) says it dealt with it, and an error window fails it.
    ''' </summary>
    Public Sub RunOnUIThread(ByVal Action As Action, Optional ByVal TimeoutSeconds As Integer = 120, Optional ByVal Answer As Func(Of Form, Boolean) = Nothing)
        ' Under Mono, unloading the application domain of a program run (ProgramRun) at times aborts
        ' this thread too; the next action then gets a new one.
        If UI Is Nothing OrElse Not UIThread.IsAlive Then
            Dim Ready As New Threading.ManualResetEvent(False)
            Dim t As New Threading.Thread(Sub()
                                              Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
                                              UI = New Control
                                              UI.CreateControl()
                                              Ready.Set()
                                              Application.Run()
                                          End Sub) With {.IsBackground = True}
            t.SetApartmentState(Threading.ApartmentState.STA)
            t.Start()
            UIThread = t
            Ready.WaitOne()
        End If
        Dim Failure As Exception = Nothing
        Dim Done As New Threading.ManualResetEvent(False)
        ErrorsShown.Clear()
        UI.BeginInvoke(New Action(Sub()
                                      Dim Closer As New Timer With {.Interval = 300}
                                      AddHandler Closer.Tick, Sub() CloseDialogs(Answer)
                                      Closer.Start()
                                      Try
                                          Action()
                                      Catch ex As Exception
                                          Failure = ex
                                      End Try
                                      Closer.Dispose()
                                      Done.Set()
                                  End Sub))
        Assert.True(Done.WaitOne(TimeoutSeconds * 1000), "The UI thread did not finish.")
        If Failure IsNot Nothing Then Throw New Exception("On the UI thread: " & Failure.ToString, Failure)
        Assert.True(ErrorsShown.Count = 0, String.Join(vbCrLf, ErrorsShown))
    End Sub

    Private UI As Control
    Private UIThread As Threading.Thread

    ''' <summary>The details of the error windows closed while the last action ran.</summary>
    Public ReadOnly ErrorsShown As New List(Of String)

    ''' <summary>The titles of the modal dialogs closed while the actions ran, as the user would have closed them.</summary>
    Public ReadOnly DialogsClosed As New List(Of String)

    Private Sub CloseDialogs(ByVal Answer As Func(Of Form, Boolean))
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.Modal AndAlso Not (Answer IsNot Nothing AndAlso Answer(f)) Then
                ' An error window of the Dash or the Designer; the licence stand-in's refusal is the one
                ' the program rightly shows.
                Dim Details As String = String.Join(vbCrLf, f.Controls.Find("txtDetails", True).Select(Function(c) c.Text))
                If f.GetType.Name = "ErrorWindow" AndAlso Not Details.Contains("Activation Error") Then ErrorsShown.Add(f.GetType.FullName & ": " & Details)
                DialogsClosed.Add(f.Text & ": " & String.Join(" | ", f.Controls.Cast(Of Control).Select(Function(c) c.Text)))
                f.Close()
            End If
        Next
    End Sub

End Module

''' <summary>
''' The ACT Panel with the refresh that BeginRefreshData starts once the licence allows it (the
''' refusing licence stand-in leaves the edition "None", which stops it).
''' </summary>
Public Class TestACTPanel
    Inherits ACTPanel

    Public Sub RefreshPastLicenceCheck()
        RefreshData()
        RefreshDisplay()
    End Sub

    Public Sub RefreshDataPastLicenceCheck()
        RefreshData()
    End Sub

End Class

''' <summary>Activities dated by their start time.</summary>
Public Class ActivitiesByStart
    Inherits ActivityInfo
    Public Overrides ReadOnly Property DateField() As ACTField
        Get
            Return New ACTField(ActSetup.Framework.Activities.GetFieldDescriptor("Start Time"), Norreren.Globals.ComponentTypes.Activity)
        End Get
    End Property
End Class
