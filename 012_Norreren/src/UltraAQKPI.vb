' Shows data in an Infragistics UltraGrid as a KPI display style hosted in a dashboard panel.
' RefreshDisplay paints headers, footers and group rows with the host dashboard's colours.
' SetGridColumns styles each column of the first band by its field's data type and adds a summary
' for numeric columns, chosen by FunctionType. When the control gets a parent it adds an Export To
' Excel header button, which Close removes again, and resizing a grid column writes the new width
' back to the matching entry in Columns.
Imports System
Imports System.Xml
Imports System.Windows.Forms
Imports System.Collections.Generic

'----------------------------------------------------------------
' UltraAQKPI: draws the Infragistics Ultragrid
' Derives from BaseDisplayStyle
'----------------------------------------------------------------
Public Class UltraAQKPI
    Inherits BaseDisplayStyle

    ''' <summary>
    ''' Column definitions whose Width is kept in step with the grid when the user resizes a column.
    ''' </summary>
    Protected _Columns As List(Of ListColumn)
    Private _NumKPIFields As Int32 = 0
    ''' <summary>
    ''' Starts as "Count", which SetGridColumns turns into a Sum summary for numeric columns.
    ''' </summary>
    Private _FunctionType As String = "Count"
    Private _F1DateFunction As DateFunction

    Protected ChildListId As String = ""

    Public Sub New()
        'This call is required by the Windows Form Designer
        InitializeComponent()
    End Sub

    Public Overrides ReadOnly Property StyleType() As String 'get the Style name of this display style
        Get
            'Used to reference the area of the form that will draw this type of control
            Return "KPI"
        End Get
    End Property
    Public Overrides ReadOnly Property StyleName() As String 'get the Style name of this display style
        Get
            'Used to signify that the control should be displayed in the control drop-down menu options
            Return "ACTList"
        End Get
    End Property
    Public ReadOnly Property List() As Infragistics.Win.UltraWinGrid.UltraGrid
        Get
            Return Me.grdData
        End Get
    End Property


#Region " Methods - Refresh Display, LoadDisplay, Save (XML), LoadFromXML "
    ''' <summary>
    ''' Settings are applied in order. If one of them throws, for example when ParentPanel is not
    ''' set, the ones before it stay and the rest are skipped without any error reaching the caller.
    ''' </summary>
    Public Overloads Overrides Sub RefreshDisplay(ByVal Components As System.Collections.ICollection)
        Try
            Me.grdData.DisplayLayout.Override.CellMultiLine = Infragistics.Win.DefaultableBoolean.[True]
            Me.grdData.DisplayLayout.Override.HeaderAppearance.BackColor = Me.ParentPanel.HostDashboard.Color1
            Me.grdData.DisplayLayout.Override.HeaderAppearance.BackColor2 = Me.ParentPanel.HostDashboard.Color2
            Me.grdData.DisplayLayout.Override.HeaderAppearance.ForeColor = Me.ParentPanel.HostDashboard.TextColor
            Me.grdData.DisplayLayout.Override.SummaryFooterCaptionAppearance.BackColor = Me.ParentPanel.HostDashboard.Color3
            Me.grdData.DisplayLayout.Override.SummaryFooterCaptionAppearance.BackColor2 = Me.ParentPanel.HostDashboard.Color2
            Me.grdData.DisplayLayout.Override.SummaryFooterCaptionAppearance.ForeColor = Me.ParentPanel.HostDashboard.TextColor
            Me.grdData.DisplayLayout.Override.GroupByRowAppearance.BackColor = Me.ParentPanel.HostDashboard.Color1
            Me.grdData.DisplayLayout.Override.GroupByRowAppearance.BackColor2 = Me.ParentPanel.HostDashboard.Color2
            Me.grdData.DisplayLayout.Override.GroupByRowAppearance.ForeColor = Me.ParentPanel.HostDashboard.TextColor
            ' Summary values get no background of their own, so the footer colours set above show
            ' through.
            Me.grdData.DisplayLayout.Override.SummaryValueAppearance.BackColor = Color.Transparent

            Me.grdData.DisplayLayout.Override.SummaryValueAppearance.TextHAlign = Infragistics.Win.HAlign.Right

        Catch ex As Exception
        End Try


    End Sub


#End Region

