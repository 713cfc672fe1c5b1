Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Act.Framework
Imports Norreren.QueryFramework
Imports Xunit

Public Class AdvancedQueryTests
    Implements IDisposable

    Private ReadOnly fwk As ActFramework = NewFramework()
    Private ReadOnly engine As QueryEngine = NewEngine(fwk)
    Private ReadOnly saved As String = Path.Combine(Path.GetTempPath(), "querytests-" & Guid.NewGuid().ToString("N") & ".tlq")

    Public Sub Dispose() Implements IDisposable.Dispose
        Dim file As String = fwk.DatabaseFile
        fwk.LogOff()
        IO.File.Delete(file)
        IO.File.Delete(saved)
    End Sub

    Private Shared Function Ctl(Of T)(ByVal Dialog As Form, ByVal Name As String) As T
        Return CType(Dialog.GetType().GetProperty(Name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Dialog), T)
    End Function

    ''' <summary>Clicks into the Value cell of the last row: the list laid over it, for typing.</summary>
    Private Shared Function EditValueCell(ByVal Dialog As Form) As ComboBox
        Application.DoEvents()
        Dim grid As DataGridView = Ctl(Of Infragistics.Win.UltraWinGrid.UltraGrid)(Dialog, "grdQuery")
        grid.CurrentCell = grid.Rows(grid.Rows.Count - 1).Cells(grid.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.HeaderText = "Value").Index)
        grid.BeginEdit(True)
        Return grid.Controls.OfType(Of ComboBox).Single(Function(c) c.Visible)
    End Function

    ''' <summary>
    ''' Shows the dialog as the program does, modal and active, takes the steps once it is shown, then
    ''' closes it. Xvfb runs no window manager, which on a desktop makes a shown dialog the active window
    ''' (the one with the input focus): here the input focus is given to it as the window manager gives it.
    ''' </summary>
    Private Shared Sub ShowModally(ByVal Dialog As Form, ByVal Steps As Action)
        Dim Failure As Runtime.ExceptionServices.ExceptionDispatchInfo = Nothing
        AddHandler Dialog.Shown, Sub()
                                     Application.DoEvents()
                                     Dim Display As IntPtr = XOpenDisplay(IntPtr.Zero)
                                     XSetInputFocus(Display, Dialog.Handle, 1, IntPtr.Zero)
                                     XCloseDisplay(Display)
                                     Try
                                         Assert.Same(Dialog, Form.ActiveForm)
                                         Steps()
                                     Catch ex As Exception
                                         Failure = Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex)
                                     End Try
                                     Dialog.Close()
                                 End Sub
        Dialog.ShowDialog()
        If Failure IsNot Nothing Then Failure.Throw()
    End Sub

    <Runtime.InteropServices.DllImport("libX11")> Private Shared Function XOpenDisplay(ByVal Name As IntPtr) As IntPtr
    End Function
    <Runtime.InteropServices.DllImport("libX11")> Private Shared Function XSetInputFocus(ByVal Display As IntPtr, ByVal Window As IntPtr, ByVal RevertTo As Integer, ByVal Time As IntPtr) As Integer
    End Function
    <Runtime.InteropServices.DllImport("libX11")> Private Shared Function XCloseDisplay(ByVal Display As IntPtr) As Integer
    End Function

    ''' <summary>A query engine with the Contacts base query, over three contacts added to the data file: two in Oslo, one in Leeds.</summary>
    Private Function ReportingEngine() As QueryEngine
        For Each Added As String() In {({"Zoe Quinn", "Oslo"}), ({"Olav Lie", "Oslo"}), ({"Ian Moss", "Leeds"})}
            Dim c As Act.Framework.Contacts.Contact = fwk.Contacts.CreateContact()
            c.Fields("NAME") = Added(0)
            c.Fields("CITY") = Added(1)
            c.Update()
        Next
        Dim reporting As New QueryEngine(fwk)
        reporting.BaseQueries.Add(New BaseQuery With {.Name = "Contacts", .QuerySQL = "SELECT ""CONTACT"".CONTACTID FROM ""CONTACT""",
            .ReturnSQL = "SELECT ""CONTACT"".CONTACTID, ""CONTACT"".* FROM ""CONTACT"" WHERE ""CONTACT"".CONTACTID IN ( {0})"})
        Return reporting
    End Function

    ''' <summary>Clicks Preview and waits for the rows it lists: their contact names, sorted.</summary>
    Private Shared Function Preview(ByVal Dialog As Form) As IEnumerable(Of String)
        Ctl(Of ToolStripButton)(Dialog, "btnPreview").PerformClick()
        Dim results As Infragistics.Win.UltraWinGrid.UltraGrid = Ctl(Of Infragistics.Win.UltraWinGrid.UltraGrid)(Dialog, "grdResults")
        Dim until As Date = Now.AddSeconds(30)
        Do While results.DataSource Is Nothing AndAlso Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return CType(results.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("CONTACT"))).OrderBy(Function(n) n).ToList()
    End Function

    <Fact>
    Public Sub DialogSavesAndLoadsAQuery()
        Using dialog As New Norreren.AdvancedQuery.AdvancedQuery(engine)
            dialog.Show()
            Ctl(Of ComboBox)(dialog, "cboQueries").SelectedItem = engine.BaseQueries(0)
            Assert.Same(engine.BaseQueries(0), dialog.QueryItems.BaseQuery)
            Assert.True(Ctl(Of ToolStripButton)(dialog, "btnSave").Enabled)

            ' Add three rows, edit one, remove one, move the last up.
            dialog.QueryItems.Add(NewItem(engine, "CONTACT", "First Name", "Equals", "Jo"))
            dialog.QueryItems.Add(NewItem(engine, "CONTACT", "Age", "Greater Than", "30"))
            dialog.QueryItems.Add(NewItem(engine, "CONTACT", "Last Name", "Contains", "Smi"))
            dialog.QueryItems(0).NextOperation = "OR"
            dialog.QueryItems.RemoveAt(1)
            Dim last As QueryItem = dialog.QueryItems(1)
            dialog.QueryItems.Swap(last, dialog.QueryItems.GetQueryItem(last.Index - 1))
            dialog.QueryItems.ApplySort(Nothing, System.ComponentModel.ListSortDirection.Ascending)
            Assert.Same(last, dialog.QueryItems(0))
            Assert.Equal(2, Ctl(Of Infragistics.Win.UltraWinGrid.UltraGrid)(dialog, "grdQuery").Rows.Count)

            ' What Save writes.
            File.WriteAllText(saved, engine.SerializeQueryItems(dialog.QueryItems))
        End Using

        Using dialog As New Norreren.AdvancedQuery.AdvancedQuery(engine)
            dialog.Show()
            ' What Load reads, given to the dialog as a panel gives its saved query.
            dialog.QueryItems = engine.LoadQueryItemsFromFile(saved)

            Assert.Equal("Contacts", CType(Ctl(Of ComboBox)(dialog, "cboQueries").SelectedItem, BaseQuery).Name)
            Assert.Equal(2, Ctl(Of Infragistics.Win.UltraWinGrid.UltraGrid)(dialog, "grdQuery").Rows.Count)
            Assert.Equal(" WHERE (CONTACT.LASTNAME LIKE '%Smi%') AND (CONTACT.FIRSTNAME = 'Jo')", engine.BuildSQLFromQueryItems(dialog.QueryItems, True))
        End Using
    End Sub

    <Fact>
    Public Sub ValueCellTakesATypedDate_AndOffersItsList()
        Using dialog As New Norreren.AdvancedQuery.AdvancedQuery(engine)
            dialog.Show()
            Ctl(Of ComboBox)(dialog, "cboQueries").SelectedItem = engine.BaseQueries(0)
            dialog.QueryItems.Add(NewItem(engine, "CONTACT", "Create Date", "Equals", "Today"))
            Dim list As ComboBox = EditValueCell(dialog)
            Assert.Contains("Yesterday", list.Items.Cast(Of Object).Select(Function(i) i.ToString()))
            list.Text = "3/14/2021"
            Ctl(Of ComboBox)(dialog, "cboQueries").Focus()
            Assert.Equal("3/14/2021", dialog.QueryItems(0).Value)
        End Using
    End Sub

    <Fact>
    Public Sub ValueCellOfADateFieldTakesATypedDateBeforeAnOperatorIsChosen()
        Using dialog As New Norreren.AdvancedQuery.AdvancedQuery(engine)
            dialog.Show()
            Ctl(Of ComboBox)(dialog, "cboQueries").SelectedItem = engine.BaseQueries(0)
            Dim item As QueryItem = NewItem(engine, "CONTACT", "Create Date", "Equals", "")
            item.Operator = Nothing
            dialog.QueryItems.Add(item)
            Dim list As ComboBox = EditValueCell(dialog)
            list.Text = "3/14/2021"
            Ctl(Of ComboBox)(dialog, "cboQueries").Focus()
            Assert.Equal("3/14/2021", dialog.QueryItems(0).Value)
        End Using
    End Sub

    <Fact>
    Public Sub PreviewListsTheRowsItsSqlSelects()
        Dim reporting As QueryEngine = ReportingEngine()
        Using dialog As New Norreren.AdvancedQuery.AdvancedQuery(reporting)
            ShowModally(dialog, Sub()
                                    Ctl(Of ComboBox)(dialog, "cboQueries").SelectedItem = reporting.BaseQueries(0)
                                    dialog.QueryItems.Add(NewItem(reporting, "CONTACT", "City", "Equals", "Oslo"))
                                    Assert.Equal({"Olav Lie", "Zoe Quinn"}, Preview(dialog))

                                    ' The "Retrieving data" window shown during the read goes with it, while the dialog is modal and active.
                                    Dim until As Date = Now.AddSeconds(5)
                                    Do While Application.OpenForms.OfType(Of Norreren.AdvancedQuery.Updating).Any() AndAlso Now < until
                                        Threading.Thread.Sleep(50)
                                    Loop
                                    Assert.Empty(Application.OpenForms.OfType(Of Norreren.AdvancedQuery.Updating))
                                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub PreviewTakesTheValueStillBeingTyped()
        Dim reporting As QueryEngine = ReportingEngine()
        Using dialog As New Norreren.AdvancedQuery.AdvancedQuery(reporting)
            ShowModally(dialog, Sub()
                                    Ctl(Of ComboBox)(dialog, "cboQueries").SelectedItem = reporting.BaseQueries(0)
                                    dialog.QueryItems.Add(NewItem(reporting, "CONTACT", "City", "Equals", "Leeds"))
                                    ' Typed without Enter, then Preview clicked on the tool strip, which takes no focus.
                                    EditValueCell(dialog).Text = "Oslo"
                                    Assert.Equal({"Olav Lie", "Zoe Quinn"}, Preview(dialog))
                                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub QueryDialogGivesItsLookupAsXmlAndReadsItBack()
        Dim xml As String
        Using dialog As New Norreren.AdvancedQuery.QueryDialog(fwk, Norreren.AdvancedQuery.QueryDialog.LookupComponents.Contact)
            Dim grid As DataGridView = Ctl(Of DataGridView)(dialog, "grdCriteria")
            grid.Rows.Add(Nothing, "(", "First Name", "StartsWith", "Jo", Nothing)
            grid.Rows.Add("Or", Nothing, "City", "EqualTo", "Oslo", ")")
            xml = dialog.SaveToXML()
        End Using

        Using dialog As New Norreren.AdvancedQuery.QueryDialog(fwk, Norreren.AdvancedQuery.QueryDialog.LookupComponents.Contact)
            dialog.Show()
            dialog.LoadFromXML(xml)
            dialog.Close()
            Dim rows As Act.Framework.Lookups.Criteria() = CType(dialog.Lookup.ToArray(GetType(Act.Framework.Lookups.Criteria)), Act.Framework.Lookups.Criteria())
            Assert.Equal(2, rows.Length)
            Assert.Equal("FIRSTNAME", rows(0).Column.ColumnName)
            Assert.Equal(Act.Framework.Lookups.OperatorEnum.StartsWith, rows(0).Operator)
            Assert.Equal(1, rows(0).LeftParentheses)
            Assert.Equal(Act.Framework.Lookups.LogicalOperator.Or, rows(1).LogicalOperator)
            Assert.Equal("Oslo", rows(1).Value)
            Assert.Equal(1, rows(1).RightParentheses)
        End Using
    End Sub

End Class
