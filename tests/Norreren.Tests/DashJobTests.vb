Imports System.IO
Imports System.Linq
Imports Norreren.ReportService

''' <summary>
''' One test a job of the Dash, through the Dashboard as Form1 holds it. The licence stand-in always
''' refuses, so the edition is "None" and panels refuse to refresh; where a job needs a panel's data,
''' the test runs the panel's refresh past that check.
''' </summary>
Public Class DashJobTests

    Private Shared Function NewFile(ByVal Name As String) As String
        ActSetup.InstallDash()
        Return Path.Combine(ActSetup.Root, Guid.NewGuid().ToString("N") & Name)
    End Function

    Friend Shared Function SaveSalesDash(ByVal Style As BaseDisplayStyle) As String
        Dim DashFile As String = NewFile(".dash")
        ActSetup.RunOnUIThread(Sub()
                                   Dim p As ACTPanel = Nothing
                                   Using f As Form1 = DashSetup.NewDashWithPanel(Style, p)
                                       DashSetup.Dash(f).Title = "Regions"
                                       DashSetup.Dash(f).PrintOptions.ReportTitle = "Regional sales"
                                       DashSetup.Dash(f).SaveDashboard(DashFile)
                                   End Using
                               End Sub)
        Return DashFile
    End Function

    ''' <summary>
    ''' With the edition "None" the loaded panel refuses to refresh, so it has no columns to write: the
    ''' export's error window says so and the run exits without a CSV.
    ''' </summary>
    <Fact>
    Public Sub UnattendedRun_ParsesSwitches_LoadsTheDash_AndExits()
        Dim DashFile As String = SaveSalesDash(New ACTUltraListControl)
        Dim Csv As String = NewFile(".csv")
        Dim Pad As String = ActSetup.NewSampleFile()
        Dim Args As Hashtable = ProgramRun.Start({"/excel", "/o" & Csv, "/d" & DashFile, "/uChris Seller", "/psales", "/f" & Pad})
        Assert.False(File.Exists(Csv))
        Assert.Contains("CSVPrintProvider.BeginPrint", Assert.Single(CType(Args("Errors"), String())))
        Assert.Equal("Chris Seller", Args("Username"))
        Assert.Equal("sales", Args("Password"))
        Assert.Equal(Pad, Args("DatabasePath"))
        Assert.Equal(DashFile, Args("StartupDash"))
        ' The print settings are the loaded dashboard's, not Form1's defaults.
        Assert.Equal("Regional sales", Args("ReportTitle"))
    End Sub

    <Fact>
    Public Sub SavedDashboard_OpensAgainWithItsPanelAndTitle()
        Dim DashFile As String = SaveSalesDash(New ACTUltraListControl)
        ActSetup.RunOnUIThread(Sub()
                                   Using f As New Form1
                                       DashSetup.Dash(f).StartupDash = DashFile
                                       f.Show()
                                       Application.DoEvents()
                                       Assert.Equal("Regions", DashSetup.Dash(f).Title)
                                       Assert.Equal(DashFile, DashSetup.Dash(f).FileName)
                                       Dim Panels = DashSetup.Grid(f).GetAllPanels()
                                       Assert.Single(Panels)
                                       Assert.Equal("Sales", Panels(0).Title)
                                       Assert.IsType(Of ACTUltraListControl)(Panels(0).DisplayStyle)
                                   End Using
                               End Sub)
    End Sub

    ''' <summary>/d opens its dashboard also when the saves folder holds the one opened last.</summary>
    <Fact>
    Public Sub DashboardNamedAtStart_OpensInsteadOfTheLastOne()
        Dim DashFile As String = SaveSalesDash(New ACTUltraListControl)
        Dim Last As String = Path.Combine(Globals.SavesFolder, "Last.dash")
        ' As a session that opened it last leaves the settings.
        ActSetup.RunOnUIThread(Sub()
                                   Using f As New Form1
                                       DashSetup.Dash(f).LastOpenedDash = Last
                                   End Using
                               End Sub)
        File.WriteAllText(Last, File.ReadAllText(DashFile).Replace("Regional sales", "Last week"))
        Try
            Assert.Equal("Regional sales", ProgramRun.Start({"/d" & DashFile})("ReportTitle"))
        Finally
            File.Delete(Last)
        End Try
    End Sub

    ''' <summary>A dashboard opened at start keeps its own title, as when it is opened by its button.</summary>
    <Fact>
    Public Sub DashboardOpenedAtStart_ShowsItsOwnTitle()
        Dim Saved As String = SaveSalesDash(New ACTUltraListControl)
        Dim DashFile As String = Path.Combine(Globals.SavesFolder, "Regions.dash")
        File.Move(Saved, DashFile)
        Try
            Assert.Equal("Regions", ProgramRun.Start({"/d" & DashFile})("Title"))
        Finally
            File.Delete(DashFile)
        End Try
    End Sub

    <Fact>
    Public Sub DashboardOpenedThroughTheDialog_IsTheOneSaveWritesTo()
        Dim DashFile As String = SaveSalesDash(New ACTUltraListControl)
        ActSetup.RunOnUIThread(Sub()
                                   Using f As New Form1
                                       f.Show()
                                       Application.DoEvents()
                                       CType(f.Controls.Find("toolStripMainMenu", True)(0), ToolStrip).Items("btnLoad").PerformClick()
                                       Assert.Equal(DashFile, DashSetup.Dash(f).FileName)
                                   End Using
                               End Sub, 120,
                               Function(d)
                                   ' The open dialog is answered as a user would: the file's name typed in, then Open.
                                   Dim All As New List(Of Control)
                                   Dim Walk As Action(Of Control) = Sub(c)
                                                                        All.Add(c)
                                                                        For Each k As Control In c.Controls
                                                                            Walk(k)
                                                                        Next
                                                                    End Sub
                                   Walk(d)
                                   Dim Open As Button = All.OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Open")
                                   If Open Is Nothing Then Return False
                                   All.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle <> ComboBoxStyle.DropDownList).Text = DashFile
                                   Open.PerformClick()
                                   Return True
                               End Function)
    End Sub

    <Fact>
    Public Sub Preferences_AreKeptForTheNextStart()
        ActSetup.RunOnUIThread(Sub()
                                   Using f As New Form1
                                       DashSetup.Dash(f).RefreshInterval = 15
                                       DashSetup.Dash(f).StartupDash = "Weekly"
                                       DashSetup.Dash(f).SerializeGlobalSettings()
                                   End Using
                                   Using f As New Form1
                                       Assert.Equal(15, DashSetup.Dash(f).RefreshInterval)
                                       Assert.Equal("Weekly", DashSetup.Dash(f).StartupDash)
                                       DashSetup.Dash(f).StartupDash = "Last"
                                       DashSetup.Dash(f).RefreshInterval = 0
                                       DashSetup.Dash(f).SerializeGlobalSettings()
                                   End Using
                               End Sub)
    End Sub

    ''' <summary>A start reads the settings without writing them first: the error report's sender stays for the start after.</summary>
    <Fact>
    Public Sub Preferences_StartKeepsTheErrorReportSender()
        ActSetup.RunOnUIThread(Sub()
                                   Using f As New Form1
                                       Globals.ErrorName = "Ann Lee"
                                       Globals.ErrorEmail = "ann@example.com"
                                       DashSetup.Dash(f).LastOpenedDash = Path.Combine(Globals.SavesFolder, "Weekly.dash")
                                   End Using
                                   ' Two starts of the program, each with nothing read yet.
                                   For Start As Integer = 1 To 2
                                       Globals.ErrorName = Nothing
                                       Globals.ErrorEmail = Nothing
                                       Using f As New Form1
                                           Assert.Equal("Ann Lee", Globals.ErrorName)
                                           Assert.Equal("ann@example.com", Globals.ErrorEmail)
                                       End Using
                                   Next
                               End Sub)
    End Sub

    <Fact>
    Public Sub Panels_SwapCellsAndClose()
        ActSetup.RunOnUIThread(Sub()
                                   Dim First As ACTPanel = Nothing
                                   Using f As Form1 = DashSetup.NewDashWithPanel(New ACTUltraListControl, First)
                                       Dim g As DashboardGrid = DashSetup.Grid(f)
                                       g.GetStrip(0).AddCell()
                                       Dim Second As BasePanel = PanelFactory.CreateNewPanel(GetType(ACTPanel))
                                       Second.Title = "Second"
                                       g.CellPanel(0, 1) = Second
                                       ' A drag of the first panel onto the second swaps them.
                                       g.RemovePanel(0, 1)
                                       g.RemovePanel(0, 0)
                                       g.CellPanel(0, 1) = First
                                       g.CellPanel(0, 0) = Second
                                       Assert.Equal({"Second", "Sales"}, g.GetAllPanels().Select(Function(p) p.Title).ToArray())
                                       ' Closing a panel removes its cell.
                                       g.RemoveCell(0, 0)
                                       Assert.Equal(1, g.GetStrip(0).NumCells)
                                       Assert.Equal("Sales", g.GetAllPanels().Single().Title)
                                   End Using
                               End Sub)
    End Sub

    <Fact>
    Public Sub DisplayStyles_ShowTheComponentsData()
        ActSetup.RunOnUIThread(Sub()
                                   Dim p As ACTPanel = Nothing
                                   Using f As Form1 = DashSetup.NewDashWithPanel(New ACTUltraListControl, p)
                                       Assert.Equal(2, CType(p.DisplayStyle, UltraList).List.Rows.Count)
                                       Dim Kpi As New ACTUltraKPI
                                       Kpi.KPIs.AddRange(p.Component.KPIs)
                                       p.DisplayStyle = Kpi
                                       ' The number of opportunities per record manager.
                                       Assert.Equal(1, Kpi.List.Rows.Count)
                                       Assert.Equal({"Admin", "2"}, {CStr(Kpi.List.Rows(0).Cells(0).Value), CStr(Kpi.List.Rows(0).Cells(1).Value)})
                                       Assert.NotNull(Kpi.PropertiesControl)
                                       Dim Graph As New ACTGraphControl
                                       p.DisplayStyle = Graph
                                       ' The chart's properties open its colour selector.
                                       Using Host As New Form
                                           Dim Props As Control = Graph.PropertiesControl
                                           Host.Controls.Add(Props)
                                           Host.Show()
                                           CType(Props.Controls.Find("btnSelectColors", True)(0), Button).PerformClick()
                                       End Using
                                       Assert.StartsWith("Color Selector:", ActSetup.DialogsClosed.Last())
                                       ' A series per record manager, counting the opportunities.
                                       Dim Series = Graph.Chart.SeriesCollection.Cast(Of dotnetCHARTING.WinForms.Series)().Single()
                                       Assert.Equal("ADMIN", Series.Name)
                                       Assert.Equal(2.0, Series.Elements.Cast(Of dotnetCHARTING.WinForms.Element)().Sum(Function(e) e.YValue))
                                   End Using
                               End Sub)
    End Sub

    <Fact>
    Public Sub CsvExport_WritesHeaderAndQuotedRows()
        Dim Csv As String = NewFile(".csv")
        ActSetup.RunOnUIThread(Sub()
                                   ' Clara's company, as her opportunity shows it, with quotes in its name.
                                   Dim Clara = ActPanels.Globals.ACTApp.Contacts.GetContacts(Nothing).Cast(Of Act.Framework.Contacts.Contact).Single(Function(c) CStr(c.Fields("NAME")) = "Clara Diaz")
                                   Clara.Fields("COMPANY") = "Northwind ""Tiles"""
                                   Clara.Update()
                                   Dim p As ACTPanel = Nothing
                                   Using f As Form1 = DashSetup.NewDashWithPanel(New ACTUltraListControl, p)
                                       Dim Provider As New CSVPrintProvider(DashSetup.Grid(f))
                                       Provider.Filename = Csv
                                       Provider.AddPrintItem(p)
                                       Provider.Print()
                                   End Using
                                   Clara.Fields("COMPANY") = "Northwind Tiles"
                                   Clara.Update()
                               End Sub)
        Dim Lines() As String = File.ReadAllLines(Csv).Where(Function(l) l.Trim() <> "").ToArray()
        Assert.Equal("""Estimated Close Date"",""Company"",""Contact"",""Stage"",""Total"",""Category"",""Record Manager""", Lines(0))
        Assert.Contains(Lines, Function(l) l.EndsWith(",""Bright Lamps Ltd"",""Anna Berg"",""Proposal"",""12500"","""",""Admin"""))
        Assert.Contains(Lines, Function(l) l.Contains(",""Northwind """"Tiles"""""",""Clara Diaz"","))
    End Sub

    <Fact>
    Public Sub CsvExport_WritesEveryListPanel()
        Dim Csv As String = NewFile(".csv")
        ActSetup.RunOnUIThread(Sub()
                                   Dim p As ACTPanel = Nothing
                                   Using f As Form1 = DashSetup.NewDashWithPanel(New ACTUltraListControl, p)
                                       DashSetup.Grid(f).GetStrip(0).AddCell()
                                       Dim Second As ACTPanel = CType(PanelFactory.CreateNewPanel(GetType(ACTPanel)), ACTPanel)
                                       DashSetup.Grid(f).CellPanel(0, 1) = Second
                                       Second.Component = New OpportunityInfo With {.DateFrom = "1/1/2027", .DateTo = "12/31/2027"}
                                       Second.DisplayStyle = New ACTUltraListControl
                                       For Each Name As String In {"RefreshData", "RefreshDisplay"}
                                           GetType(ACTPanel).GetMethod(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Second, Nothing)
                                       Next
                                       Dim Provider As New CSVPrintProvider(DashSetup.Grid(f))
                                       Provider.Filename = Csv
                                       Provider.AddPrintItem(p)
                                       Provider.AddPrintItem(Second)
                                       Provider.Print()
                                   End Using
                               End Sub)
        ' Each panel's header and rows, one after the other.
        Dim Lines() As String = File.ReadAllLines(Csv)
        Assert.Equal(2, Lines.Count(Function(l) l.StartsWith("""Estimated Close Date"",")))
        Assert.Equal(2, Lines.Count(Function(l) l.Contains(",""Anna Berg"",")))
    End Sub

    <Fact>
    Public Sub EmailReport_IsSentOverSmtpWithItsAttachment()
        Dim Attachment As String = NewFile(".pdf")
        File.WriteAllText(Attachment, "%PDF-1.4 report")
        Using Server As New SmtpSink
            Dim Response As String = New Emailer().SendEmail(New EmailPackage With {
                .From_Email = "dash@example.test", .From_Name = "Dash", .To_Email = "boss@example.test", .To_Name = "Boss",
                .Subject = "Dash Report From:  Dash", .Body = "Your dash report is attached.", .Attachment = Attachment,
                .SmtpHost = "localhost", .SmtpPort = Server.Port, .SmtpTimeout = 20})
            Assert.Equal("", Response)
            Dim Mail As String = Server.Messages.Single()
            Assert.Contains("Dash Report From:", Mail)
            Assert.Contains(Path.GetFileName(Attachment), Mail)
        End Using
        ' With no server, the error's text comes back instead of "".
        Assert.NotEqual("", New Emailer().SendEmail(New EmailPackage With {.From_Email = "a@example.test", .To_Email = "b@example.test",
                                                                          .SmtpHost = "localhost", .SmtpPort = 1, .SmtpTimeout = 5}))
    End Sub

    <Fact>
    Public Sub HtmlReport_IsUploadedToTheReportService()
        Dim Folder As String = NewFile("-reports")
        Dim Service As Global.ReportService.ReportUploaderService = ActSetup.StartReportService(Folder)
        Try
            Dim Uploader As New ReportUploader
            Dim Account As Account = Uploader.CreateAccount(New Account With {.CompanyName = "Acme", .SerialNumber = "S-1"})
            Dim User As User = Uploader.CreateUser(New User With {.AccountId = Account.AccountId, .Name = "Anna"})
            ActSetup.RunOnUIThread(Sub()
                                       Dim p As ACTPanel = Nothing
                                       Using f As Form1 = DashSetup.NewDashWithPanel(New ACTUltraListControl, p)
                                           DashSetup.Dash(f).PrintOptions.ReportTitle = "Regional sales"
                                           Dim Provider As New HTMLPrintProvider(DashSetup.Grid(f))
                                           Provider.AccountId = Account.AccountId
                                           Provider.UserId = User.UserId
                                           Provider.UserName = "Anna"
                                           Provider.Category = "Sales"
                                           Provider.AddPrintItem(p)
                                           Provider.Print()
                                       End Using
                                   End Sub)
            Dim Html As String = File.ReadAllText(Directory.GetFiles(Folder, "report.html", SearchOption.AllDirectories).Single())
            Assert.Contains("Bright Lamps Ltd", Html)
            Assert.Contains("Sales", Html)
            Assert.Equal({"Sales"}, Uploader.GetCategoriesByAccountId(Account.AccountId))
        Finally
            Service.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub Error_ShowsOnTheStatusBar_AndGoesIntoTheReport()
        ActSetup.RunOnUIThread(Sub()
                                   Using f As New Form1
                                       f.Show()
                                       Application.DoEvents()
                                       Dim ex As New InvalidOperationException("Query timed out")
                                       ErrorController.HandleError(ex, "Could not refresh", False)
                                       Assert.Equal("Could not refresh", DashSetup.Dash(f).StatusText)
                                       Using Collector As New ErrorInformationCollector(ex)
                                           Assert.Contains("Query timed out", Collector.ReportText())
                                           Assert.Contains("None", Collector.ReportText())
                                       End Using
                                   End Using
                               End Sub)
    End Sub

End Class