#Region " Property Methods "


    ''' <summary>
    ''' Expects every column's PropertyDescriptor to be a Field, since each one is cast without a
    ''' check. Headers default to left alignment, and numeric and currency cases switch both header
    ''' and cells to the right.
    ''' </summary>
    Protected Sub SetGridColumns()

        For Each c As Infragistics.Win.UltraWinGrid.UltraGridColumn In Me.grdData.DisplayLayout.Bands(0).Columns
            Dim Fld As Field = CType(c.PropertyDescriptor, Field)
            c.Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
            Select Case Fld.DataType
                Case IField.DataTypes.DateOnly
                    c.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Date
                Case IField.DataTypes.DateTime
                    c.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DateTime
                Case IField.DataTypes.Time
                    c.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Time
                Case IField.DataTypes.Number
                    c.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Integer
                    c.Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
                    ' The thousands separator with no decimals matches the Integer style.
                    c.Format = "#,##0"
                    c.CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
                Case IField.DataTypes.DecimalNumber
                    c.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Double
                    c.CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
                    c.Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
                Case IField.DataTypes.Currency
                    Dim formatInfo As System.Globalization.NumberFormatInfo = Globalization.NumberFormatInfo.CurrentInfo
                    ' Patterns 0 to 3 are the .NET positive currency layouts "$n", "n$", "$ n" and
                    ' "n $". "#,##0." is 6 characters, so padding to 6 plus the precision appends
                    ' that many zeros. A precision of 2 gives "#,##0.00", and 0 leaves the
                    ' trailing dot.
                    If formatInfo.CurrencyPositivePattern = 0 Then
                        c.Format = formatInfo.CurrencySymbol + "#,##0.".PadRight(6 + Fld.PrecisionRight, "0"c)
                    ElseIf formatInfo.CurrencyPositivePattern = 1 Then
                        c.Format = "#,##0.".PadRight(6 + Fld.PrecisionRight, "0"c) + formatInfo.CurrencySymbol
                    ElseIf formatInfo.CurrencyPositivePattern = 2 Then
                        ' The leading space makes the template 7 characters long, so the pad
                        ' length starts at 7 rather than 6.
                        c.Format = formatInfo.CurrencySymbol + " #,##0.".PadRight(7 + Fld.PrecisionRight, "0"c)
                    ElseIf formatInfo.CurrencyPositivePattern = 3 Then
                        c.Format = "#,##0.".PadRight(6 + Fld.PrecisionRight, "0"c) + " " + formatInfo.CurrencySymbol
                    End If

                    c.CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
                    c.Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
                    c.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Currency
                Case IField.DataTypes.Character
                    c.CellMultiLine = Infragistics.Win.DefaultableBoolean.True
                Case IField.DataTypes.Bit
                    c.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.CheckBox
            End Select
            'Add Summary Fields
            If (Fld.DataType = IField.DataTypes.Number OrElse Fld.DataType = IField.DataTypes.Currency OrElse Fld.DataType = IField.DataTypes.DecimalNumber) Then
                Dim funcType As String = Me.FunctionType
                ' A count is not offered on numeric columns, so "Count", the default, is shown as
                ' a sum instead.
                If funcType = "Count" Then
                    funcType = "Sum"
                End If
                ' "None" or Nothing adds no summary at all. sumStr is the short label in front of
                ' the value, and funcType is turned into the SummaryType member name for
                ' Enum.Parse. Any value other than Avg, Sum, Min or Max is parsed as it stands
                ' with an empty label, so it must already be a SummaryType name.
                If funcType IsNot Nothing AndAlso funcType <> "None" Then
                    Dim sumStr As String = ""
                    If funcType = "Avg" Then
                        sumStr = "A"
                        funcType = "Average"
                    ElseIf funcType = "Sum" Then
                        sumStr = "S"
                    ElseIf funcType = "Min" Then
                        sumStr = "Min"
                        funcType = "Minimum"
                    ElseIf funcType = "Max" Then
                        sumStr = "Max"
                        funcType = "Maximum"
                    End If

                    Dim FormatInfo As System.Globalization.NumberFormatInfo = Globalization.NumberFormatInfo.CurrentInfo
                    ' The summary key joins the column key and the type name, for example
                    ' "AmountSum", and the summary is bound to this column.
                    Dim setting As Infragistics.Win.UltraWinGrid.SummarySettings = Me.grdData.DisplayLayout.Bands(0).Summaries.Add(c.Key & funcType, [Enum].Parse(GetType(Infragistics.Win.UltraWinGrid.SummaryType), funcType), c)
                    If Fld.DataType = IField.DataTypes.DecimalNumber Then
                        ' With a precision of 2 this gives "00", so the format becomes "S:
                        ' {0:#,##0.00}". With a precision of 0 no dot is added.
                        Dim PrecisionStr As String = "".PadLeft(Fld.PrecisionRight, "0"c)
                        setting.DisplayFormat = sumStr + ": {0:#,##0" + (If(Fld.PrecisionRight > 0, ".", "")) + PrecisionStr + "}"
                    ElseIf Fld.DataType = IField.DataTypes.Currency Then
                        Dim PrecisionStr As String = "".PadLeft(Fld.PrecisionRight, "0"c)
                        ' The currency symbol always goes in front here, whatever the culture's
                        ' position pattern used for the cells above. A precision of 2 gives "S:
                        ' {0:$#,##0.00}" for a dollar symbol.
                        setting.DisplayFormat = sumStr + ": {0:" + FormatInfo.CurrencySymbol + "#,##0" + (If(Fld.PrecisionRight > 0, ".", "")) + PrecisionStr + "}"
                    ElseIf Fld.DataType = IField.DataTypes.Number Then
                        setting.DisplayFormat = sumStr + ": {0:#,##0}"
                    Else
                        setting.DisplayFormat = sumStr + ": {0:#,##0}"
                    End If
                End If
            End If
        Next
    End Sub
#Region "Export"

    ''' <summary>
    ''' Adds the header button under the key "ExportToExcel", wired to ExportToExcel_Click. Close
    ''' later removes it using the same key and handler.
    ''' </summary>
    Private Sub UltraList_ParentChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.ParentChanged
        If Me.ParentPanel IsNot Nothing AndAlso Me.ParentPanel IsNot Nothing Then
            Me.ParentPanel.AddButtonToHeader("ExportToExcel", "Export To Excel", My.Resources.Resources.ExcelExport, New EventHandler(AddressOf ExportToExcel_Click), My.Resources.Resources.HelperPopupExportToExcelImage, My.Resources.Resources.HelperPopupExportToExcel)
        End If
    End Sub


    Protected Overridable Sub ExportToExcel_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Writes the grid as shown, with its summaries, to an .xls file the user picks, and then
        ' opens that file through the shell.
        Dim excelExporter As New Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter
        Dim saveFileDialog1 As New SaveFileDialog
        saveFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        ' The suggested file name comes from the panel title, e.g. "Sales Export.xls", in the
        ' user's Desktop folder.
        saveFileDialog1.FileName = Me.ParentPanel.Title & " Export.xls"
        saveFileDialog1.Filter = "(*.xls)|*.xls"
        ' A cancelled dialog does nothing. Every failure after OK is logged, not raised.
        If saveFileDialog1.ShowDialog = DialogResult.OK Then
            Try
                excelExporter.Export(Me.grdData, saveFileDialog1.FileName)
                Process.Start(saveFileDialog1.FileName)
            Catch ex As System.IO.IOException
                ' A file locked by another program is told apart only by the text of the exception
                ' message and is logged at info level. Any other IO error is logged as an error.
                If ex.Message.Contains("being used by another process") Then
                    Logging.WriteToLog("The file is already open by another program.  Make sure that the file is closed and try again.", Logging.DiagnosticLevel.InfoLog, ex)
                Else
                    Logging.WriteToLog("There was an unexpected error creating the excel spreadsheet.", Logging.DiagnosticLevel.ErrorLog, ex)
                End If
            Catch ex As Exception
                Logging.WriteToLog("There was an error exporting the data to excel.", Logging.DiagnosticLevel.ErrorLog, ex)
            End Try
        End If
    End Sub
#End Region
#End Region

#Region "Public Properties"
    ''' <summary>
    ''' May be Nothing; the resize handler checks for that before using it.
    ''' </summary>
    Public Property Columns() As List(Of ListColumn)
        Get
            Return Me._Columns
        End Get
        Set(ByVal Value As List(Of ListColumn))
            Me._Columns = Value
        End Set
    End Property
    Public Property NumKPIFields() As Int32
        Get
            Return _NumKPIFields
        End Get
        Set(ByVal Value As Int32)
            _NumKPIFields = Value
        End Set
    End Property
    ''' <summary>
    ''' SetGridColumns recognises "Count", "Sum", "Avg", "Min", "Max" and "None".
    ''' </summary>
    Public Property FunctionType() As String
        Get
            Return _FunctionType
        End Get
        Set(ByVal Value As String)
            _FunctionType = Value
        End Set
    End Property
    Public Property F1DateFunction() As DateFunction
        Get
            Return _F1DateFunction
        End Get
        Set(ByVal Value As DateFunction)
            _F1DateFunction = Value
        End Set
    End Property
#End Region

    Public Overrides Sub Close()
        ' The base close runs before the header button is removed.
        MyBase.Close()
        If Me.ParentPanel IsNot Nothing Then
            ' A new EventHandler for the same method on the same instance compares equal to the
            ' one added in ParentChanged, so it can identify the handler to remove.
            Me.ParentPanel.RemoveHeaderButton("ExportToExcel", New EventHandler(AddressOf ExportToExcel_Click))
        End If
    End Sub

    Private Sub grdData_AfterColPosChanged(sender As Object, e As Infragistics.Win.UltraWinGrid.AfterColPosChangedEventArgs) Handles grdData.AfterColPosChanged
        ' Only size changes are handled; moves and other position changes are ignored.
        If e.PosChanged = Infragistics.Win.UltraWinGrid.PosChanged.Sized AndAlso Columns IsNot Nothing Then
            For Each col In Columns
                ' Matches by reference between the ListColumn's Field and the MyField of the
                ' resized column's descriptor. Only the first header in the event is used, and
                ' every matching entry gets the new width.
                If col.Field Is CType(e.ColumnHeaders(0).Column.PropertyDescriptor, Field).MyField Then
                    col.Width = e.ColumnHeaders(0).Column.Width
                End If
            Next
        End If
    End Sub

End Class
