Imports System.IO
Imports System.Linq
Imports Act.UI

' Windows Forms on Mono is not thread-safe: the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The Designer plug-in loaded by an Act! window on a copy of the sample data file, as the host
''' does it; Start then runs the steps of ACTPlugin.Startup that follow the licence check.
''' </summary>
Public Class DesignerSetup
    Implements IDisposable

    Public ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "designer-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly App As New ActApplication
    Public ReadOnly Plugin As New ACTPlugin

    ''' <summary>The windows the code opened modally (error windows, messages), closed by the watchdog.</summary>
    Public ReadOnly Dialogs As New List(Of String)
    ''' <summary>The answer the watchdog gives them (OK; Yes where a test asks it).</summary>
    Public Answer As DialogResult = DialogResult.OK
    ''' <summary>What a test does in such a window before it is closed (type, click), where it asks it.</summary>
    Public OnDialog As Action(Of Form)
    Private WithEvents Watchdog As New Timer With {.Interval = 200}

    ''' <summary>The Designer's per-user folders (its scripts among them) are this run's own, apart from other runs beside it.</summary>
    Shared Sub New()
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(Path.GetTempPath(), "designer-data" & Process.GetCurrentProcess().Id))
    End Sub

    Public Sub New()
        Watchdog.Start()
        Directory.CreateDirectory(Dir)
        Dim pad As String = Path.Combine(Dir, "Sample.pad")
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Sample.pad"), pad)
        Plugin.OnLoad(App)
        App.LogOn(pad, "Admin", "")
    End Sub

    Public ReadOnly Property Manager As MetaDataManager
        Get
            ' The plug-in keeps its manager to itself (Friend), as the host never needs it.
            Return CType(GetType(ACTPlugin).GetProperty("MetadataManager", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(Plugin, Nothing), MetaDataManager)
        End Get
    End Property

    ''' <summary>The steps of Startup past the licence check, on a licence taken as unlocked.</summary>
    Public Function Start() As MetaDataManager
        Manager._isLicenseUnlocked = True
        Manager._isFullEdition = True
        Manager.SetEdition("Standard")
        Dim duc As New DesignerUserController(Manager)
        duc.VerifyDesignerUser()
        duc.CreateDatabaseId()
        Manager.MetadataFile = "Metadata.dna.xml"
        Manager.MetadataBackupFile = "Designer.dna.xml"
        Manager.ScriptManager = New Scripting.ScriptManager(App.ActFramework, App, Manager)
        Assert.True(Manager.LoadMetaData(), String.Join(vbLf, Dialogs))
        Manager.LoadPersonalSettingsFromFile()
        Manager.SetPermissionsFlags()
        Manager.ScriptManager.RegisterGlobalScriptEvents()
        ' The plug-in's own handlers of the Act! events, subscribed as Startup does (they are private).
        For Each handler In {Tuple.Create(CObj(App), "ViewLoaded", "ViewLoaded"), Tuple.Create(CObj(App), "ViewUnloaded", "ViewUnloaded"),
                             Tuple.Create(CObj(App.ApplicationState), "LayoutChanged", "LayoutChanged"), Tuple.Create(CObj(App.ApplicationState), "LayoutChanging", "LayoutChanging"),
                             Tuple.Create(CObj(App), "CurrentContactChanged", "ACTUI_CurrentContactChanged")}
            Dim ev As Reflection.EventInfo = handler.Item1.GetType().GetEvent(handler.Item2)
            ev.AddEventHandler(handler.Item1, [Delegate].CreateDelegate(ev.EventHandlerType, Plugin, handler.Item3))
        Next
        Assert.Empty(Dialogs)
        Return Manager
    End Function

    ''' <summary>
    ''' A modal window runs its own message loop on this thread, where this timer still ticks: each
    ''' such window is written down and closed, so no test waits on a click. It is answered outside
    ''' the tick (Mono doesn't tick a timer again inside its own tick), so the windows it opens in
    ''' turn are answered too.
    ''' </summary>
    Private Sub Watchdog_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Watchdog.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f IsNot App AndAlso f.Modal AndAlso Not Answering.Contains(f) Then
                Answering.Add(f)
                f.BeginInvoke(New Action(Sub()
                                             Dim text As String = f.GetType().Name & ": " & f.Text
                                             For Each t As TextBox In TextBoxes(f)
                                                 text &= " | " & t.Text
                                             Next
                                             Dialogs.Add(text)
                                             ' What the test does there failing is written down too, and the window still closed.
                                             Try
                                                 If OnDialog IsNot Nothing Then OnDialog(f)
                                             Catch ex As Exception
                                                 Dialogs.Add(ex.GetType().Name & ": " & ex.Message)
                                             End Try
                                             f.DialogResult = Answer
                                             f.Close()
                                             Answering.Remove(f)
                                         End Sub))
            End If
        Next
    End Sub
    Private ReadOnly Answering As New List(Of Form)

    Private Shared Function TextBoxes(ByVal c As Control) As IEnumerable(Of TextBox)
        Dim all As New List(Of TextBox)
        For Each child As Control In c.Controls
            If TypeOf child Is TextBox Then all.Add(CType(child, TextBox))
            all.AddRange(TextBoxes(child))
        Next
        Return all
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Watchdog.Stop()
        Try
            App.LogOff()
            App.Dispose()
        Catch
        End Try
        Try
            Directory.Delete(Dir, True)
        Catch
        End Try
    End Sub
End Class
