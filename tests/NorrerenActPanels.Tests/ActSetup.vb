Imports System.IO

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Sets the Dash up as its installer would, once per run (InstallPath in a registry store of its own,
''' the plug-in in the Plugins folder), then starts it inside Act! as the example host does, by the
''' add-in's OnLoad with the Act! window, whose framework is logged on to a copy of the stand-in's
''' sample data file. (Job 5 raises the host's AfterLogon, whose handler reads Act!'s tables through
''' the reporting provider.)
''' </summary>
Public Module ActSetup

    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "ActPanelsTests" & Process.GetCurrentProcess().Id)
    Private _Framework As Act.Framework.ActFramework

    Public Sub EnsureInstalled()
        If _Framework IsNot Nothing Then Return
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Directory.CreateDirectory(Path.Combine(Root, "Registry"))
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Root, "Registry"))
        Dim Install As String = Path.Combine(Root, "Install") & Path.DirectorySeparatorChar
        Directory.CreateDirectory(Install & "Plugins")
        File.Copy(GetType(ACTPanel).Assembly.Location, Install & "Plugins" & Path.DirectorySeparatorChar & "NorrerenActPanels.dll", True)
        Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\Norreren\Dash").SetValue("InstallPath", Install)
        Norreren.Globals.SuppressErrorsUntilTime = DateTime.MaxValue

        RunOnUIThread(Sub()
                          App = New Act.UI.ActApplication
                          Call New DashPlugin().OnLoad(App)
                          App.ActFramework = New Act.Framework.ActFramework
                          App.ActFramework.LogOn(NewSampleFile(), "Admin", "")
                      End Sub)
        _Framework = App.ActFramework
    End Sub

    ''' <summary>The Act! main window the Dash runs in.</summary>
    Public App As Act.UI.ActApplication

    ''' <summary>
    ''' A fresh copy of the sample data file, with the folders an Act! database keeps beside it.
    ''' </summary>
    Public Function NewSampleFile() As String
        Dim Pad As String = Path.Combine(Root, Guid.NewGuid().ToString("N") & ".pad")
        File.Copy(Path.Combine(Path.GetDirectoryName(New Uri(GetType(ActSetup).Assembly.CodeBase).LocalPath), "Sample.pad"), Pad)
        Directory.CreateDirectory(Path.Combine(Path.GetDirectoryName(Pad), Path.GetFileNameWithoutExtension(Pad) & "-database files", "Workgroup", "Layouts"))
        Directory.CreateDirectory(Path.Combine(Path.GetDirectoryName(Pad), Path.GetFileNameWithoutExtension(Pad) & "-database files", "Workgroup", "Reports"))
        Return Pad
    End Function

    Public ReadOnly Property Framework As Act.Framework.ActFramework
        Get
            EnsureInstalled()
            Return _Framework
        End Get
    End Property

    ''' <summary>
    ''' Runs the action on its own STA thread, as the program's UI thread, and waits for it; modal
    ''' dialogs it opens are closed as a user would close them.
    ''' </summary>
    Public Sub RunOnUIThread(ByVal Action As Action, Optional ByVal TimeoutSeconds As Integer = 120)
        Dim Failure As Exception = Nothing
        Dim t As New Threading.Thread(Sub()
                                          Try
                                              Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
                                              Dim Closer As New Timer With {.Interval = 300}
                                              AddHandler Closer.Tick, Sub() CloseDialogs()
                                              Closer.Start()
                                              Action()
                                              Closer.Stop()
                                          Catch ex As Exception
                                              Failure = ex
                                          End Try
                                      End Sub)
        t.SetApartmentState(Threading.ApartmentState.STA)
        t.Start()
        Assert.True(t.Join(TimeoutSeconds * 1000), "The UI thread did not finish.")
        If Failure IsNot Nothing Then Throw New Exception("On the UI thread: " & Failure.ToString, Failure)
    End Sub

    ''' <summary>The titles of the modal dialogs closed while the actions ran, as the user would have closed them.</summary>
    Public ReadOnly DialogsClosed As New List(Of String)

    Private Sub CloseDialogs()
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.Modal Then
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
