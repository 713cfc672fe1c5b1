Imports System.IO

''' <summary>
''' Starts the Dash as NorrerenDash.exe /f… /uAdmin does, once per test run, on the UI thread: installed
''' with 013 in its Plugins folder (ActSetup), its saves in a folder of the run's own, its form's licence
''' check, and the plug-in logging on to a copy of the example host's sample data file when a panel
''' first needs Act!.
''' </summary>
Public Module DashSetup

    Private Done As Boolean

    Public Sub EnsureInstalled()
        If Done Then Return
        Done = True
        ActSetup.InstallDash()
        Environment.SetEnvironmentVariable("XDG_DOCUMENTS_DIR", Path.Combine(ActSetup.Root, "Documents"))
        Globals.Init(New Hashtable From {{"DatabasePath", ActSetup.NewSampleFile()}, {"Username", "Admin"}})
        Globals.SavesFolder = Path.Combine(ActSetup.Root, "Saves")
        Directory.CreateDirectory(Globals.SavesFolder)
        Call New Form1().Dispose()
    End Sub

    ''' <summary>
    ''' A new dashboard as Form1 holds it, with the plug-in's panel in its first cell showing the
    ''' sample's opportunities of 2027 in the given display style.
    ''' </summary>
    Public Function NewDashWithPanel(ByVal Style As BaseDisplayStyle, ByRef Panel As ACTPanel) As Form1
        EnsureInstalled()
        Dim f As New Form1
        Panel = CType(PanelFactory.CreateNewPanel(Globals.PluginController.GetPanelType(ACTPanel.PanelName)), ACTPanel)
        Panel.Title = "Sales"
        Grid(f).CellPanel(0, 0) = Panel
        Panel.Component = New OpportunityInfo With {.DateFrom = "1/1/2027", .DateTo = "12/31/2027"}
        Panel.DisplayStyle = Style
        ' The refresh that BeginRefreshData starts once the licence allows it.
        For Each Name As String In {"RefreshData", "RefreshDisplay"}
            GetType(ACTPanel).GetMethod(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Panel, Nothing)
        Next
        Return f
    End Function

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

    ''' <summary>
    ''' Returns the switches as the program read them, the report title and title of the dashboard it
    ''' loaded and the details of the error windows it showed past the licence refusal, closed as OK
    ''' closes them.
    ''' </summary>
    Public Function Main(ByVal Args() As String) As Hashtable
        ActSetup.InstallDash()
        Dim Errors As New List(Of String)
        ActSetup.RunOnUIThread(Sub() Driver.Main(Args), 60,
                               Function(f)
                                   Dim Details As String = String.Join(vbCrLf, f.Controls.Find("txtDetails", True).Select(Function(c) c.Text))
                                   If f.GetType IsNot GetType(ErrorWindow) OrElse Details.Contains("Activation Error") Then Return False
                                   Errors.Add(Details)
                                   f.Close()
                                   Return True
                               End Function)
        Dim Result As New Hashtable(Globals.Args)
        If ErrorController.Dashboard IsNot Nothing Then Result("ReportTitle") = ErrorController.Dashboard.PrintOptions.ReportTitle
        If ErrorController.Dashboard IsNot Nothing Then Result("Title") = ErrorController.Dashboard.Title
        Result("Errors") = Errors.ToArray()
        Return Result
    End Function
End Class
