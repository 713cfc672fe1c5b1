Imports System.IO
Imports System.Windows.Controls
Imports Norreren
Imports Norreren.ActPanels
Imports Norreren.QueryFramework

''' <summary>
''' The start window's jobs: pick an entity, then its search fields, then a chart or KPI field, and
''' build the panel that takes the empty cell. The WPF screens run on the run-time stand-in, which
''' draws nothing: the tests do what the screens' clicks do.
''' </summary>
Public Class StartWindowTests

    ''' <summary>
    ''' Runs a start tile's Begin on a UI thread; once the start window shows, Play does the user's part
    ''' on its StartControl. Returns the panel Begin gives back.
    ''' </summary>
    Private Function Start(ByVal Controller As ActStartController, ByVal SelectedType As String, ByVal Play As Action(Of StartControl)) As BasePanel
        Dim Panel As BasePanel = Nothing
        Start(Sub() Panel = Controller.Begin(Nothing, SelectedType), Play)
        Return Panel
    End Function

    ''' <summary>
    ''' Runs Click, which opens the start window, on a UI thread; Play does the user's part there.
    ''' </summary>
    Private Sub Start(ByVal Click As Action, ByVal Play As Action(Of StartControl))
        Dim Failure As Exception = Nothing
        ActSetup.RunOnUIThread(Sub()
                          Dim Played As Boolean = False
                          Dim OnIdle As EventHandler = Sub()
                                                           Dim f = Application.OpenForms.OfType(Of StartForm).FirstOrDefault()
                                                           If Played OrElse f Is Nothing Then Exit Sub
                                                           Played = True
                                                           Try
                                                               Play(CType(Member(f, "StartControl1"), StartControl))
                                                           Catch ex As Exception
                                                               Failure = ex
                                                               f.Close()
                                                           End Try
                                                       End Sub
                          AddHandler Application.Idle, OnIdle
                          Click()
                          RemoveHandler Application.Idle, OnIdle
                      End Sub, 120, Function(f) TypeOf f Is StartForm)
        If Failure IsNot Nothing Then Throw New Exception("In the start window: " & Failure.ToString, Failure)
    End Sub

    Private Shared Function SearchControl(ByVal Start As StartControl, ByVal FieldName As String) As SearchFieldControl
        Return CType(Member(Start, "SearchControls"), List(Of SearchFieldControl)).First(Function(s) s.Field.DisplayName = FieldName)
    End Function

    <Fact>
    Public Sub Entities_OfferTheirSearchFieldsWithTheirChoices()
        Dim fwk = LogOn()
        Dim Contact = New ActStartController().Entities.First(Function(e) e.Name = "Contact")

        Assert.Equal(GetType(ContactAdvancedQuery), Contact.DataComponentType)
        Assert.Equal({"Record Manager", "ID/Status", "Create Date"}, Contact.Fields.Select(Function(f) f.DisplayName).ToArray())
        Dim Manager = Contact.Fields(0)
        Assert.Equal(StartField.ControlDisplayType.MultiSelect, Manager.DisplayType)
        Assert.Equal(fwk.Users.GetAllUsers().Select(Function(u) u.DisplayName), Manager.Options.Select(Function(o) o.Name))
        Assert.Contains(Contact.Fields(2).Options, Function(o) o.Name = "This Week")
    End Sub

    <Fact>
    Public Sub Begin_GivesTheCellAChartOfTheChosenEntityFieldsAndChartField()
        LogOn()
        Dim Controller As New ActStartController
        Dim Panel = Start(Controller, "Graph",
                          Sub(s)
                              ' The entity list's selection, a ticked record manager, the chart field, Next.
                              s.SearchEntitySelected(Controller.Entities.First(Function(e) e.Name = "Contact"))
                              CType(SearchControl(s, "Record Manager").Value, SearchFieldControl.MultiSelectList)(0).IsSelected = True
                              Dim Chart = CType(Member(s, "SelectChartControl"), ChartOptionsControl)
                              Chart.SelectedItem = Chart.Items.Cast(Of IField).First(Function(f) f.DisplayName = "City")
                              s.CreateDashboardPanel()
                          End Sub)

        Assert.IsType(Of ContactAdvancedQuery)(Panel.Component)
        Dim Graph = Assert.IsType(Of ACTGraphControl)(Panel.DisplayStyle)
        Assert.Equal("City", Graph.CategoryField.DisplayName)
        Dim Row As QueryItem = Assert.Single(CType(Panel.Component, ContactAdvancedQuery).QueryItems)
        Assert.Equal({"Record Manager", "Equals", "Chris Huffman"}, {Row.Field.DisplayName, Row.Operator.Name, Row.Value})
    End Sub

    <Fact>
    Public Sub TheListTileOfAnEmptyCell_PutsTheBuiltPanelInTheCell_WhichShowsItsRows()
        Dim fwk = LogOn()
        For Each Name As String In {"Nordlys AS", "Fjord Ltd"}
            Dim c As Act.Framework.Companies.Company = fwk.Companies.CreateCompany()
            c.Fields("NAME") = Name
            c.Update()
        Next
        Dim Built As BasePanel = Nothing
        ' View > "Norreren Dash", the list tile of its first empty cell; in the start window, an entity and Next.
        Start(Sub()
                  Dim View = ActSetup.App.MainMenuStrip.Items.OfType(Of ToolStripMenuItem).First(Function(m) m.Text = "&View")
                  View.DropDownItems.OfType(Of ToolStripMenuItem).First(Function(m) m.Text = "Norreren Dash").PerformClick()
                  Dim Dash = CType(Norreren.ActPanels.Globals.DashboardForm.Controls.Find("Dashboard1", True)(0), Dashboard)
                  Dim Blank = CType(CType(Dash.Controls.Find("DashboardGrid", True)(0), DashboardGrid).CellPanel(0, 0), BlankPanel)
                  Dim Cell As System.Windows.Forms.Panel = Blank.HostCell
                  ' What the cell's paint hands its start tiles.
                  Dim Tiles = CType(Member(Blank, "BlankPanelWPF1"), BlankPanelWPF)
                  Tiles.ParentPanel = Blank
                  Tiles.HostCell = Cell
                  GetType(BlankPanelWPF).GetMethod("imgList_MouseUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Tiles, {Nothing, Nothing})
                  Built = CType(Cell.Controls.Cast(Of System.Windows.Forms.Control).Single(), BasePanel)
                  ' The refresh the cell starts once the licence allows it.
                  For Each Name In {"RefreshData", "RefreshDisplay"}
                      GetType(BasePanel).GetMethod(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Built, Nothing)
                  Next
              End Sub,
              Sub(s)
                  s.SearchEntitySelected(s.Controller.Entities.First(Function(e) e.Name = "Company"))
                  s.CreateDashboardPanel()
              End Sub)

        Assert.IsType(Of CompanyAdvancedQueryInfo)(Built.Component)
        Dim Grid = CType(Built.DisplayStyle.Controls.Find("grdData", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
        Assert.Equal({"Fjord Ltd", "Nordlys AS"}, Grid.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow).Select(Function(r) CStr(r.Cells("Company").Value)).OrderBy(Function(n) n))
    End Sub

    <Fact>
    Public Sub TheKPITile_BuildsAKPIThatCountsTheRecordsByTheChosenField()
        Dim fwk = LogOn()
        For Each City As String In {"Oslo", "Oslo", "Bergen"}
            Dim c As Act.Framework.Contacts.Contact = fwk.Contacts.CreateContact()
            c.Fields("CITY") = City
            c.Update()
        Next
        Dim Controller As New ActStartController
        Dim Panel = Start(Controller, "KPI",
                          Sub(s)
                              s.SearchEntitySelected(Controller.Entities.First(Function(e) e.Name = "Contact"))
                              Dim KPI = CType(Member(s, "SelectKPIControl"), KPIOptionsControl)
                              KPI.SelectedItem = KPI.Items.OfType(Of StartField).First(Function(f) f.DisplayName = "City")
                              s.CreateDashboardPanel()
                          End Sub)
        Dim Counts As String() = Nothing
        ' The refresh the cell starts once the licence allows it.
        ActSetup.RunOnUIThread(Sub()
                                   For Each Name In {"RefreshData", "RefreshDisplay"}
                                       GetType(BasePanel).GetMethod(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Panel, Nothing)
                                   Next
                                   Dim Grid = CType(Panel.DisplayStyle.Controls.Find("grdData", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
                                   Counts = Grid.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow).Select(Function(r) CStr(r.Cells(0).Value) & " " & CStr(r.Cells(1).Value)).ToArray()
                               End Sub)
        Assert.Equal({"Bergen 1", "Blank 1", "Oslo 2"}, Counts)
    End Sub

    <Fact>
    Public Sub SearchValues_SeveralTickedAreEitherOr_ADateWordIsItsRange_BlankAddsNothing()
        Dim fwk = LogOn()
        ' A second user, made as the framework makes the first.
        Dim Sam = CType(fwk.Users.GetType().BaseType.GetMethod("Create", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(fwk.Users, Nothing), Act.Framework.Users.User)
        Sam.Fields("NAME") = "Sam Lee"
        Sam.Update()
        Dim Controller As New ActStartController
        Dim Panel = Start(Controller, "List",
                          Sub(s)
                              s.SearchEntitySelected(Controller.Entities.First(Function(e) e.Name = "Contact"))
                              For Each Item As SearchFieldControl.MultipleSelectItem In CType(SearchControl(s, "Record Manager").Value, SearchFieldControl.MultiSelectList)
                                  Item.IsSelected = True
                              Next
                              CType(Member(SearchControl(s, "Create Date"), "InputControl"), ComboBox).Text = "This Week"
                              s.CreateDashboardPanel()
                          End Sub)

        Assert.IsType(Of ACTUltraListControl)(Panel.DisplayStyle)
        Dim Sunday = Date.Today.AddDays(-Date.Today.DayOfWeek)
        Assert.Equal({"Create Date On or After " & Sunday.ToShortDateString & " AND", "Create Date On or Before " & Sunday.AddDays(6).ToShortDateString & " AND",
                      "((Record Manager Equals Chris Huffman) OR", "(Record Manager Equals Sam Lee)) AND"},
                     CType(Panel.Component, ContactAdvancedQuery).QueryItems.Select(Function(r) r.LParenthesis & r.Field.DisplayName & " " & r.Operator.Name & " " & r.Value & r.RParenthesis & " " & r.NextOperation).ToArray())
    End Sub

    <Fact>
    Public Sub SearchFieldsSetAtOneStart_ComeBackAtTheNext_AndClosingBuildsNothing()
        LogOn()
        Dim Controller As New ActStartController
        Start(Controller, "KPI",
              Sub(s)
                  s.SearchEntitySelected(Controller.Entities.First(Function(e) e.Name = "Contact"))
                  Controller.Entities.First(Function(e) e.Name = "Contact").Fields(1).DisplayType = StartField.ControlDisplayType.None
                  s.CreateDashboardPanel()
              End Sub)

        Dim NextStart As New ActStartController
        Assert.Equal(StartField.ControlDisplayType.None, NextStart.Entities.First(Function(e) e.Name = "Contact").Fields(1).DisplayType)
        Dim Closed = Start(NextStart, "List", Sub(s) s.Owner.Close())
        Assert.Null(Closed.Component)
    End Sub

    <Fact>
    Public Sub ASecondEntityChosen_OffersOnlyItsOwnFields()
        LogOn()
        Dim Controller As New ActStartController
        Dim Counts As New List(Of String)
        Start(Controller, "Graph",
              Sub(s)
                  Dim Count = Sub()
                                  Counts.Add(CType(Member(s, "SelectChartControl"), ChartOptionsControl).Items.Count & " " &
                                             CType(Member(s, "SelectKPIControl"), KPIOptionsControl).Items.Count & " " &
                                             CType(Member(Member(s, "SelectSearchFieldsControl"), "pnlAllFields"), StackPanel).Children.Count)
                              End Sub
                  s.SearchEntitySelected(Controller.Entities.First(Function(e) e.Name = "Company"))
                  Count()
                  s.SearchEntitySelected(Controller.Entities.First(Function(e) e.Name = "Contact"))
                  s.SearchEntitySelected(Controller.Entities.First(Function(e) e.Name = "Company"))
                  Count()
                  s.Owner.Close()
              End Sub)

        Assert.Equal(2, Counts.Count)
        Assert.Equal(Counts(0), Counts(1))
    End Sub

    <Fact>
    Public Sub AFieldOutsideThePresetList_TakesItsTableFromTheQuery_WhenFirstRead()
        LogOn()
        ActSetup.RunOnUIThread(Sub()
                                   Dim Component As New ContactAdvancedQuery
                                   Component.LoadQueries()
                                   Component.QueryItems.BaseQuery = Component.DefaultQuery
                                   Dim City = Component.Fields.Cast(Of OLEDBField).First(Function(f) f.DisplayName = "City")
                                   ' City as the start window makes it, the query field built from the query when first read.
                                   Dim Field As New StartField(City.QueryField.Field, StartField.ControlDisplayType.None, Nothing) With {.QuerySQL = Component.DefaultQuery.ReturnSQL}
                                   Assert.Equal(City.Table & " - City", Field.ToString)
                                   Assert.Equal(City.Name, Field.OLEDBField.Name)
                               End Sub)
    End Sub

End Class
