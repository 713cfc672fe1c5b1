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
    Public Sub InsideAct_TheAddInStartsTheDriver_WhichHooksLogonAndLogoff()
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

                                   ' Logoff takes both away, and the next logon adds one group again; the other
                                   ' jobs go on logged on to that new copy.
                                   ActSetup.App.LogOff()
                                   Assert.Null(DashMenu())
                                   Assert.Empty(NavBar.Controls.Find("Norreren Dash", False))
                                   Assert.False(NavBar.Groups.Exists("Norreren Dash"))
                                   ActSetup.App.LogOn(ActSetup.NewSampleFile(), "Admin", "")
                                   Until = Now.AddSeconds(10)
                                   Do Until NavBar.Groups.Exists("Norreren Dash") OrElse Now > Until
                                       Application.DoEvents()
                                       Threading.Thread.Sleep(50)
                                   Loop
                                   Assert.Single(NavBar.Groups.All, Function(g) g.Key = "Norreren Dash")
                               End Sub)
    End Sub

    ''' <summary>View > "Norreren Dash" clicked, which opens the Dash in Act!; its dashboard.</summary>
    Private Shared Function OpenDashFromView() As Dashboard
        Dim View = ActSetup.App.MainMenuStrip.Items.OfType(Of ToolStripMenuItem).First(Function(m) m.Text = "&View")
        View.DropDownItems.OfType(Of ToolStripMenuItem).First(Function(m) m.Text = "Norreren Dash").PerformClick()
        Return CType(Norreren.ActPanels.Globals.DashboardForm.Controls.Find("Dashboard1", True)(0), Dashboard)
    End Function

    <Fact>
    Public Sub ViewNorrerenDash_OpenedTwiceInOneSession_SetsTheDashsSettingsAgain()
        ActSetup.EnsureInstalled()
        ActSetup.RunOnUIThread(Sub()
                                   OpenDashFromView()
                                   Dim Dash As Dashboard = OpenDashFromView()
                                   Assert.Equal(ActSetup.Framework.CurrentDatabase, Dash.CustomGlobalSettings("DatabaseName"))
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

    ''' <summary>The component's default query with one row, the field equal (or the operator) to the value, as its dialog gives it.</summary>
    Private Shared Function OneRowQuery(ByVal Query As AdvancedQueryInfo, ByVal Table As String, ByVal FieldName As String, ByVal Value As String, Optional ByVal OperatorName As String = "Equals") As AdvancedQueryInfo
        Query.LoadQueries()
        Query.QueryItems.BaseQuery = Query.DefaultQuery
        Dim Engine = Norreren.ActPanels.Globals.QueryEngine
        Dim Field = Engine.TableController.GetTable(Table).GetField(FieldName)
        Dim Row As New Norreren.QueryFramework.QueryItem With {.Field = Field, .Value = Value, .[Operator] = Engine.GetOperator(Field, OperatorName),
            .Table = New Norreren.QueryFramework.QueryTable With {.Table = Field.Table, .TableAlias = Table}}
        Row.SetActFwk(ActSetup.Framework)
        Query.QueryItems.Add(Row)
        Return Query
    End Function

    <Fact>
    Public Sub AdvancedQuery_ListAndKPI_ShowTheContactsOfOneCity()
        ActSetup.EnsureInstalled()
        ActSetup.RunOnUIThread(Sub()
                                   ' The contact query with one row, City equals Manchester, as its dialog gives it.
                                   Dim Query As AdvancedQueryInfo = OneRowQuery(New ContactAdvancedQuery, "CONTACT", "City", "Manchester")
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

    <Fact>
    Public Sub AdvancedQuery_ListGetsItsRows_AndTheRetrievalEnds()
        ActSetup.EnsureInstalled()
        ActSetup.RunOnUIThread(Sub()
                                   Dim Query As AdvancedQueryInfo = OneRowQuery(New ContactAdvancedQuery, "CONTACT", "City", "Manchester")
                                   Dim Begun As Integer = 0
                                   Dim Ended As Integer = 0
                                   AddHandler Query.RetrieveDataBegin, Sub() Begun += 1
                                   AddHandler Query.RetrieveDataComplete, Sub() Ended += 1
                                   Dim List As TestACTPanel = Panel(Query, New ACTUltraListControl)
                                   Assert.NotEmpty(List.Data)
                                   Assert.True(Begun > 0)
                                   Assert.Equal(Begun, Ended)
                               End Sub)
    End Sub

    <Fact>
    Public Sub ContactQuery_EditedAndCancelled_KeepsTheSavedQuery()
        ActSetup.EnsureInstalled()
        Dim Query As New ContactQueryInfo
        ActSetup.RunOnUIThread(Sub() Query.PropertiesForm.ShowDialog(),
                               120,
                               Function(f)
                                   ' The user adds a row, City equal to Leeds, and cancels.
                                   If Not TypeOf f Is Norreren.AdvancedQuery.QueryDialog Then Return False
                                   f.Controls.OfType(Of DataGridView).First().Rows.Add(Nothing, "", "City", "EqualTo", "Leeds", "")
                                   CType(f.CancelButton, Button).PerformClick()
                                   Return True
                               End Function)
        Assert.Equal("", Query.XML)
        Assert.Null(Query.Criteria)
    End Sub

    ''' <summary>The panel's query button: the panel's own preferences picture, clicked.</summary>
    Private Shared Sub ClickPreferences(ByVal p As TestACTPanel)
        Click(p.Controls.Find("picPreferences", True)(0))
    End Sub

    ''' <summary>A control clicked (a picture or label, which has no PerformClick).</summary>
    Private Shared Sub Click(ByVal c As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub AdvancedQueryDialog_OKOnARowWithNoOperator_StaysOpenAndTheQueryIsNotTaken()
        ActSetup.EnsureInstalled()
        Dim Query As AdvancedQueryInfo = Nothing, Closed As Boolean = True, Asked As Boolean
        ActSetup.RunOnUIThread(Sub()
                                   Query = OneRowQuery(New ContactAdvancedQuery, "CONTACT", "City", "Manchester")
                                   ClickPreferences(Panel(Query, New ACTUltraListControl))
                               End Sub, 60,
                               Function(f)
                                   If Not TypeOf f Is Norreren.AdvancedQuery.AdvancedQuery Then Return False
                                   If Asked Then Return True
                                   Asked = True
                                   Dim Dialog = CType(f, Norreren.AdvancedQuery.AdvancedQuery)
                                   ' A second row, its operator not chosen.
                                   Dialog.QueryItems.Add(New Norreren.QueryFramework.QueryItem With {.Field = Dialog.QueryItems(0).Field, .Table = Dialog.QueryItems(0).Table, .Value = "Leeds"})
                                   Dim IsClosed As Boolean
                                   AddHandler f.FormClosed, Sub() IsClosed = True
                                   f.BeginInvoke(New Action(Sub()
                                                                CType(f.Controls.Find("btnOK", True)(0), Button).PerformClick()
                                                                Closed = IsClosed
                                                                CType(f.Controls.Find("btnCancel", True)(0), Button).PerformClick()
                                                            End Sub))
                                   Return True
                               End Function)
        Assert.False(Closed)
        Assert.Single(Query.QueryItems)
    End Sub

    <Fact>
    Public Sub HistoryQuery_FindsTheHistoriesOfATypeByItsName()
        ActSetup.EnsureInstalled()
        ActSetup.RunOnUIThread(Sub()
                                   Dim List As TestACTPanel = Panel(OneRowQuery(New HistoryAdvancedQuery, "HISTORY", "History Type", "Meeting Held"), New ACTUltraListControl)
                                   Assert.Equal({"Meeting held"}, List.Data.Cast(Of DataRow).Select(Function(r) CStr(r("REGARDING"))))
                               End Sub)
    End Sub

    <Fact>
    Public Sub HistoryQuery_DateOperators_FindTheHistoriesTheyName()
        ActSetup.EnsureInstalled()
        ActSetup.RunOnUIThread(Sub()
                                   ' Histories about a contact dated (UTC) in 2021, two days ago and in three days.
                                   Dim Today As Date = Date.UtcNow
                                   Dim Dates As Date() = {New Date(2021, 3, 14, 15, 9, 26, DateTimeKind.Utc), Today.AddDays(-2), Today.AddDays(3)}
                                   Dim Made = Dates.Select(Function(d)
                                                               Dim h = ActSetup.Framework.Histories.CreateHistory(ActSetup.Framework.Contacts.GetContacts(Nothing)(0), "Dated " & d.ToString("s"), "")
                                                               h.StartTime = d.ToLocalTime()
                                                               h.Update()
                                                               Return h
                                                           End Function).ToList()
                                   Try
                                       Dim Cases As (Name As String, Value As String, Finds As Func(Of Date, Boolean))() = {
                                           ("Day Equals", "14", Function(d) d.Day = 14), ("Month Equals", "3", Function(d) d.Month = 3),
                                           ("Year Equals", "2021", Function(d) d.Year = 2021), ("Hour Equals", "15", Function(d) d.Hour = 15),
                                           ("Minute Equals", "9", Function(d) d.Minute = 9), ("Second Equals", "26", Function(d) d.Second = 26),
                                           ("Within Last (Days)", "5", Function(d) d <= Today AndAlso d >= Today.AddDays(-5)),
                                           ("Within Next (Days)", "5", Function(d) d >= Today AndAlso d <= Today.AddDays(5)),
                                           ("Older Than (Days)", "30", Function(d) d <= Today.AddDays(-30)), ("Newer Than (Days)", "30", Function(d) d >= Today.AddDays(-30))}
                                       For Each c In Cases
                                           Dim List As TestACTPanel = Panel(OneRowQuery(New HistoryAdvancedQuery, "HISTORY", "Start Date/Time", c.Value, c.Name), New ACTUltraListControl)
                                           Assert.Equal(Dates.Where(c.Finds).Select(Function(d) "Dated " & d.ToString("s")).OrderBy(Function(r) r),
                                                        List.Data.Cast(Of DataRow).Select(Function(r) CStr(r("REGARDING"))).Where(Function(r) r.StartsWith("Dated ")).OrderBy(Function(r) r))
                                       Next
                                   Finally
                                       Made.ForEach(Sub(h) h.Delete())
                                   End Try
                               End Sub)
    End Sub

    <Fact>
    Public Sub ContactsWithActivities_DateOperators_FindTheContactsTheyName()
        ActSetup.EnsureInstalled()
        ActSetup.RunOnUIThread(Sub()
                                   ' Calls with two contacts, two days ago and in three days.
                                   Dim Activities = ActSetup.Framework.Activities
                                   Dim Contacts = ActSetup.Framework.Contacts.GetContacts(Nothing).Cast(Of Act.Framework.Contacts.Contact).Take(2).ToList()
                                   Dim Made = {Date.Now.AddDays(-2), Date.Now.AddDays(3)}.Select(Function(d, i)
                                                                                                    Dim a = Activities.CreateActivity(Activities.GetActivityType("Call"), d, d.AddMinutes(30), ActSetup.Framework.CurrentUser.ID)
                                                                                                    a.ActivityContacts.Add(Contacts(i))
                                                                                                    a.Update()
                                                                                                    Return a
                                                                                                End Function).ToList()
                                   Try
                                       For Each c In {("Within Last (Days)", Contacts(0), New Func(Of Date, Boolean)(Function(d) d <= Date.Now AndAlso d >= Date.Now.AddDays(-5))),
                                                      ("Within Next (Days)", Contacts(1), New Func(Of Date, Boolean)(Function(d) d >= Date.Now AndAlso d <= Date.Now.AddDays(5)))}
                                           ' The contact query on "Contacts with Activities", one row on the activity's start, as its dialog gives it.
                                           Dim Query As AdvancedQueryInfo = OneRowQuery(New ContactAdvancedQuery, "ACTIVITY", "Start Time", "5", c.Item1)
                                           Query.QueryItems.BaseQuery = Norreren.ActPanels.Globals.QueryEngine.BaseQueries.First(Function(b) b.Name = "Contacts with Activities")
                                           Dim Expected = Activities.GetActivities(Nothing, Nothing).Cast(Of Act.Framework.Activities.Activity).Where(Function(a) c.Item3(a.StartTime)).
                                               SelectMany(Function(a) a.ActivityContacts.Select(Function(k) k.Contact.ID)).Distinct().OrderBy(Function(id) id)
                                           Dim Found = Panel(Query, New ACTUltraListControl).Data.Cast(Of DataRow).Select(Function(r) CType(r(0), Guid)).Distinct().OrderBy(Function(id) id)
                                           Assert.Contains(c.Item2.ID, Found)
                                           Assert.Equal(Expected, Found)
                                       Next
                                   Finally
                                       Made.ForEach(Sub(a) a.Delete())
                                   End Try
                               End Sub)
    End Sub

    <Fact>
    Public Sub ProductQuery_LinkedToGroups_ListsTheProductsOfTheGroupsOpportunities()
        ActSetup.EnsureInstalled()
        ActSetup.RunOnUIThread(Sub()
                                   ' The sample's opportunity with a product line, linked to the group Key Accounts in the data file.
                                   Dim Opportunity = ActSetup.Framework.Opportunities.GetOpportunities(Nothing).Cast(Of Act.Framework.Opportunities.Opportunity).Single(Function(o) o.GetProducts(Nothing).Length > 0)
                                   Dim Group = ActSetup.Framework.Groups.GetGroups(Nothing).Cast(Of Act.Framework.Groups.Group).Single(Function(g) g.Name = "Key Accounts")
                                   Dim Store As Object = GetType(Act.Framework.ActFramework).GetField("Store", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(ActSetup.Framework)
                                   Store.Link("GroupOpportunity", Group.ID, Opportunity.ID)
                                   Store.Save()
                                   Try
                                       Dim Query As AdvancedQueryInfo = OneRowQuery(New ProductAdvancedQuery, "PRODUCT_SERVICE", "Name", "Desk Lamp")
                                       Query.QueryItems.BaseQuery = Norreren.ActPanels.Globals.QueryEngine.BaseQueries.First(Function(b) b.Name = "Products linked to Groups")
                                       Assert.Equal({Opportunity.ID}, Panel(Query, New ACTUltraListControl).Data.Cast(Of DataRow).Select(Function(r) CType(r(0), Guid)))
                                   Finally
                                       Store.Unlink("GroupOpportunity", Group.ID, Opportunity.ID)
                                       Store.Save()
                                   End Try
                               End Sub)
    End Sub

    <Fact>
    Public Sub ProductQuery_StageColumn_SortsTwoRowsOfOneStageAsEqual()
        ActSetup.EnsureInstalled()
        ActSetup.RunOnUIThread(Sub()
                                   Dim Query As New ProductAdvancedQuery
                                   Query.QueryItems.BaseQuery = New Norreren.QueryFramework.BaseQuery With {.Name = "Stages", .QuerySQL = "SELECT OPPORTUNITY.OPPORTUNITYID, OPPORTUNITY.STAGE AS OPPORTUNITY__STAGE FROM OPPORTUNITY"}
                                   Dim Stage As OLEDBField = Query.Fields.Cast(Of OLEDBField).Single(Function(f) f.Name = "OPPORTUNITY__STAGE")
                                   Dim Stages = ActSetup.Framework.StageManager.Processes(0).Stages
                                   Assert.Equal(0, Stage.Compare(Query, Stages(1).Name, Stages(1).Name))
                                   Assert.Equal(-1, Stage.Compare(Query, Stages(0).Name, Stages(1).Name))
                               End Sub)
    End Sub

    <Fact>
    Public Sub AdvancedQueryComponents_FindTheirDefaultColumnsAndChartFields()
        ActSetup.EnsureInstalled()
        ActSetup.RunOnUIThread(Sub()
                                   For Each Query As AdvancedQueryInfo In {New ContactAdvancedQuery, New CompanyAdvancedQueryInfo, New GroupAdvancedQueryInfo, New HistoryAdvancedQuery, New NoteAdvancedQueryInfo}
                                       Query.LoadQueries()
                                       Query.QueryItems.BaseQuery = Query.DefaultQuery
                                       Assert.All(Query.DefaultFields.Cast(Of ListColumn), Sub(lc) Assert.NotNull(lc.Field))
                                       Assert.All(Query.GraphShortFieldList.Cast(Of Object), Sub(f) Assert.NotNull(f))
                                   Next
                               End Sub)
    End Sub

    <Fact>
    Public Sub AdvancedQuery_AComputedColumn_IsAmongItsFields()
        ActSetup.EnsureInstalled()
        ActSetup.RunOnUIThread(Sub()
                                   Dim Query As New ContactAdvancedQuery
                                   Query.QueryItems.BaseQuery = New Norreren.QueryFramework.BaseQuery With {.Name = "Towns", .QuerySQL = "SELECT CONTACT.CONTACTID, CONTACT.CITY, UPPER(CONTACT.CITY) AS TOWN FROM CONTACT"}
                                   Assert.Equal("TOWN", Query.Fields.Cast(Of OLEDBField).Single(Function(f) f.Name = "TOWN").DisplayName)
                               End Sub)
    End Sub

    Private Shared Function FirstGroup() As Act.Framework.Groups.Group
        Return ActSetup.Framework.Groups.GetGroups(Nothing)(0)
    End Function

    <Fact>
    Public Sub Components_GetTheirSampleRecords_AndTheUserListShowsThemInListAndGraph()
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
    Public Sub DataComponents_ListTheSampleRecords_InTheirDefaultColumns()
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
    Public Sub CalendarStyle_BoldsTheDaysThatHoldActivities_AndListsADay()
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
    Public Sub HeaderButtons_GroupAndDisplayPreferences_NoUserChoiceOutsideTheManagerEdition()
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
    Public Sub RightClick_GoToCompany_ShowsTheCompanyInAct()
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
    Public Sub RightClick_UpdateFieldsOnAnActivitysText_KeepsItsLength()
        ActSetup.EnsureInstalled()
        Dim Activities = ActSetup.Framework.Activities
        Dim Made = Activities.CreateActivity(Activities.GetActivityType("Call"), #1/20/2027 9:00#, #1/20/2027 9:30#, ActSetup.Framework.CurrentUser.ID)
        Made.Update()
        ' The activity as the list holds it.
        Dim a = Activities.GetActivities(Nothing, Nothing).Cast(Of Act.Framework.Activities.Activity).First(Function(x) x.ID = Made.ID)
        Try
            ActSetup.RunOnUIThread(Sub()
                                       Dim Update = New ActivityInfo().RightClickActions(Nothing).First(Function(x) x.Name = "Update Fields")
                                       Update.Handler.Invoke(Me, New RightClickAction.RightClickActionEventArgs(Update.Name, New ArrayList From {New ListViewItem With {.Tag = a}}))
                                   End Sub, 60,
                                   Function(f)
                                       ' The user picks Regarding, types the new text and clicks OK.
                                       If Not TypeOf f Is UpdateFields Then Return False
                                       Dim Fields = CType(f.Controls.Find("lstFields", True)(0), ListBox)
                                       Fields.SelectedItem = Fields.Items.Cast(Of Act.Framework.ComponentModel.DBFieldDescriptor).First(Function(d) d.DisplayName = "Regarding")
                                       f.Controls.Find("txtCharText", True)(0).Text = "Call back"
                                       CType(f.Controls.Find("btnOK", True)(0), Button).PerformClick()
                                       Return True
                                   End Function)
            Assert.Equal("Call back", a.Regarding)
            Assert.Equal(TimeSpan.FromMinutes(30), a.EndTime - a.StartTime)
        Finally
            a.Delete()
        End Try
    End Sub

    <Fact>
    Public Sub UpdateDBDates_ShiftsAnActivityDatedAfter2020()
        ActSetup.EnsureInstalled()
        Dim Activities = ActSetup.Framework.Activities
        Dim Made = Activities.CreateActivity(Activities.GetActivityType("Call"), #1/20/2027 9:00#, #1/20/2027 9:30#, ActSetup.Framework.CurrentUser.ID)
        Made.Update()
        Try
            ActSetup.RunOnUIThread(Sub()
                                       ' Activities alone checked, one day typed, Update clicked; then one day back.
                                       Using Style As New UpdateDBDates
                                           For Each Name As String In {"optOpportunities", "optHistories", "optNotes"}
                                               CType(Style.Controls.Find(Name, True)(0), CheckBox).Checked = False
                                           Next
                                           CType(Style.Controls.Find("optActivities", True)(0), CheckBox).Checked = True
                                           Style.Controls.Find("txtDays", True)(0).Text = "1"
                                           Click(Style.Controls.Find("btnUpdate", True)(0))
                                           Assert.Equal(#1/21/2027 9:00#, Activities.GetActivities(Nothing, Nothing).Cast(Of Act.Framework.Activities.Activity).Single(Function(x) x.ID = Made.ID).StartTime)
                                           Style.Controls.Find("txtDays", True)(0).Text = "-1"
                                           Click(Style.Controls.Find("btnUpdate", True)(0))
                                       End Using
                                   End Sub)
        Finally
            Made.Delete()
        End Try
    End Sub

    <Fact>
    Public Sub Components_FindTheirDateListAndManagerFields_ByTheirActNames()
        ActSetup.EnsureInstalled()
        ActSetup.RunOnUIThread(Sub()
                                   For Each c As Object In {New HistoryInfo, New NoteInfo, New OpportunityInfo, New CompanyInfo, New ActivityInfo}
                                       Assert.NotNull(c.DateField.FieldDescriptor)
                                       Assert.NotNull(c.fdRecordManager)
                                   Next
                                   Assert.Equal("Start Date/Time", New HistoryInfo().DateField.DisplayName)
                                   Assert.Equal("Note Date", New NoteInfo().DateField.DisplayName)
                                   Assert.Equal("Estimated Close Date", New OpportunityInfo().DateField.DisplayName)
                                   Assert.Equal("Start Time", New ActivityInfo().DateField.DisplayName)
                                   For Each c As IDataComponent In {New CompanyInfo, New ContactByGroupInfo}
                                       Assert.All(c.DefaultFields.Cast(Of ListColumn), Sub(lc) Assert.NotNull(lc.Field))
                                   Next
                               End Sub)
    End Sub

    <Fact>
    Public Sub RightClick_UserDeletePermissions_AreRemovedAndGivenBack()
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

    <Fact>
    Public Sub ListStyle_ShowsTheComponentsColumns_AndSavesThem()
        ActSetup.EnsureInstalled()
        ActSetup.RunOnUIThread(Sub()
                                   Dim Component As New CompanyInfo
                                   Dim p As TestACTPanel = Panel(Component, New ACTUltraListControl)
                                   Dim Grid = CType(p.DisplayStyle.Controls.Find("grdData", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
                                   Dim Expected = Component.DefaultFields.Cast(Of ListColumn).Select(Function(c) c.Field.DisplayName)
                                   Assert.Equal(Expected, Grid.DisplayLayout.Bands(0).Columns.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridColumn).Select(Function(c) c.Header.Caption))
                                   Assert.Equal(Expected.Count, Text.RegularExpressions.Regex.Matches(p.DisplayStyle.SerializeToString(), "<Column ").Count)
                               End Sub)
    End Sub

    <Fact>
    Public Sub ActivityList_ShowsAnActivityWithoutDetailsOrContacts()
        ActSetup.EnsureInstalled()
        ActSetup.RunOnUIThread(Sub()
                                   Dim Activities = ActSetup.Framework.Activities
                                   Dim a = Activities.CreateActivity(Activities.GetActivityType("Call"), #1/20/2027 9:00#, #1/20/2027 9:30#, ActSetup.Framework.CurrentUser.ID)
                                   a.Update()
                                   Try
                                       Dim p As TestACTPanel = Panel(New ActivityInfo With {.DateFrom = "1/20/2027", .DateTo = "1/21/2027"}, New ACTUltraListControl)
                                       Dim Grid = CType(p.DisplayStyle.Controls.Find("grdData", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
                                       Assert.Equal(1, Grid.Rows.Count)
                                       Assert.Equal("", Grid.Rows(0).Cells("Details").Text)
                                       Assert.Equal("", Grid.Rows(0).Cells("ScheduledContacts").Text)
                                   Finally
                                       a.Delete()
                                   End Try
                               End Sub)
    End Sub

    <Fact>
    Public Sub MarginFields_OfAnOpportunityWithoutProductLines_AreEmpty()
        ActSetup.EnsureInstalled()
        ActSetup.RunOnUIThread(Sub()
                                   Dim o = ActSetup.Framework.Opportunities.CreateOpportunity()
                                   o.Fields("NAME") = "No lines yet"
                                   o.Update()
                                   Try
                                       For Each f As DynamicACTField In ACTComponentController.GetBraraLorMarginFields()
                                           Assert.Equal("", f(o))
                                       Next
                                   Finally
                                       o.Delete()
                                   End Try
                               End Sub)
    End Sub

    <Fact>
    Public Sub ActivityProperties_EveryTypeAndPriority_ListTheActivities()
        ActSetup.EnsureInstalled()
        ActSetup.RunOnUIThread(Sub()
                                   ' The Panel Wizard's properties step, every type and priority checked as it shows them, then OK.
                                   Dim Component As New ActivityInfo With {.DateFrom = "1/1/2000", .DateTo = "1/1/2100"}
                                   Using f As Form = Component.PropertiesForm
                                       f.Show()
                                       CType(f.Controls.Find("btnOK", True)(0), Button).PerformClick()
                                   End Using
                                   Assert.Equal(3, Panel(Component, New ACTUltraListControl).Data.Count)
                               End Sub)
    End Sub

    <Fact>
    Public Sub HistoryList_ShowsTheTypesName()
        ActSetup.EnsureInstalled()
        ActSetup.RunOnUIThread(Sub()
                                   Dim p As TestACTPanel = Panel(New HistoryInfo With {.DateFrom = "1/1/2000", .DateTo = "1/1/2100"}, New ACTUltraListControl)
                                   Dim Grid = CType(p.DisplayStyle.Controls.Find("grdData", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
                                   Assert.All(Grid.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow),
                                              Sub(r) Assert.Equal(CType(r.ListObject, Act.Framework.Histories.History).HistoryType.Name, r.Cells("$HistoryType").Text))
                               End Sub)
    End Sub

    <Fact>
    Public Sub OpportunityProperties_OfferTheDateFields_AndTheListShowsTheOpportunity()
        ActSetup.EnsureInstalled()
        ActSetup.RunOnUIThread(Sub()
                                   Dim o = ActSetup.Framework.Opportunities.CreateOpportunity()
                                   o.Fields("NAME") = "Lobby lamps"
                                   o.Fields("CLOSEDATE") = #2/15/2027#
                                   o.Stage = ActSetup.Framework.StageManager.Processes(0).Stages(0)
                                   o.Update()
                                   Try
                                       ' The Panel Wizard's properties step, as it shows it, then OK.
                                       Dim Component As New OpportunityInfo With {.DateFrom = "2/1/2027", .DateTo = "2/28/2027"}
                                       Using f As Form = Component.PropertiesForm
                                           f.Show()
                                           Assert.Equal("Estimated Close Date", CType(CType(f.Controls.Find("cboDateField", True)(0), ComboBox).SelectedItem, ACTField).DisplayName)
                                           CType(f.Controls.Find("btnOK", True)(0), Button).PerformClick()
                                       End Using
                                       Assert.Equal({"Lobby lamps"}, Panel(Component, New ACTUltraListControl).Data.Cast(Of Act.Framework.Opportunities.Opportunity).Select(Function(x) x.Name))
                                   Finally
                                       o.Delete()
                                   End Try
                               End Sub)
    End Sub

    <Fact>
    Public Sub ReportUpload_ThroughItsDialog_WritesTheReport()
        ActSetup.EnsureInstalled()
        Dim Folder As String = IO.Path.Combine(ActSetup.Root, "Reports")
        Dim Service As Global.ReportService.ReportUploaderService = ActSetup.StartReportService(Folder, "Sales")
        Try
            ' A licensed Dash refreshes its panels on pool threads, where a failed refresh shows its
            ' error box (BasePanel.StartRefreshData); under Mono such a thread keeps the WinForms
            ' SynchronizationContext that posts to the UI thread. The licence stops those refreshes
            ' here and an error box fails a test, so the threads make the controls the boxes would.
            Dim MakeControl As New Action(Sub()
                                              Call New Control().Dispose()
                                              Threading.Thread.Sleep(30)
                                          End Sub)
            For Each r As IAsyncResult In Enumerable.Range(1, 40).Select(Function(i) MakeControl.BeginInvoke(Nothing, Nothing)).ToList()
                MakeControl.EndInvoke(r)
            Next
            ' The dialog is answered once its checks are complete: a title, Upload, then closed; three times.
            ActSetup.RunOnUIThread(Sub()
                                       Dim Dash As Dashboard = OpenDashFromView()
                                       CType(Dash.Controls.Find("DashboardGrid", True)(0), DashboardGrid).CellPanel(0, 0) = Panel(New CompanyInfo, New ACTUltraListControl)
                                       ' The upload button, past the edition check that hides it.
                                       For i As Integer = 1 To 3
                                           GetType(Dashboard).GetMethod("btnI1_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Dash, {Nothing, EventArgs.Empty})
                                       Next
                                   End Sub, 60,
                                   Function(f)
                                       If Not TypeOf f Is ReportServicesOptions OrElse Equals(f.Tag, 2) Then Return False
                                       If f.Tag Is Nothing AndAlso f.Controls.Find("lblStatus", True)(0).Text.EndsWith("Complete") Then
                                           f.Tag = 1
                                           f.Controls.Find("txtTitle", True)(0).Text = "Customers"
                                           f.BeginInvoke(New Action(Sub()
                                                                        CType(f.Controls.Find("btnUpload", True)(0), Button).PerformClick()
                                                                        f.Tag = 2
                                                                    End Sub))
                                       End If
                                       Return True
                                   End Function)
            Dim Reports As String() = IO.Directory.GetFiles(Folder, "report.html", IO.SearchOption.AllDirectories)
            Assert.Equal(3, Reports.Length)
            Assert.Contains(ActSetup.Framework.Companies.GetCompanies(Nothing)(0).Name, IO.File.ReadAllText(Reports(0)))
        Finally
            Service.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub ContactsByGroup_TheGroupPickedInItsDialogIsListed()
        ActSetup.EnsureInstalled()
        ActSetup.RunOnUIThread(Sub()
                                   Dim p As TestACTPanel = Panel(New ContactByGroupInfo, New ACTUltraListControl)
                                   ClickPreferences(p)
                                   p.RefreshPastLicenceCheck()
                                   Assert.Equal(FirstGroup().ID.ToString, CType(p.Component, ContactByGroupInfo).GroupID)
                                   Assert.Equal(FirstGroup().GetContacts(Nothing).Count, CType(p.DisplayStyle.Controls.Find("grdData", True)(0), DataGridView).Rows.Count)
                               End Sub, 60,
                               Function(f)
                                   If Not TypeOf f Is SelectGroup Then Return False
                                   Dim Groups = CType(f.Controls.Find("lstGroups", True)(0), ListBox)
                                   Groups.SelectedIndex = Groups.FindStringExact(FirstGroup().Name)
                                   CType(f.Controls.Find("btnOK", True)(0), Button).PerformClick()
                                   Return True
                               End Function)
    End Sub

    ''' <summary>
    ''' The contact that the Contact Details panel in the first cell shows once the user picks Dora Fox
    ''' (added to the first group) in a list of that group in the second cell.
    ''' </summary>
    Private Shared Function ContactShownOnPickInAList(ByVal Cells As DashboardGrid) As Object
        Dim c = ActSetup.Framework.Contacts.CreateContact()
        c.Fields("NAME") = "Dora Fox"
        c.Update()
        FirstGroup().AddContacts(ActSetup.Framework.Contacts.GetContactsByID(Nothing, {c.ID}))
        Try
            Dim List As TestACTPanel = Panel(New ContactByGroupInfo With {.GroupID = FirstGroup().ID.ToString}, New ACTUltraListControl)
            Cells.CellPanel(0, 1) = List
            ' The user picks Dora in the list.
            Dim ListGrid = CType(List.DisplayStyle.Controls.Find("grdData", True)(0), DataGridView)
            ListGrid.CurrentCell = ListGrid.Rows.Cast(Of DataGridViewRow).First(Function(r) CType(CType(r.Tag, Infragistics.Win.UltraWinGrid.UltraGridRow).ListObject, Act.Framework.Contacts.Contact).ID = c.ID).Cells(0)
            Dim Fields = CType(Cells.CellPanel(0, 0).DisplayStyle.Controls.Find("Fields", True)(0), DataGridView).Rows.Cast(Of DataGridViewRow)
            Return Fields.First(Function(r) CStr(r.Cells(0).Value) = "Contact").Cells(1).Value
        Finally
            c.Delete()
        End Try
    End Function

    <Fact>
    Public Sub ContactDetailsStyle_ShowsTheContactChosenInAList()
        ActSetup.EnsureInstalled()
        ActSetup.RunOnUIThread(Sub()
                                   Dim Cells = CType(Norreren.ActPanels.Globals.DashboardForm.Controls.Find("DashboardGrid", True)(0), DashboardGrid)
                                   Cells.GetStrip(0).AddCell()
                                   Dim Details As TestACTPanel = Panel(New ContactDetailsInfo, New ContactDetails)
                                   Details.Title = "Contact Details"
                                   Cells.CellPanel(0, 0) = Details
                                   Assert.Equal("Dora Fox", ContactShownOnPickInAList(Cells))
                               End Sub)
    End Sub

    <Fact>
    Public Sub ContactDetailsPanelMadeInThePanelWizard_ShowsTheContactChosenInAList()
        ActSetup.EnsureInstalled()
        ActSetup.RunOnUIThread(Sub()
                                   Dim Dash As Dashboard = OpenDashFromView()
                                   CType(Dash.Controls.Find("toolStripMainMenu", True)(0), ToolStrip).Items("btnNew").PerformClick()
                                   Dim Cells = CType(Dash.Controls.Find("DashboardGrid", True)(0), DashboardGrid)
                                   ' The empty cell's wizard tile, given the panel and cell as the cell's paint
                                   ' gives them, clicked; the Panel Wizard it opens is answered below.
                                   Dim Blank = CType(Cells.CellPanel(0, 0), BlankPanel)
                                   Dim Tiles As Object = GetType(BlankPanel).GetField("BlankPanelWPF1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Blank)
                                   Tiles.ParentPanel = Blank
                                   Tiles.HostCell = Blank.HostCell
                                   Tiles.GetType().GetMethod("imgWizard_MouseUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Tiles, {Nothing, Nothing})
                                   Cells.GetStrip(0).AddCell()
                                   Assert.Equal("Dora Fox", ContactShownOnPickInAList(Cells))
                               End Sub, 120,
                               Function(f)
                                   ' The user goes past the welcome page, picks the Contact Details component
                                   ' and display style, and finishes.
                                   If Not TypeOf f Is PanelWizard Then Return False
                                   Dim NextButton = CType(f.Controls.Find("btnNext", True)(0), Button)
                                   If CType(f.Controls.Find("TabControl", True)(0), TabControl).SelectedIndex = 0 Then NextButton.PerformClick()
                                   Click(f.Controls.Find("lstComponents", True)(0).Controls.OfType(Of Label).First(Function(l) l.Text = "Contact Details"))
                                   NextButton.PerformClick()
                                   f.Controls.Find("pnlDisplayTypes", True)(0).Controls.OfType(Of RadioButton).First(Function(r) r.Text = "Contact Details").PerformClick()
                                   NextButton.PerformClick()
                                   CType(f.Controls.Find("btnOK", True)(0), Button).PerformClick()
                                   Return True
                               End Function)
    End Sub

    <Fact>
    Public Sub SavedPanel_WithAListItsComponentRefuses_LoadsItsComponent()
        ActSetup.EnsureInstalled()
        ActSetup.RunOnUIThread(Sub()
                                   ' A list with its columns, saved beside a Manual Query, which shows no such list.
                                   Dim Saved As String = PanelXml(Panel(New CompanyInfo, New ACTUltraListControl))
                                   Dim Query As New TestACTPanel With {.Component = New CustomOLEDBInfo With {.SQL = "SELECT NAME FROM CONTACT"}}
                                   Dim Xml As String = PanelXml(Query).Replace("</Panel>", Saved.Substring(Saved.IndexOf("<DisplayStyle>")))
                                   Dim Loaded As New TestACTPanel
                                   Using Reader = System.Xml.XmlReader.Create(New IO.StringReader(Xml))
                                       Reader.MoveToContent()
                                       Loaded.Deserialize(Reader)
                                   End Using
                                   Assert.Equal("SELECT NAME FROM CONTACT", CType(Loaded.Component, CustomOLEDBInfo).SQL)
                                   Assert.Null(Loaded.DisplayStyle)
                               End Sub)
    End Sub

    Private Shared Function PanelXml(ByVal p As BasePanel) As String
        Dim sb As New Text.StringBuilder
        Using xw = System.Xml.XmlWriter.Create(sb, New System.Xml.XmlWriterSettings With {.OmitXmlDeclaration = True})
            xw.WriteStartElement("Panel")
            p.Serialize(xw)
            xw.WriteEndElement()
        End Using
        Return sb.ToString()
    End Function

End Class
