Imports System.IO
Imports System.Linq

''' <summary>
''' The rules the Dash's jobs rest on: switch parsing, a dashboard's save and load, edition gating.
''' </summary>
Public Class DashRuleTests

    <Fact>
    Public Sub Switches_PrintIsNotReadAsAPassword_AndAShortSwitchFails()
        Dim DashFile As String = DashJobTests.SaveSalesDash(New ACTUltraListControl)
        Dim Pdf As String = Path.ChangeExtension(DashFile, ".pdf")
        Dim Args As Hashtable = ProgramRun.Start({"/print", "/o" & Pdf, "/d" & DashFile, "/f" & ActSetup.NewSampleFile(), "/uAdmin"})
        Assert.True(CBool(Args("PrintAtStartup")))
        Assert.False(Args.ContainsKey("Password"))
        ' The run ends; the PDF itself needs a printer's paper sizes, which this machine lacks.
        Assert.Contains("No printers are installed", Assert.Single(CType(Args("Errors"), String())))
        ' A switch shorter than two characters cannot be read.
        Assert.ThrowsAny(Of ArgumentOutOfRangeException)(Sub() Driver.Main({"x"}))
    End Sub

    <Fact>
    Public Sub Dashboard_SaveKeepsLayoutColoursAndPanel()
        Dim File1 As String = Path.Combine(ActSetup.Root, Guid.NewGuid().ToString("N") & ".dash")
        Dim File2 As String = Path.ChangeExtension(File1, ".2.dash")
        ActSetup.RunOnUIThread(Sub()
                                   Dim p As ACTPanel = Nothing
                                   Using f As Form1 = DashSetup.NewDashWithPanel(New ACTUltraListControl, p)
                                       DashSetup.Grid(f).Color1 = Color.Red
                                       DashSetup.Grid(f).AddStrip()
                                       DashSetup.Dash(f).SaveDashboard(File1)
                                   End Using
                                   Using f As New Form1
                                       DashSetup.Dash(f).StartupDash = File1
                                       f.Show()
                                       Application.DoEvents()
                                       Dim g As DashboardGrid = DashSetup.Grid(f)
                                       Assert.Equal(Color.Red.ToArgb, g.Color1.ToArgb)
                                       Assert.Equal(2, g.NumStrips)
                                       Assert.Equal(ACTPanel.PanelName, Globals.PluginController.GetPanelName(g.GetAllPanels().Single().GetType))
                                       DashSetup.Dash(f).SaveDashboard(File2)
                                   End Using
                               End Sub)
        ' Saving what was loaded gives the same structure again.
        Dim Structure1 As String = File.ReadAllText(File1).Substring(File.ReadAllText(File1).IndexOf("<Structure"))
        Dim Structure2 As String = File.ReadAllText(File2).Substring(File.ReadAllText(File2).IndexOf("<Structure"))
        Assert.Equal(Structure1.Split(New String() {"ID="}, StringSplitOptions.None).Length, Structure2.Split(New String() {"ID="}, StringSplitOptions.None).Length)
        Assert.Contains("PanelType=""ACT Panel""", Structure2)
    End Sub

    ''' <summary>Print settings whose list holds only blank entries are written with an empty PrintItems element, and load again.</summary>
    <Fact>
    Public Sub PrintSettings_WithOnlyBlankItems_LoadAgain()
        Dim Options As New PrintOptions With {.ReportTitle = "Weekly"}
        Options.PrintItems.Add("")
        Dim Saved As New Text.StringBuilder
        Using xw As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(Saved)
            Options.Serialize(xw)
        End Using
        Dim Loaded As New PrintOptions
        Dim Read As Action = Sub()
                                 Dim xr As System.Xml.XmlReader = System.Xml.XmlReader.Create(New StringReader(Saved.ToString()))
                                 xr.MoveToContent()
                                 Loaded.Deserialize(xr)
                             End Sub
        Assert.True(Threading.Tasks.Task.Run(Read).Wait(TimeSpan.FromSeconds(20)), "Loading the print settings does not end.")
        Assert.Equal("Weekly", Loaded.ReportTitle)
        Assert.Empty(Loaded.PrintItems)
    End Sub

    <Fact>
    Public Sub EditionNone_PanelsRefuseToRefresh()
        ActSetup.RunOnUIThread(Sub()
                                   DashSetup.EnsureInstalled()
                                   Dim p As New ACTPanel With {.Component = New OpportunityInfo}
                                   Assert.Equal("None", Globals.Edition)
                                   p.BeginRefreshData(True)
                                   Threading.Thread.Sleep(200)
                                   Assert.Null(p.Data)
                                   Assert.False(p.Refreshing)
                               End Sub)
    End Sub

    <Fact>
    Public Sub EditionNone_AllowsEveryPanelType_ButNoHigherEdition()
        ActSetup.RunOnUIThread(AddressOf DashSetup.EnsureInstalled)
        Assert.Equal(Of Object)(GetType(ACTPanel), Globals.PluginController.GetPanelType(ACTPanel.PanelName))
        Assert.Contains(GetType(OpportunityInfo), Globals.PluginController.GetComponentTypes().Cast(Of Type)())
        Assert.True(Globals.PluginController.IsAllowed(GetType(ACTPanel)))
        Assert.True(Globals.IsInReducedMode)
        Assert.True(Globals.IsExpressEdition)
        Assert.False(Globals.IsPersonalEdition)
        Assert.False(Globals.IsManagerEdition)
    End Sub

    <Fact>
    Public Sub EmailSetup_StoredTextReadsBackAsPortAndFlags()
        ' The e-mail setup stores CheckBox.Checked.ToString and the port as text.
        Assert.True(Parser.GetBoolValue(True.ToString()))
        Assert.False(Parser.GetBoolValue(False.ToString()))
        Assert.True(Parser.GetBoolValue("y"))
        Assert.False(Parser.GetBoolValue(Nothing))
        Assert.Equal(587, Parser.GetIntValue("587"))
        Assert.Equal(0, Parser.GetIntValue("25.5"))
        Assert.Equal(60, Parser.GetIntValue(DBNull.Value, 60))
    End Sub

    ''' <summary>A refresh whose error names a key is tried again, a few times, and then reported as other errors are.</summary>
    <Fact>
    Public Sub Refresh_FailingOnAKeyEveryTime_Ends()
        Dim p As KeyFailingPanel = Nothing
        ActSetup.RunOnUIThread(Sub()
                                   DashSetup.EnsureInstalled()
                                   p = New KeyFailingPanel
                               End Sub)
        Globals.SuppressErrorsUntilTime = Now.AddMinutes(2)
        Try
            ' The refresh as BeginRefreshData starts it, past the licence check, on a pool thread.
            Dim Refresh As [Delegate] = CType(GetType(BasePanel).GetField("RefreshDataThread", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(p), [Delegate])
            Assert.True(Threading.Tasks.Task.Run(Sub() Refresh.DynamicInvoke()).Wait(TimeSpan.FromSeconds(30)), "The refresh does not end.")
            Assert.Equal(3, p.Tries)
        Finally
            Globals.SuppressErrorsUntilTime = Date.MinValue
        End Try
    End Sub

    Private Class KeyFailingPanel
        Inherits BasePanel
        Public Tries As Integer
        Protected Overrides Sub RefreshData()
            Tries += 1
            Throw New KeyNotFoundException("The given key was not present in the dictionary.")
        End Sub
    End Class

End Class
