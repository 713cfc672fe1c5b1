''' <summary>
''' The rules the plug-in's jobs rest on: date ranges, the user and group filters, KPI counts and the
''' save and load of a component's properties.
''' </summary>
Public Class ActPanelsRuleTests

    <Fact>
    Public Sub DateRange_DefaultsAreRelative_AndTheHeaderShowsTheResolvedRange()
        ActSetup.EnsureInstalled()
        ActSetup.RunOnUIThread(Sub()
                                   Dim c As New ActivityInfo
                                   Assert.Equal("Last 30 Days", c.DateFrom(False))
                                   Assert.Equal("Next 30 Days", c.DateTo(False))
                                   Assert.Equal(Today.AddDays(-30), CDate(c.DateFrom).Date)
                                   Assert.Equal(Today.AddDays(30), CDate(c.DateTo).Date)

                                   c.DateFrom = "12/01/2026"
                                   Dim Dated As New ActivitiesByStart With {.DateFrom = c.DateFrom(False), .Components = ActSetup.Framework.Activities.GetActivities(Nothing, Nothing)}
                                   Using f As New Form
                                       Dim p As New TestACTPanel
                                       f.Controls.Add(p)
                                       f.Show()
                                       p.Component = Dated
                                       p.DisplayStyle = New Calendar
                                       p.RefreshPastLicenceCheck()
                                       Assert.Equal(New Date(2026, 12, 1).ToShortDateString & " - " & Today.AddDays(30).ToShortDateString, p.RightHeaderText)
                                   End Using
                               End Sub)
    End Sub

    <Fact>
    Public Sub UserFilter_OutsideTheManagerEdition_IsAlwaysTheCurrentUser()
        ActSetup.EnsureInstalled()
        ActSetup.RunOnUIThread(Sub()
                                   Dim c As New ActivityInfo
                                   c.UserNames = {"Someone Else", "Nobody"}
                                   Assert.Equal({ActSetup.Framework.CurrentUser.DisplayName}, c.UserNames)
                                   Assert.Equal(ActSetup.Framework.CurrentUser.ID, c.Users.Single().ID)
                                   Assert.True(c.IsUserInList(ActSetup.Framework.CurrentUser.DisplayName))
                                   Assert.False(c.IsUserInList("Someone Else"))
                               End Sub)
    End Sub

    <Fact>
    Public Sub GroupFilter_ContactsByGroup_FollowsTheChosenGroup()
        ActSetup.EnsureInstalled()
        ActSetup.RunOnUIThread(Sub()
                                   Dim c As New ContactByGroupInfo
                                   Assert.Null(c.Group)
                                   For Each g As Act.Framework.Groups.Group In ActSetup.Framework.Groups.GetGroups(Nothing)
                                       c.GroupID = g.ID.ToString
                                       Assert.Equal(g.ID, c.Group.ID)
                                       Dim Expected = g.GetContacts(Nothing).Cast(Of Act.Framework.Contacts.Contact).Select(Function(x) x.ID).OrderBy(Function(x) x)
                                       Assert.Equal(Expected, c.Components.Cast(Of Act.Framework.Contacts.Contact).Select(Function(x) x.ID).OrderBy(Function(x) x))
                                   Next
                                   c.GroupID = Guid.NewGuid().ToString
                                   Assert.Null(c.Group)
                               End Sub)
    End Sub

    <Fact>
    Public Sub Kpi_HistoryCounts_ArePerRecordManager_ForEachHistoryType()
        ActSetup.EnsureInstalled()
        ActSetup.RunOnUIThread(Sub()
                                   Dim Histories = ActSetup.Framework.Histories.GetHistories(CType(Nothing, Act.Shared.Collections.SortCriteria()), CType(Nothing, Act.Framework.IFilterCriteria()))
                                   Dim c As New HistoryInfo With {.Components = Histories}
                                   Dim Me1 As String = ActSetup.Framework.CurrentUser.DisplayName
                                   For Each k As KPI In c.KPIs
                                       Dim TypeName As String = k.Name.Substring(2)
                                       Dim Result = k.Handler.Invoke(Me, New KPI.KPIEventHandlerEventArgs(k.Name, New ArrayList(Histories), Nothing)).KPIValue
                                       Dim Expected As Integer = Histories.Cast(Of Act.Framework.Histories.History).Count(Function(h) h.HistoryType IsNot Nothing AndAlso h.HistoryType.Name = TypeName AndAlso h.ManageUserName = Me1)
                                       Assert.Equal(CDbl(Expected), Result(Me1))
                                   Next
                                   Assert.Contains(c.KPIs, Function(k) Histories.Cast(Of Act.Framework.Histories.History).Any(Function(h) h.HistoryType IsNot Nothing AndAlso "# " & h.HistoryType.Name = k.Name))
                               End Sub)
    End Sub

    <Fact>
    Public Sub Properties_SavedAndLoaded_KeepTheRangeTextAndTheGroup()
        ActSetup.EnsureInstalled()
        ActSetup.RunOnUIThread(Sub()
                                   Dim Group = ActSetup.Framework.Groups.GetGroups(Nothing)(1)
                                   Dim c As New ActivityInfo
                                   c.DateFrom = "Last Week"
                                   c.DateTo = "12/31/2026"
                                   c.GroupID = Group.ID.ToString
                                   Dim Copy As ActivityInfo = CType(c.Clone(), ActivityInfo)
                                   Assert.Equal("Last Week", Copy.DateFrom(False))
                                   Assert.Equal("12/31/2026", Copy.DateTo(False))
                                   Assert.Equal(Group.ID, Copy.Group.ID)

                                   Dim q As New CustomOLEDBInfo With {.SQL = "SELECT NAME FROM CONTACT WHERE CITY = 'Leeds'"}
                                   Assert.Equal(q.SQL, CType(q.Clone(), CustomOLEDBInfo).SQL)
                               End Sub)
    End Sub

    <Fact>
    Public Sub OpportunityProperties_WithAProcessAndNoStage_SavedAndLoaded()
        ActSetup.EnsureInstalled()
        ActSetup.RunOnUIThread(Sub()
                                   Dim o As New OpportunityInfo With {.Process = ActSetup.Framework.StageManager.Processes(0).Name}
                                   Dim Loading = Task.Run(Function() o.Clone())
                                   Assert.True(Loading.Wait(30000), "Loading the saved opportunity item did not end.")
                                   Assert.Equal(o.Process, CType(Loading.Result, OpportunityInfo).Process)
                               End Sub)
    End Sub

    <Fact>
    Public Sub ContactQuery_SavedAndLoaded_KeepsAValueWithAnAccent()
        ActSetup.EnsureInstalled()
        Dim Query As New ContactQueryInfo
        ActSetup.RunOnUIThread(Sub() Query.PropertiesForm.ShowDialog(),
                               120,
                               Function(f)
                                   ' The user adds a row, City equal to Zürich, and clicks OK.
                                   If Not TypeOf f Is Norreren.AdvancedQuery.QueryDialog Then Return False
                                   f.Controls.OfType(Of DataGridView).First().Rows.Add(Nothing, "", "City", "EqualTo", "Zürich", "")
                                   CType(f.AcceptButton, Button).PerformClick()
                                   Return True
                               End Function)
        ActSetup.RunOnUIThread(Sub()
                                   Dim Copy = CType(Query.Clone(), ContactQueryInfo)
                                   Assert.Equal("Zürich", Copy.Criteria.Single().Value)
                                   Using Dialog = CType(Copy.PropertiesForm, Norreren.AdvancedQuery.QueryDialog)
                                       Assert.Equal("Zürich", CType(Dialog.Lookup(0), Act.Framework.Lookups.Criteria).Value)
                                   End Using
                               End Sub)
    End Sub

    <Fact>
    Public Sub HistoryProperties_WithNoTypeChosen_SavedAndLoaded()
        ActSetup.EnsureInstalled()
        ActSetup.RunOnUIThread(Sub()
                                   Dim h As New HistoryInfo With {.Types = New String() {}, .Regardings = "demo"}
                                   Dim Loading = Task.Run(Function() h.Clone())
                                   Assert.True(Loading.Wait(30000), "Loading the saved history item did not end.")
                                   Assert.Equal("demo", CType(Loading.Result, HistoryInfo).Regardings)
                               End Sub)
    End Sub

    <Fact>
    Public Sub SyncFields_ReceiveDates_AreReadFromTheSyncReport()
        ' A remote database, and the stored procedure's report on it as GetSyncPreviewReport keeps it
        ' (the SQL Server that runs the procedure isn't here): its rows joined with CRLF.
        Dim Rows As New DataTable
        Rows.Columns.Add("NAME")
        Dim Remote As New Act.Framework.Synchronization.SyncDB
        GetType(Act.Framework.Synchronization.SyncDB).GetField("Row", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(Remote, Rows.Rows.Add("Branch" & Guid.NewGuid().ToString("N")))
        Dim Report As String = String.Join(vbCrLf, {"SYNCDBID: 00001", "  DATABASE: " & Remote.DBName,
                                                    "  RECV SUCCESS DATE: 2026-12-01 10:00:00 ", "  RECV ATTEMPT DATE: 2026-12-02 11:30:00 ", "TABLEDOMAIN"}) & vbCrLf
        Dim Kept = GetType(ACTComponentController).GetField("SyncPreviewReport", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim Field = GetType(ACTComponentController).GetMethod("dfSyncRemoteInfo", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Kept.SetValue(Nothing, Report)
        Try
            Assert.Equal("2026-12-01 10:00:00", Field.Invoke(Nothing, {"RecvSuccessDate", Remote}))
            Assert.Equal("2026-12-02 11:30:00", Field.Invoke(Nothing, {"RecvAttemptDate", Remote}))
        Finally
            Kept.SetValue(Nothing, Nothing)
        End Try
    End Sub

End Class
