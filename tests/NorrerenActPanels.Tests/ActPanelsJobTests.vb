''' <summary>
''' One test a job of the Dash plug-in, through the components, display styles and actions as
''' ACTPanel joins them, on the Act! stand-in's sample data.
''' </summary>
Public Class ActPanelsJobTests

    Private Shared Function Handlers(ByVal App As Act.UI.ActApplication, ByVal EventName As String) As IEnumerable(Of String)
        Dim f = GetType(Act.UI.ActApplication).GetField(EventName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim d As [Delegate] = CType(f.GetValue(App), [Delegate])
        If d Is Nothing Then Return New String() {}
        Return d.GetInvocationList().Select(Function(h) h.Method.DeclaringType.Name & "." & h.Method.Name)
    End Function

    <Fact>
    Public Sub Job5_InsideAct_TheAddInStartsTheDriver_WhichHooksLogonAndLogoff()
        ActSetup.EnsureInstalled()
        ActSetup.RunOnUIThread(Sub()
                                   Assert.Same(ActSetup.App, Norreren.ActPanels.Globals.ACTUI)
                                   Assert.Same(ActSetup.App.ActFramework, Norreren.ActPanels.Globals.ACTApp)
                                   Assert.Contains("ACTDriver.ActDriver_ACTApp_AfterLogon", Handlers(ActSetup.App, "AfterLogon"))
                                   Assert.Contains("ACTDriver.ActDriver_ACTApp_BeforeLogoff", Handlers(ActSetup.App, "BeforeLogoff"))

                                   ' What View > "Norreren Dash" opens: the dashboard form, and the
                                   ' getting-started wizard on the first start.
                                   Dim Form As DashboardForm = Norreren.ActPanels.Globals.DashboardForm
                                   Dim Dash As Dashboard = CType(Form.Controls.Find("Dashboard1", True)(0), Dashboard)
                                   Assert.True(Dash.IsInitialStartup)
                                   Using w As New GettingStartedWizard(Dash)
                                       w.Controls.OfType(Of CheckBox).First().Checked = False
                                       w.Show()
                                       w.Close()
                                   End Using
                                   Assert.False(Dash.ShowGettingStartedWizard)

                                   ' At logon the driver reads Act!'s tables through the reporting provider, then
                                   ' adds View > "Norreren Dash" and, once the nav bar is there, its group.
                                   ActSetup.App.OnAfterLogon()
                                   Dim NavBar = CType(ActSetup.App.Controls.Find("ultraExplorerBar1", True)(0), Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar)
                                   Dim Until As Date = Now.AddSeconds(10)
                                   Do Until NavBar.Groups.Exists("Norreren Dash") OrElse Now > Until
                                       Application.DoEvents()
                                       Threading.Thread.Sleep(50)
                                   Loop
                                   Assert.NotNull(DashMenu())
                                   Assert.True(NavBar.Groups.Exists("Norreren Dash"))
                                   Assert.Equal("Contact", Norreren.ActPanels.Globals.QueryEngine.TableController.GetTable("CONTACT").DisplayName)

                                   ' Logoff takes both away; the other jobs go on logged on to a new copy.
                                   ActSetup.App.LogOff()
                                   Assert.Null(DashMenu())
                                   Assert.Empty(NavBar.Controls.Find("Norreren Dash", False))
                                   ActSetup.App.LogOn(ActSetup.NewSampleFile(), "Admin", "")
                               End Sub)
    End Sub

    Private Shared Function DashMenu() As Act.UI.Core.CommandBarControl
        Return ActSetup.App.Explorer.CommandBarCollection.Item("Connected Menus").ControlCollection.Item("act-ui://com.act/application/menu/View/EVTAVIKDashboard")
    End Function

    Private Shared Function Panel(ByVal Component As IDataComponent, ByVal Style As BaseDisplayStyle) As TestACTPanel
        Dim p As New TestACTPanel
        p.Component = Component
        p.DisplayStyle = Style
        p.RefreshPastLicenceCheck()
        Return p
    End Function

    <Fact>
    Public Sub Job6_AdvancedQuery_ListAndKPI_ShowTheContactsOfOneCity()
        ActSetup.EnsureInstalled()
        ActSetup.RunOnUIThread(Sub()
                                   ' The contact query with one row, City equals Manchester, as its dialog gives it.
                                   Dim Query As New ContactAdvancedQuery
                                   Query.LoadQueries()
                                   Query.QueryItems.BaseQuery = Query.DefaultQuery
                                   Dim Engine = Norreren.ActPanels.Globals.QueryEngine
                                   Dim City = Engine.TableController.GetTable("CONTACT").GetField("City")
                                   Dim Row As New Norreren.QueryFramework.QueryItem With {.Field = City, .Value = "Manchester", .[Operator] = Engine.GetOperator(City, "Equals"),
                                       .Table = New Norreren.QueryFramework.QueryTable With {.Table = City.Table, .TableAlias = "CONTACT"}}
                                   Row.SetActFwk(ActSetup.Framework)
                                   Query.QueryItems.Add(Row)
                                   Dim Expected = ActSetup.Framework.Contacts.GetContacts(Nothing).Cast(Of Act.Framework.Contacts.Contact).
                                       Where(Function(c) CStr(c.Fields("CITY")) = "Manchester").Select(Function(c) c.ID).OrderBy(Function(id) id).ToList()

                                   Dim List As TestACTPanel = Panel(Query, New ACTUltraListControl)
                                   Assert.Equal(Expected, List.Data.Cast(Of DataRow).Select(Function(r) CType(r(0), Guid)).OrderBy(Function(id) id))

                                   ' The KPI counts them by city, set in its properties as a user sets it.
                                   Dim KPI As New UltraACTAQKPI
                                   Dim Counts As New TestACTPanel With {.Component = Query, .DisplayStyle = KPI}
                                   Using f As New Form
                                       Dim Properties = KPI.PropertiesControl
                                       f.Controls.Add(Properties)
                                       f.Show()
                                       Dim Field1 = CType(Properties.Controls.Find("cboField1", True)(0), ComboBox)
                                       Field1.SelectedItem = Field1.Items.OfType(Of OLEDBField).First(Function(i) i.DisplayName = "City")
                                       f.Controls.Remove(Properties)
                                   End Using
                                   Counts.RefreshPastLicenceCheck()
                                   Dim Grid = CType(KPI.Controls.Find("grdData", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
                                   Dim Manchester = Grid.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow).Single(Function(r) String.Equals(CStr(r.Cells(0).Value), "Manchester", StringComparison.OrdinalIgnoreCase))
                                   Assert.Equal(Expected.Count, CInt(Manchester.Cells(1).Value))
                               End Sub)
    End Sub

    Private Shared Function FirstGroup() As Act.Framework.Groups.Group
        Return ActSetup.Framework.Groups.GetGroups(Nothing)(0)
    End Function

    <Fact>
    Public Sub Job1_Components_GetTheirSampleRecords_AndTheUserListShowsThemInListAndGraph()
        ActSetup.EnsureInstalled()
        ActSetup.RunOnUIThread(Sub()
                                   Dim p As New TestACTPanel
                                   p.Component = New ContactByGroupInfo With {.GroupID = FirstGroup().ID.ToString}
                                   p.RefreshDataPastLicenceCheck()
                                   Assert.Equal(FirstGroup().GetContacts(Nothing).Count, p.Data.Count)
                                   p.Component = New CompanyInfo
                                   p.RefreshDataPastLicenceCheck()
                                   Assert.Equal(ActSetup.Framework.Companies.GetCompanies(Nothing).Count, p.Data.Count)

                                   For Each Style As BaseDisplayStyle In {New ACTUltraListControl, CType(New ACTGraphControl, BaseDisplayStyle)}
                                       Dim u As TestACTPanel = Panel(New UserInfo, Style)
                                       Assert.Same(Style, u.DisplayStyle)
                                       Assert.Equal(ActSetup.Framework.Users.Users.Length, u.Data.Count)
                                   Next
                               End Sub)
    End Sub

    <Fact>
    Public Sub Job1_DataComponents_ListTheSampleRecords_InTheirDefaultColumns()
        ActSetup.EnsureInstalled()
        ActSetup.RunOnUIThread(Sub()
                                   ' The sample's 3 histories and 2 notes (about contacts of the All Contacts
                                   ' group), 2 opportunities, 1 product line and 3 activities.
                                   Dim Expected As New Dictionary(Of ACTEntityComponent, Integer) From {
                                       {New HistoryInfo, 3}, {New NoteInfo, 2}, {New OpportunityInfo, 2}, {New ProductInfo, 1}, {New ActivityInfo, 3}}
                                   For Each c As ACTEntityComponent In Expected.Keys
                                       c.DateFrom = "1/1/2000"
                                       c.DateTo = "1/1/2100"
                                       Assert.All(c.DefaultFields.Cast(Of ListColumn), Sub(lc) Assert.NotNull(lc.Field))
                                       Assert.Equal(Expected(c), Panel(c, New ACTUltraListControl).Data.Count)
                                   Next
                               End Sub)
    End Sub

    <Fact>
    Public Sub Job2_CalendarStyle_BoldsTheDaysThatHoldActivities_AndListsADay()
        ActSetup.EnsureInstalled()
        ActSetup.RunOnUIThread(Sub()
                                   Dim Activities = ActSetup.Framework.Activities.GetActivities(Nothing, Nothing)
                                   Dim p As TestACTPanel = Panel(New ActivitiesByStart With {.Components = Activities}, New Calendar)
                                   Assert.IsType(Of Calendar)(p.DisplayStyle)
                                   Dim Month As MonthCalendar = p.DisplayStyle.Controls.OfType(Of MonthCalendar).Single()
                                   Dim Expected = Activities.Cast(Of Act.Framework.Activities.Activity).Select(Function(a) a.StartTime.Date).Distinct().OrderBy(Function(d) d).ToList()
                                   Assert.Equal(Expected, Month.BoldedDates.OrderBy(Function(d) d))

                                   Dim Day As Date = Expected.First()
                                   Month.SetDate(Day)
                                   Dim List As ListBox = p.DisplayStyle.Controls.OfType(Of ListBox).Single()
                                   Assert.Equal(Activities.Cast(Of Act.Framework.Activities.Activity).Count(Function(a) a.StartTime.Date = Day), List.Items.Count)
                               End Sub)
    End Sub

    <Fact>
    Public Sub Job3_HeaderButtons_GroupAndDisplayPreferences_NoUserChoiceOutsideTheManagerEdition()
        ActSetup.EnsureInstalled()
        ActSetup.RunOnUIThread(Sub()
                                   Using f As New Form
                                       Dim p As New TestACTPanel
                                       f.Controls.Add(p)
                                       p.Component = New ActivityInfo
                                       Dim Names = p.Controls.Find("SelectGroup", True).Concat(p.Controls.Find("QuickPreferences", True)).Select(Function(c) c.Name).ToList()
                                       Assert.Equal({"SelectGroup", "QuickPreferences"}, Names)
                                       Assert.Empty(p.Controls.Find("SelectUser", True))

                                       ' A component whose name holds "Company" gets no user or group choice.
                                       p.Component = New CompanyInfo
                                       Assert.Empty(p.Controls.Find("SelectGroup", True))
                                   End Using
                               End Sub)
    End Sub

    <Fact>
    Public Sub Job4_RightClick_GoToCompany_ShowsTheCompanyInAct()
        ActSetup.EnsureInstalled()
        ActSetup.RunOnUIThread(Sub()
                                   Dim c As New CompanyInfo
                                   Dim Company = ActSetup.Framework.Companies.GetCompanies(Nothing)(1)
                                   Dim Actions = c.RightClickActions(Nothing)
                                   Assert.Equal({"Delete Company", "Go To Company"}, Actions.Select(Function(a) a.Name))
                                   Dim Selected As New ArrayList From {New ListViewItem With {.Tag = Company}}
                                   Actions(1).Handler.Invoke(Me, New RightClickAction.RightClickActionEventArgs("Go To Company", Selected))
                                   Assert.Equal(Company.ID, ActSetup.App.ApplicationState.CurrentCompany.ID)
                               End Sub)
    End Sub

    <Fact>
    Public Sub Job1_Components_FindTheirDateListAndManagerFields_ByTheirActNames()
        ActSetup.EnsureInstalled()
        ActSetup.RunOnUIThread(Sub()
                                   For Each c As Object In {New HistoryInfo, New NoteInfo, New OpportunityInfo, New CompanyInfo, New ActivityInfo}
                                       Assert.NotNull(c.DateField.FieldDescriptor)
                                       Assert.NotNull(c.fdRecordManager)
                                   Next
                                   Assert.Equal("Date", New HistoryInfo().DateField.DisplayName)
                                   Assert.Equal("Date", New NoteInfo().DateField.DisplayName)
                                   Assert.Equal("Estimated Close Date", New OpportunityInfo().DateField.DisplayName)
                                   Assert.Equal("Start Time", New ActivityInfo().DateField.DisplayName)
                                   For Each c As IDataComponent In {New CompanyInfo, New ContactByGroupInfo}
                                       Assert.All(c.DefaultFields.Cast(Of ListColumn), Sub(lc) Assert.NotNull(lc.Field))
                                   Next
                               End Sub)
    End Sub

    <Fact>
    Public Sub Job4_RightClick_UserDeletePermissions_AreRemovedAndGivenBack()
        ActSetup.EnsureInstalled()
        ActSetup.RunOnUIThread(Sub()
                                   Dim Actions = New UserInfo().RightClickActions(Nothing)
                                   Dim Selected As New ArrayList From {New ListViewItem With {.Tag = ActSetup.Framework.CurrentUser}}
                                   Actions(1).Handler.Invoke(Me, New RightClickAction.RightClickActionEventArgs(Actions(1).Name, Selected))
                                   Assert.False(ActSetup.Framework.Users.GetUser(ActSetup.Framework.CurrentUser.Name).AllowDelete)
                                   Actions(0).Handler.Invoke(Me, New RightClickAction.RightClickActionEventArgs(Actions(0).Name, Selected))
                                   Assert.True(ActSetup.Framework.Users.GetUser(ActSetup.Framework.CurrentUser.Name).AllowDelete)
                               End Sub)
    End Sub

End Class
