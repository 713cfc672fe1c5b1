' Exports dashboard panels to a CSV file or to Excel, and also defines a plain holder for HTML
' output. Both providers override BeginPrint and walk CurrentPrintList. Each skips string entries
' and ListControl-styled panels and exports only grid-backed panels. The CSV provider writes each
' grid's header and filtered rows itself into a single file, emptying its buffer to disk every
' 5000 rows. The Excel provider passes each grid to an Excel object, then adds totals and saves
' only when Filename is set.
Imports System.IO


Public Class CSVPrintProvider
    Inherits PrintProvider


    ''' <summary>
    ''' Path handed directly to StreamWriter, so a relative path resolves against the current
    ''' directory.
    ''' </summary>
    Private _Filename As String = ""

    Public Sub New(DashboardGrid As DashboardGrid)
        MyBase.New(DashboardGrid)
    End Sub


    Public Property Filename() As String
        Get
            Return _Filename
        End Get
        Set(ByVal value As String)
            _Filename = value
        End Set
    End Property

    ''' <summary>
    ''' Returns False when nothing is queued or the file cannot be opened, and True after the loop
    ''' completes. An exception inside one panel is logged and only that panel is abandoned, so the
    ''' rest still export.
    ''' </summary>
    Protected Overrides Function BeginPrint() As Boolean
        If PrintItems.Count <= 0 Then
            Return False
        End If

        WriteToLog("BeginPrint()", DiagnosticLevel.InfoLog, Nothing)

        ' Shared by every panel in the loop: False until the first exported panel opens the file,
        ' True afterwards.
        Dim appendToFile As Boolean = False

        Try

            For Each obj In CurrentPrintList

                Try

                    ' Print list entries can be plain strings; only panel entries are exported.
                    If obj.GetType() Is GetType(String) Then

                        Continue For

                    End If

                    Dim bp As BasePanel = obj

                    ' Matches the type itself or its immediate base type only, so a subclass two
                    ' levels down is not recognised.
                    If obj.DisplayStyle.GetType.BaseType Is GetType(ListControl) OrElse obj.DisplayStyle.GetType Is GetType(ListControl) Then
                        Continue For
                    End If

                    ' Accepts UltraList or a direct subclass of it, or a direct subclass of
                    ' UltraAQKPI; any other display style produces no output.
                    If obj.displaystyle.GetType.BaseType Is GetType(UltraList) OrElse obj.DisplayStyle.GetType Is GetType(UltraList) OrElse obj.DisplayStyle.GetType.BaseType Is GetType(UltraAQKPI) Then

                        Dim list As Infragistics.Win.UltraWinGrid.UltraGrid
                        If obj.DisplayStyle.GetType.BaseType Is GetType(UltraAQKPI) Then
                            list = CType(obj.DisplayStyle, UltraAQKPI).List
                        Else
                            list = CType(obj.DisplayStyle, UltraList).List
                        End If

                        ' Culture test on the English name: "French (France)" gives ";", while
                        ' "French (Canada)" or "English (United States)" gives ",".
                        Dim csvSeparater As String = ","
                        If System.Globalization.CultureInfo.CurrentCulture.EnglishName.Contains("France") Then
                            csvSeparater = ";"
                        End If

                        Dim dataBuilder As New System.Text.StringBuilder()
                        Dim myWriter As System.IO.StreamWriter

                        ' Header row built from band 0 columns, each caption quoted with inner
                        ' quotes doubled, so Say "Hi" becomes "Say ""Hi""".
                        For Each col As Infragistics.Win.UltraWinGrid.UltraGridColumn In list.DisplayLayout.Bands(0).Columns

                            dataBuilder.Append("""")
                            dataBuilder.Append(col.Header.Caption.Replace("""", """"""))
                            dataBuilder.Append("""")
                            dataBuilder.Append(csvSeparater)

                        Next

                        ' Removes the trailing separator, which is always a single character; with
                        ' no columns the builder is empty and Remove throws, which the per-panel
                        ' handler logs.
                        dataBuilder.Remove(dataBuilder.Length - 1, 1)
                        dataBuilder.AppendLine()


                        Try
                            ' The first panel overwrites any existing file, and later panels
                            ' append to it.
                            myWriter = New System.IO.StreamWriter(Filename, appendToFile)
                            ' Set right after opening, so a later panel appends even if this panel
                            ' fails while writing rows.
                            appendToFile = True
                            myWriter.Write(dataBuilder.ToString)
                            dataBuilder.Clear()
                        Catch ex As Exception
                            WriteToLog("We were unable to create the CSV file.", DiagnosticLevel.errorLog, ex)
                            Return False
                        End Try


                        Dim rowindex As Integer = 0

                        ' Only rows that pass the grid's current filter and are not group-by rows
                        ' are written, matching what the user sees.
                        For Each row As Infragistics.Win.UltraWinGrid.UltraGridRow In list.Rows.GetFilteredInNonGroupByRows

                            rowindex = rowindex + 1

                            If row.Cells IsNot Nothing Then
                                For Each col As Infragistics.Win.UltraWinGrid.UltraGridColumn In row.Band.Columns

                                    Dim val As String

                                    ' Only Int32 and Decimal columns lose group separators; other
                                    ' types, Double included, keep the cell's displayed text
                                    ' unchanged.
                                    If col.DataType Is GetType(Int32) OrElse col.DataType Is GetType(Decimal) Then
                                        ' Group separators are stripped from numeric text, so a cell
                                        ' shown as "1,234" is written as "1234".
                                        val = row.Cells(col).Text.Replace(System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberGroupSeparator, "").Replace("""", """""")
                                    Else
                                        val = row.Cells(col).Text.Replace("""", """""")
                                    End If

                                    dataBuilder.Append("""")
                                    dataBuilder.Append(val)
                                    dataBuilder.Append("""")
                                    dataBuilder.Append(csvSeparater)
                                Next

                                dataBuilder.Remove(dataBuilder.Length - 1, 1)
                                dataBuilder.AppendLine()

                            End If

                            ' Buffer is written, flushed and cleared every 5000 rows to bound
                            ' memory: 12,000 rows are written at 5000 and 10,000, and the last
                            ' 2000 are written when the file is saved.
                            If (rowindex Mod 5000) = 0 Then
                                myWriter.Write(dataBuilder.ToString)
                                myWriter.Flush()
                                dataBuilder.Clear()
                                GC.Collect()

                            End If

                            ' Cells are released once their text is copied, so large grids do not
                            ' keep every cell object alive.
                            row.DeallocateCells()

                        Next

                        ' The last partial buffer is written and the writer closed only when
                        ' Filename is non-empty.
                        If Filename <> "" Then
                            WriteToLog("Saving: " & Filename, DiagnosticLevel.InfoLog, Nothing)
                            Try
                                myWriter.Write(dataBuilder.ToString)
                                myWriter.Close()

                            Catch ex As Exception
                                WriteToLog("Cannot save CSV file", DiagnosticLevel.errorLog, ex)
                            End Try
                        End If

                    End If
                Catch ex As Exception

                    ' Empty message; the exception carries the detail and the loop moves on to the
                    ' next panel.
                    WriteToLog("", DiagnosticLevel.errorLog, ex)

                End Try


            Next


            GC.Collect()
            GC.WaitForPendingFinalizers()
            Return True


        Catch ex As Exception
            WriteToLog("There was an error printing to csv.", DiagnosticLevel.errorLog, ex)

        End Try
    End Function

End Class

Public Class ExcelPrintProvider
    Inherits PrintProvider


    ''' <summary>
    ''' When True, each list is exported without its own totals (the flag is passed negated) and
    ''' combined totals are added after all panels.
    ''' </summary>
    Private _ShowTotalsAtBottom As Boolean
    Private _Filename As String = ""


    Public Property ShowTotalsAtBottom() As Boolean
        Get
            Return _ShowTotalsAtBottom
        End Get
        Set(ByVal value As Boolean)
            _ShowTotalsAtBottom = value
        End Set
    End Property
    Public Property Filename() As String
        Get
            Return _Filename
        End Get
        Set(ByVal value As String)
            ' Anything from the last "." onward is cut whenever ".xls" appears: "Report.xlsx"
            ' becomes "Report" and "a.xls.bak" becomes "a.xls", while "Report.csv" is kept whole.
            If value.Contains(".xls") Then value = value.Substring(0, value.LastIndexOf("."))
            _Filename = value
        End Set
    End Property

    Public Sub New(DashboardGrid As DashboardGrid)
        MyBase.New(DashboardGrid)
    End Sub

    ''' <summary>
    ''' Print the items to Excel
    ''' </summary>
    Protected Overrides Function BeginPrint() As Boolean
        ' Returns False when nothing is queued or Excel cannot be started, and True once every
        ' panel has been handed to Excel and any save has finished.
        If PrintItems.Count <= 0 Then
            Return False
        End If

        ' Declared outside the Try blocks so the failure handler at the end can still close and
        ' dispose it.
        Dim excelExport As Excel = Nothing

        WriteToLog("BeginPrint()", DiagnosticLevel.InfoLog, Nothing)

        Try
            excelExport = New Excel
        Catch ex As Exception
            WriteToLog("There was a problem starting Microsoft Excel.  " + ex.ToString, DiagnosticLevel.errorLog, ex)

        End Try

        ' The startup failure was already logged above, so the export simply stops here.
        If excelExport Is Nothing Then Return False

        Try

            For Each obj In CurrentPrintList

                Try

                    If obj.GetType() Is GetType(String) Then Continue For

                    Dim bp As BasePanel = obj

                    If obj.DisplayStyle.GetType.BaseType Is GetType(ListControl) OrElse obj.DisplayStyle.GetType Is GetType(ListControl) Then
                        Continue For
                    End If

                    If obj.displaystyle.GetType.BaseType Is GetType(UltraList) OrElse obj.DisplayStyle.GetType Is GetType(UltraList) Then
                        ' The last argument is True only when no Filename is set, so this call is
                        ' told whether the workbook will be saved afterwards.
                        excelExport.ExportListViewToExcel(CType(obj.DisplayStyle, UltraList).List, obj.Title, Not ShowTotalsAtBottom, Filename = "")

                    ElseIf obj.displaystyle.GetType.BaseType Is GetType(UltraKPIControl) OrElse obj.DisplayStyle.GetType Is GetType(UltraKPIControl) Then
                        excelExport.ExportListViewToExcel(CType(obj.DisplayStyle, UltraKPIControl).List, obj.Title, Not ShowTotalsAtBottom, Filename = "")

                    ElseIf obj.DisplayStyle.GetType.BaseType Is GetType(KPIControl) OrElse obj.DisplayStyle.GetType Is GetType(KPIControl) Then
                        ' KPIControl exposes its grid through lstList rather than List.
                        excelExport.ExportListViewToExcel(CType(obj.DisplayStyle, KPIControl).lstList, obj.Title, Not ShowTotalsAtBottom, Filename = "")
                    End If
                Catch ex As Exception

                    WriteToLog("", DiagnosticLevel.errorLog, ex)

                End Try


            Next


            If ShowTotalsAtBottom Then

                excelExport.ShowAllPanelsTotals()

            End If

            ' Count includes string entries, so one panel plus one string entry already triggers
            ' final totals.
            If CurrentPrintList.Count > 1 Then
                excelExport.ShowFinalTotals()
            End If


            ' With no Filename, neither Save nor CloseExcel runs, and the object is only disposed
            ' below.
            If Filename <> "" Then
                WriteToLog("Saving: " & Filename, DiagnosticLevel.InfoLog, Nothing)
                excelExport.Save(Filename)
                excelExport.CloseExcel()

            End If

            ' Released before forcing collection, so the collector can reclaim it.
            excelExport.Dispose()
            excelExport = Nothing
            GC.Collect()
            GC.WaitForPendingFinalizers()
            Return True


        Catch ex As Exception
            WriteToLog("There was an error printing to Excel.", DiagnosticLevel.errorLog, ex)
            ' Mirrors the success path: Excel is closed only if a file was being saved, then
            ' disposed, and cleanup errors are logged rather than thrown.
            If excelExport IsNot Nothing Then
                Try
                    If Filename <> "" Then excelExport.CloseExcel()
                    excelExport.Dispose()
                Catch closeEx As Exception
                    WriteToLog("", DiagnosticLevel.errorLog, closeEx)
                End Try
            End If

        End Try
    End Function

End Class

''' <summary>
''' Plain data holder with no behaviour beyond starting with an empty image list.
''' </summary>
Public Class HTMLOutput
    Private _Id As String
    Private _Title As String
    Private _Styles As String
    Private _HTML As String
    Private _Images As List(Of Drawing.Bitmap)

    Public Property Id() As String
        Get
            Return _Id
        End Get
        Set(ByVal value As String)
            _Id = value
        End Set
    End Property
    Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal value As String)
            _Title = value
        End Set
    End Property
    Public Property Styles() As String
        Get
            Return _Styles
        End Get
        Set(ByVal value As String)
            _Styles = value
        End Set
    End Property
    Public Property HTML() As String
        Get
            Return _HTML
        End Get
        Set(ByVal value As String)
            _HTML = value
        End Set
    End Property
    Public Property Images() As List(Of Drawing.Bitmap)
        Get
            Return _Images
        End Get
        Set
            _Images = Value
        End Set
    End Property

    Public Sub New()
        ' Starts empty so callers can Add straight away; the setter can still replace the list
        ' with Nothing.
        Images = New List(Of Drawing.Bitmap)
    End Sub
End Class
