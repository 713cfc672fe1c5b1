Imports System.Xml

''' <summary>
''' Display style that shows a date-filtered Act! component as a month calendar: the days that hold
''' records are bold, and the records of the chosen day are listed by the component's first default
''' column. Double-clicking one runs the component's double-click action.
''' </summary>
Public Class Calendar
    Inherits BaseDisplayStyle

    Friend WithEvents calMonth As New MonthCalendar
    Friend WithEvents lstDay As New ListBox
    Private _Components As ICollection

    Public Sub New()
        MyBase.New()
        calMonth.Dock = DockStyle.Left
        calMonth.MaxSelectionCount = 1
        lstDay.Dock = DockStyle.Fill
        lstDay.IntegralHeight = False
        Me.Controls.Add(lstDay)
        Me.Controls.Add(calMonth)
    End Sub

    Public Overrides ReadOnly Property StyleType() As String
        Get
            Return "Calendar"
        End Get
    End Property

    Public Overrides ReadOnly Property StyleName() As String
        Get
            Return "Calendar"
        End Get
    End Property

    Public Overrides Function IsDisplayStyleAllowed(ByVal Panel As BasePanel) As Boolean
        Return Globals.IsVersionAllowed AndAlso Globals.ACTUI IsNot Nothing AndAlso TypeOf Panel.Component Is ACTEntityComponent AndAlso CType(Panel.Component, ACTEntityComponent).DateField IsNot Nothing
    End Function

    ''' <summary>
    ''' The date of a record in the component's date field, or Nothing where it holds none.
    ''' </summary>
    Private Function RecordDate(ByVal Record As Object) As Date?
        Dim Value As Object = CType(Component, ACTEntityComponent).DateField.Value(Record)
        If Value Is Nothing OrElse Value Is DBNull.Value OrElse Not IsDate(Value) Then Return Nothing
        Return CDate(Value).Date
    End Function

    Public Overrides Sub RefreshDisplay(ByVal Components As ICollection)
        _Components = Components
        Dim Days As New List(Of Date)
        If Components IsNot Nothing Then
            For Each Record As Object In Components
                Dim d As Date? = RecordDate(Record)
                If d.HasValue AndAlso Not Days.Contains(d.Value) Then Days.Add(d.Value)
            Next
        End If
        calMonth.BoldedDates = Days.ToArray
        ShowDay(calMonth.SelectionStart.Date)
    End Sub

    Private Sub ShowDay(ByVal Day As Date)
        lstDay.Items.Clear()
        If _Components Is Nothing Then Exit Sub
        Dim Column As ListColumn = Nothing
        For Each c As ListColumn In Component.DefaultFields
            Column = c
            Exit For
        Next
        For Each Record As Object In _Components
            Dim d As Date? = RecordDate(Record)
            If d.HasValue AndAlso d.Value = Day Then
                lstDay.Items.Add(New CalendarItem(Record, If(Column Is Nothing, Record.ToString, CStr(Column.Field.Value(Record) & ""))))
            End If
        Next
    End Sub

    Private Sub calMonth_DateChanged(ByVal sender As Object, ByVal e As DateRangeEventArgs) Handles calMonth.DateChanged
        ShowDay(e.Start.Date)
    End Sub

    Private Sub lstDay_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lstDay.DoubleClick
        If lstDay.SelectedItem IsNot Nothing Then Component.DoubleClickAction(CType(lstDay.SelectedItem, CalendarItem).Record)
    End Sub

    ''' <summary>
    ''' No settings are saved, so the element is always written empty.
    ''' </summary>
    Protected Overrides Sub InnerSerialize(ByRef xw As XmlWriter)
        MyBase.InnerSerialize(xw)
        xw.WriteStartElement("Calendar")
        xw.WriteEndElement()
    End Sub

    Private Class CalendarItem
        Public ReadOnly Record As Object
        Private ReadOnly _Text As String
        Public Sub New(ByVal Record As Object, ByVal Text As String)
            Me.Record = Record
            _Text = Text
        End Sub
        Public Overrides Function ToString() As String
            Return _Text
        End Function
    End Class

End Class
