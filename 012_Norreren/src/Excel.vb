' Builds an Excel workbook through COM interop and fills its single worksheet from ListView or
' UltraGrid contents. The Excel application, workbook and sheet are created by field initializers
' when the object is constructed. Every export writes at the shared row counter YCount, so exports
' called in turn stack down the same sheet. ListView totals rows are either written inline or held
' in TotalsRows for ShowAllPanelsTotals, and in both cases their numeric cells are summed into
' SheetTotals, which ShowFinalTotals writes last. Save stores a copy, CloseExcel shuts Excel down,
' and Dispose then drops the interop references.
Imports Microsoft.Office.Interop


Public Class Excel
    Implements IDisposable

    ''' <summary>
    ''' Total width, in arbitrary units, that the exported columns share in AddColumns; each column
    ''' gets a part in proportion to its width in the source control.
    ''' </summary>
    Private TotalExcelWidth As Int64 = 1000
    ''' <summary>
    ''' Pixel width of the control being exported, set at the start of each export before AddColumns
    ''' divides by it.
    ''' </summary>
    Private TotalListWidth As Int64
    Private exc As New Microsoft.Office.Interop.Excel.Application
    Private Workbooks As Microsoft.Office.Interop.Excel.Workbooks = exc.Workbooks
    Private Workbook As Microsoft.Office.Interop.Excel.Workbook = Workbooks.Add(Microsoft.Office.Interop.Excel.XlWBATemplate.xlWBATWorksheet)
    Private Sheets As Microsoft.Office.Interop.Excel.Sheets = Workbook.Sheets
    Private WorkSheet As Microsoft.Office.Interop.Excel.Worksheet = Sheets(1)

    ' keep track of which row we're on
    Private YCount As Integer = 1

    ' to print out the totals we have to remember the values for
    ' each row and it's subsequent columns
    Private SheetTotals As New ArrayList
    ''' <summary>
    ''' ListView totals rows from exports run with ShowTotalsRow False, kept until
    ''' ShowAllPanelsTotals writes them.
    ''' </summary>
    Private TotalsRows As New ArrayList

    Public Sub Save(ByVal Filename As String)
        ' Everything from the last dot in the file name on is dropped, so the extension is always chosen below.
        If (Filename.LastIndexOf(".") > Filename.LastIndexOfAny(New Char() {"\"c, "/"c})) Then
            Filename = Filename.Substring(0, Filename.LastIndexOf("."))
        End If
        ' Turns off Excel prompts so saving over an existing file does not stop for confirmation.
        exc.DisplayAlerts = False
       
        ' Val reads the leading number of the version string, so "12.0" gives 12 and
        ' "C:\out\report.csv" is saved as "C:\out\report.xlsx"; versions below 12 get .xls.
        If (Val(exc.Version) >= 12) Then
            Filename = Filename + ".xlsx"
        Else
            Filename = Filename + ".xls"
        End If
        Try
            ' SaveCopyAs writes the file without changing the open workbook, so later exports can
            ' keep adding rows; a failure is only logged.
            Workbook.SaveCopyAs(Filename)
        Catch ex As Exception
            Logging.WriteToLog("Microsoft Excel could not save file.", Logging.DiagnosticLevel.ErrorLog, ex)
        End Try


    End Sub

    Public Sub ExportListViewToExcel(ByVal ListView As System.Windows.Forms.ListView, ByVal Title As String)
        ExportListViewToExcel(ListView, Title, True, True)
    End Sub

    ''' <summary>
    ''' Writes a bold title, a header row, then one row per item with subitems in column order,
    ''' leaving YCount below everything written so the next export starts there.
    ''' </summary>
    Public Sub ExportListViewToExcel(ByVal ListView As System.Windows.Forms.ListView, ByVal Title As String, ByVal ShowTotalsRow As Boolean, ByVal ShowWhenDone As Boolean)
        If Not exc Is Nothing Then
            System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

            Try
                TotalListWidth = ListView.Width


                WorkSheet.Name = "Norreren Dash Export"

                If (WorkSheet Is Nothing = False) Then
                    ' see if we have a totals row
                    Dim TotalsRow As System.Windows.Forms.ListViewGroup = Nothing
                    ' The group named Totals marks the totals row; if several share that name the
                    ' last one wins, and an error while scanning leaves TotalsRow Nothing so every
                    ' item is exported as a normal row.
                    Try
                        For Each ListViewGroup As System.Windows.Forms.ListViewGroup In ListView.Groups
                            If (ListViewGroup.Name = "Totals") Then
                                TotalsRow = ListViewGroup
                            End If
                        Next
                    Catch ex As Exception
                    End Try

                    Dim Column As Integer = 1
                    CType(WorkSheet.Cells(YCount, Column), Microsoft.Office.Interop.Excel.Range).Font.Bold = True
                    WorkSheet.Cells(YCount, Column).Value = Title
                    YCount += 1

                    ' AddColumns takes the row by value, so YCount is advanced here afterwards.
                    AddColumns(YCount, Column, ListView.Columns, WorkSheet)

                    Column = 1
                    YCount += 1
                    Dim TotalRow As System.Windows.Forms.ListViewItem = Nothing
                    For Each ListViewItem As System.Windows.Forms.ListViewItem In ListView.Items
                        ' Items in the totals group are held back rather than written; if more
                        ' than one exists, only the last is kept.
                        If ListViewItem.Group Is TotalsRow AndAlso ListViewItem.Group Is Nothing = False Then
                            TotalRow = ListViewItem
                        Else
                            For Each ListViewSubItem As System.Windows.Forms.ListViewItem.ListViewSubItem In ListViewItem.SubItems
                                WorkSheet.Cells(YCount, Column).Value = ListViewSubItem.Text
                                Column += 1
                            Next
                            Column = 1
                            YCount += 1
                        End If
                    Next

                    ' SheetTotals grows by one zero slot per column as needed, so after totals
                    ' rows of 2 and 4 cells it has 4 entries; text that is not numeric, such as a
                    ' label, adds nothing.
                    If ShowTotalsRow AndAlso TotalRow Is Nothing = False Then
                        For Each ListViewSubItem As System.Windows.Forms.ListViewItem.ListViewSubItem In TotalRow.SubItems
                            WorkSheet.Cells(YCount, Column).Value = ListViewSubItem.Text
                            If SheetTotals.Count < Column Then
                                SheetTotals.Add(0)
                            End If
                            If IsNumeric(ListViewSubItem.Text) Then
                                ' ArrayList positions start at 0 while sheet columns start at 1; a
                                ' totals cell of "12.5" in column 3 adds 12.5 to SheetTotals(2).
                                SheetTotals(Column - 1) += CDbl(ListViewSubItem.Text)
                            End If
                            Column += 1
                        Next
                        Column = 1
                        YCount += 1
                    End If

                    ' With ShowTotalsRow off the row is not written now but queued for
                    ' ShowAllPanelsTotals.
                    If ShowTotalsRow = False AndAlso TotalRow Is Nothing = False Then
                        TotalsRows.Add(TotalRow)
                    End If
                End If

                If ShowWhenDone Then
                    exc.Visible = True
                End If

            Catch ex As Exception
                Logging.WriteToLog("There was an error creating the spreadsheet.  Please make sure that Excel is installed and configured correctly.", Logging.DiagnosticLevel.ErrorLog, ex)
            End Try

            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
        Else
            MsgBox("Could not create an instance of Excel.", MsgBoxStyle.Critical)
        End If
    End Sub

    ''' <summary>
    ''' Writes each queued totals row at the current YCount and sums its numeric cells into
    ''' SheetTotals as the inline path does; run it before ShowFinalTotals so those values are
    ''' counted.
    ''' </summary>
    Public Sub ShowAllPanelsTotals()
        For Each Row As System.Windows.Forms.ListViewItem In TotalsRows
            Dim Column As Integer = 1

            For Each ListViewSubItem As System.Windows.Forms.ListViewItem.ListViewSubItem In Row.SubItems
                WorkSheet.Cells(YCount, Column).Value = ListViewSubItem.Text
                If SheetTotals.Count < Column Then
                    SheetTotals.Add(0)
                End If
                If IsNumeric(ListViewSubItem.Text) Then
                    SheetTotals(Column - 1) += CDbl(ListViewSubItem.Text)
                End If
                Column += 1
            Next
            Column = 1
            YCount += 1
        Next
    End Sub

    ''' <summary>
    ''' Leaves one blank row, then writes each column sum; a sum of zero leaves its cell empty, so
    ''' SheetTotals {0, 30, 12.5} fills only columns B and C.
    ''' </summary>
    Public Sub ShowFinalTotals()
        ' skip a row
        YCount += 1
        Dim Column As Integer = 1

        For Each i As Double In SheetTotals
            If i <> 0 Then
                WorkSheet.Cells(YCount, Column).Value = i
            End If
            Column += 1
        Next
        YCount += 1
    End Sub

    ''' <summary>
    ''' Header captions go in bold on a light blue fill, and setting ColumnWidth on one cell sizes
    ''' its whole column. With TotalListWidth 500, a 100-pixel header gets 100 / 500 * 1000 = 200
    ''' units, and 200 * 13.57 / 100 = 27.14 as the column width.
    ''' </summary>
    Private Sub AddColumns(ByVal Row As Integer, ByVal Column As Integer, ByVal Columns As System.Windows.Forms.ListView.ColumnHeaderCollection, ByVal Worksheet As Microsoft.Office.Interop.Excel.Worksheet)
        For Each ColumnHeader As System.Windows.Forms.ColumnHeader In Columns
            Worksheet.Cells(Row, Column).Value = ColumnHeader.Text
            CType(Worksheet.Cells(Row, Column), Microsoft.Office.Interop.Excel.Range).Font.Bold = True
            CType(Worksheet.Cells(Row, Column), Microsoft.Office.Interop.Excel.Range).Interior.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.LightBlue)
            Dim Width As Double = ColumnHeader.Width / TotalListWidth * TotalExcelWidth
            CType(Worksheet.Cells(Row, Column), Microsoft.Office.Interop.Excel.Range).ColumnWidth = Width * 13.57 / 100
            Column += 1
        Next
    End Sub

    ''' <summary>
    ''' Same header layout for an UltraGrid band, using each column's header caption.
    ''' </summary>
    Private Sub AddColumns(ByVal Row As Integer, ByVal Column As Integer, ByVal Columns As Infragistics.Win.UltraWinGrid.ColumnsCollection, ByVal Worksheet As Microsoft.Office.Interop.Excel.Worksheet)
        Dim ColumnEnumerator As Infragistics.Win.UltraWinGrid.ColumnEnumerator = Columns.GetEnumerator()
        While ColumnEnumerator.MoveNext
            Dim ColumnHeader As Infragistics.Win.UltraWinGrid.UltraGridColumn = ColumnEnumerator.Current
            Worksheet.Cells(Row, Column).Value = ColumnHeader.Header.Caption
            CType(Worksheet.Cells(Row, Column), Microsoft.Office.Interop.Excel.Range).Font.Bold = True
            CType(Worksheet.Cells(Row, Column), Microsoft.Office.Interop.Excel.Range).Interior.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.LightBlue)
            Dim Width As Double = ColumnHeader.Width / TotalListWidth * TotalExcelWidth
            CType(Worksheet.Cells(Row, Column), Microsoft.Office.Interop.Excel.Range).ColumnWidth = Width * 13.57 / 100
            Column += 1
        End While
    End Sub


    ''' <summary>
    ''' Writes title, band 0 headers and the rows from GetFilteredInNonGroupByRows; unlike the
    ''' ListView overload it neither looks for totals rows nor touches SheetTotals.
    ''' </summary>
    Public Sub ExportListViewToExcel(ByVal grdData As Infragistics.Win.UltraWinGrid.UltraGrid, ByVal Title As String, ByVal ShowTotalsRow As Boolean, ByVal ShowWhenDone As Boolean)
        Logging.WriteToLog("ExportList()", Logging.DiagnosticLevel.InfoLog, Nothing)

        If Not exc Is Nothing Then
            System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

            Try
                TotalListWidth = grdData.Width


                WorkSheet.Name = "Norreren Dash Export"
                Logging.WriteToLog("Worksheet Name:  Norreren Dash Export", Logging.DiagnosticLevel.InfoLog, Nothing)

                If (WorkSheet Is Nothing = False) Then
                    Dim Column As Integer = 1
                    Logging.WriteToLog("Worksheet Created", Logging.DiagnosticLevel.InfoLog, Nothing)

                    CType(WorkSheet.Cells(YCount, Column), Microsoft.Office.Interop.Excel.Range).Font.Bold = True
                    WorkSheet.Cells(YCount, Column).Value = Title
                    YCount += 1

                    AddColumns(YCount, Column, grdData.DisplayLayout.Bands(0).Columns, WorkSheet)

                    Column = 1
                    YCount += 1

                    For Each Row As Infragistics.Win.UltraWinGrid.UltraGridRow In grdData.Rows.GetFilteredInNonGroupByRows
                        ' A row with no Cells is handled as a group-by row, and its child rows are
                        ' written instead, one per line.
                        If Not Row.Cells Is Nothing Then
                            Dim ColumnEnumerator As Infragistics.Win.UltraWinGrid.ColumnEnumerator = Row.Band.Columns.GetEnumerator
                            While ColumnEnumerator.MoveNext
                                Dim GridColumn As Infragistics.Win.UltraWinGrid.UltraGridColumn = ColumnEnumerator.Current

                                ' Integer and Decimal columns lose the current culture's group
                                ' separator so Excel reads them as numbers; with a comma
                                ' separator, "1,234" is written as "1234".
                                If GridColumn.DataType Is GetType(Integer) OrElse GridColumn.DataType Is GetType(Decimal) Then
                                    WorkSheet.Cells(YCount, Column).Value = Row.Cells(GridColumn).Text.Replace(System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberGroupSeparator, "")
                                Else
                                    WorkSheet.Cells(YCount, Column).Value = Row.Cells(GridColumn).Text
                                End If

                                Column += 1
                            End While
                            Column = 1
                            YCount += 1
                        Else
                            For Each ChildRow As Infragistics.Win.UltraWinGrid.UltraGridRow In CType(Row, Infragistics.Win.UltraWinGrid.UltraGridGroupByRow).Rows
                                Dim ColumnEnumerator As Infragistics.Win.UltraWinGrid.ColumnEnumerator = ChildRow.Band.Columns.GetEnumerator
                                While ColumnEnumerator.MoveNext
                                    Dim GridColumn As Infragistics.Win.UltraWinGrid.UltraGridColumn = ColumnEnumerator.Current

                                    If GridColumn.DataType Is GetType(Integer) OrElse GridColumn.DataType Is GetType(Decimal) Then
                                        WorkSheet.Cells(YCount, Column).Value = ChildRow.Cells(GridColumn).Text.Replace(System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberGroupSeparator, "")
                                    Else
                                        WorkSheet.Cells(YCount, Column).Value = ChildRow.Cells(GridColumn).Text
                                    End If

                                    Column += 1
                                End While
                                Column = 1
                                YCount += 1
                            Next
                        End If
                    Next
                End If

                If ShowWhenDone Then
                    exc.Visible = True
                End If

            Catch ex As Exception
                Logging.WriteToLog("There was an error creating the spreadsheet.  Please make sure that Excel is installed and configured correctly. ", Logging.DiagnosticLevel.ErrorLog, ex)
            End Try
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
        Else
            Logging.WriteToLog("Could not create an instance of Excel.", Logging.DiagnosticLevel.ErrorLog, Nothing)
            MsgBox("Could not create an instance of Excel.", MsgBoxStyle.Critical)
        End If
    End Sub

    ''' <summary>
    ''' Dispose only drops references, so this is the call that closes the workbook and tells Excel
    ''' to quit.
    ''' </summary>
    Public Sub CloseExcel()
        Workbook.Close()
        exc.Quit()
    End Sub

#Region " IDisposable Support "
    Private disposedValue As Boolean = False        ' To detect redundant calls


    ''' <summary>
    ''' Clears the interop references once, whether or not disposing is True; it neither closes the
    ''' workbook nor quits Excel.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            WorkSheet = Nothing
            Sheets = Nothing
            Workbook = Nothing
            Workbooks = Nothing
            exc = Nothing

        End If
        Me.disposedValue = True
    End Sub

    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
