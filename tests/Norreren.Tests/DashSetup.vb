Imports System.Linq
Imports System.IO

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Sets the Dash up as its installer would, once per test run: the registry's InstallPath (in a
''' registry store of its own) with a Plugins folder holding this assembly as the plug-in, and the
''' error pop-ups held back so that nothing waits for a click.
''' </summary>
Public Module DashSetup

    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "DashTests" & Process.GetCurrentProcess().Id)
    Private Done As Boolean

    Public Sub EnsureInstalled()
        If Done Then Return
        Done = True
        ' The Dash's settings, log and saves go to folders of the test run's own.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Root, "Config"))
        Environment.SetEnvironmentVariable("XDG_DOCUMENTS_DIR", Path.Combine(Root, "Documents"))
        Directory.CreateDirectory(Path.Combine(Root, "Registry"))
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Root, "Registry"))
        Dim Install As String = Path.Combine(Root, "Install") & Path.DirectorySeparatorChar
        Directory.CreateDirectory(Install & "Plugins")
        File.Copy(GetType(DashSetup).Assembly.Location, Install & "Plugins" & Path.DirectorySeparatorChar & "Norreren.TestPanels.dll", True)
        Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\Norreren\Dash").SetValue("InstallPath", Install)
        Globals.SuppressErrorsUntilTime = DateTime.MaxValue
        Globals.Init(New Hashtable)
        Globals.SavesFolder = Path.Combine(Root, "Saves")
        Directory.CreateDirectory(Globals.SavesFolder)
    End Sub

    ''' <summary>
    ''' Starts the report service where the Dash's setting points (this machine's port 8731), once the
    ''' Dash plug-in's tests, which may run beside these, have let go of the port.
    ''' </summary>
    Public Function StartReportService(ByVal Folder As String) As Global.ReportService.ReportUploaderService
        For Attempt As Integer = 1 To 100
            Dim Service As New Global.ReportService.ReportUploaderService("http://localhost:8731/", Folder)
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
    ''' Runs the action on its own STA thread, as the program's UI thread, and waits for it.
    ''' </summary>
    Public Sub RunOnUIThread(ByVal Action As Action, Optional ByVal TimeoutSeconds As Integer = 120)
        Dim Failure As Exception = Nothing
        Dim t As New Threading.Thread(Sub()
                                          Try
                                              Action()
                                          Catch ex As Exception
                                              Failure = ex
                                          End Try
                                      End Sub)
        t.SetApartmentState(Threading.ApartmentState.STA)
        t.Start()
        Assert.True(t.Join(TimeoutSeconds * 1000), "The UI thread did not finish.")
        If Failure IsNot Nothing Then Throw New Exception("On the UI thread: " & Failure.Message, Failure)
    End Sub

    ''' <summary>
    ''' A new dashboard as Form1 holds it, with a test panel in its first cell showing its data in
    ''' the given display style.
    ''' </summary>
    Public Function NewDashWithPanel(ByVal Style As BaseDisplayStyle, ByRef Panel As TestPanel) As Form1
        EnsureInstalled()
        Dim f As New Form1
        Panel = CType(PanelFactory.CreateNewPanel(Globals.PluginController.GetPanelType(TestPanel.PanelName)), TestPanel)
        Panel.Title = "Sales"
        Grid(f).CellPanel(0, 0) = Panel
        Panel.Component = New TestComponent
        Panel.DisplayStyle = Style
        Panel.RefreshPastLicenceCheck()
        Return f
    End Function

    ''' <summary>
    ''' Answers the next modal dialog, once it is open, as a user would.
    ''' </summary>
    Public Sub AnswerNextDialog(ByVal Answer As Action(Of Form))
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               Dim d As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(o) o.Modal)
                               If d Is Nothing Then Return
                               t.Stop()
                               Answer(d)
                           End Sub
        t.Start()
    End Sub

    Public Function Dash(ByVal f As Form1) As Dashboard
        Return CType(f.Controls.Find("Dashboard1", True)(0), Dashboard)
    End Function

    Public Function Grid(ByVal f As Form1) As DashboardGrid
        Return CType(f.Controls.Find("DashboardGrid", True)(0), DashboardGrid)
    End Function

End Module

''' <summary>
''' Runs the program's Main in an application domain of its own, where the WinForms run-time starts
''' afresh on the thread that runs it, so that Application.Exit ends that run as in the program.
''' </summary>
Public Class ProgramRun
    Inherits MarshalByRefObject

    Public Shared Function Start(ByVal Args() As String) As Hashtable
        Dim Domain As AppDomain = AppDomain.CreateDomain("Dash", Nothing, AppDomain.CurrentDomain.SetupInformation)
        Try
            Dim Run As ProgramRun = CType(Domain.CreateInstanceAndUnwrap(GetType(ProgramRun).Assembly.FullName, GetType(ProgramRun).FullName), ProgramRun)
            Return Run.Main(Args)
        Finally
            AppDomain.Unload(Domain)
        End Try
    End Function

    ''' <summary>Returns the switches as the program read them, and the report title of the dashboard it loaded.</summary>
    Public Function Main(ByVal Args() As String) As Hashtable
        DashSetup.EnsureInstalled()
        DashSetup.RunOnUIThread(Sub() Driver.Main(Args), 60)
        Dim Result As New Hashtable(Globals.Args)
        If ErrorController.Dashboard IsNot Nothing Then Result("ReportTitle") = ErrorController.Dashboard.PrintOptions.ReportTitle
        Return Result
    End Function
End Class
