' Represents one condition row of a query and renders it as a parenthesised SQL fragment. Callers
' set the table, field, operator, value and grouping properties, and call SetActFwk before
' rendering a user-name field whose value is [current user]. The default SQL property first checks
' that table, field and operator are set. It then rewrites date keywords and the current-user
' placeholder, and hands alias, column and two values to the operator to produce the condition
' text. Date values go through the shared GetDateFromString, which turns a keyword such as Today
' or Last Month, or a parsable date, plus an optional +N or -N day offset (bd for business days),
' into a start and end moment. AdjustDate applies that offset.
Option Strict On
Imports Act.Data
Imports Act.Framework
Imports System.data
Imports System.text
#Region " QueryItem "

''' -----------------------------------------------------------------------------
''' Class:  QueryItem
''' <summary>
''' Query Item is one row in the Query
''' </summary>
''' <remarks>
''' </remarks>
''' -----------------------------------------------------------------------------
Public Class QueryItem

#Region " Private "
    ''' <summary>
    ''' Position of this row; nothing in this class reads it, it is only stored.
    ''' </summary>
    Dim _Index As Integer
    Dim _Table As QueryTable
    Dim _Field As Field
    Dim _Operator As QueryOperator
    ''' <summary>
    ''' Starts empty rather than Nothing, so the emptiness and IsNumeric checks in SQL see an empty
    ''' value for a row that was never given one.
    ''' </summary>
    Dim _Value As String = ""
    ''' <summary>
    ''' Joiner to the following row; the setter keeps it to upper-case AND or OR.
    ''' </summary>
    Dim _NextOperation As String = "AND"    'Set the default as 'AND'
    ''' <summary>
    ''' Both parenthesis strings start empty, so a row renders with no extra grouping unless they
    ''' are set.
    ''' </summary>
    Dim _LParenthesis As String = ""
    Dim _RParenthesis As String = ""
    ''' <summary>
    ''' When True, SQL writes NOT before the condition's own parentheses.
    ''' </summary>
    Dim _Not As Boolean = False

    ''' <summary>
    ''' Framework handle used only to resolve [current user]; it stays Nothing until SetActFwk is
    ''' called.
    ''' </summary>
    Dim _ActFwk As ActFramework
    Public Sub SetActFwk(ByVal ActFwk As ActFramework)
        _ActFwk = ActFwk
    End Sub
    Private ReadOnly Property ActFwk() As ActFramework
        Get
            Return _ActFwk
        End Get
    End Property
#End Region

#Region " Public Properties "
    ''' ----------------------------------------------------------------------------
    ''' Class	: QueryItem
    ''' <summary>
    ''' Query Index
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' ----------------------------------------------------------------------------
    Public Property Index() As Integer
        Get
            Return _Index
        End Get
        Set(ByVal Value As Integer)
            _Index = Value
        End Set
    End Property

    ''' ----------------------------------------------------------------------------
    ''' Class	: QueryItem
    ''' <summary>
    ''' Query Table
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' ----------------------------------------------------------------------------
    Public Property Table() As QueryTable
        Get
            Return _Table
        End Get
        Set(ByVal Value As QueryTable)
            _Table = Value
        End Set
    End Property

    ''' ----------------------------------------------------------------------------
    ''' Class	: QueryItem
    ''' <summary>
    ''' Query Field
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' ----------------------------------------------------------------------------
    Public Property Field() As Field
        Get
            Return _Field
        End Get
        Set(ByVal Value As Field)
            _Field = Value
        End Set
    End Property

    ''' ----------------------------------------------------------------------------
    ''' Class	: QueryItem
    ''' <summary>
    ''' Query Operator
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' ----------------------------------------------------------------------------
    Public Property [Operator]() As QueryOperator
        Get
            Return _Operator
        End Get
        Set(ByVal Value As QueryOperator)
            _Operator = Value
        End Set
    End Property

    ''' ----------------------------------------------------------------------------
    ''' Class	: QueryItem
    ''' <summary>
    ''' Query Value
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' ----------------------------------------------------------------------------
    Public Property Value() As String
        Get
            Return _Value
        End Get
        Set(ByVal Value As String)
            _Value = Value
        End Set
    End Property


    ''' ----------------------------------------------------------------------------
    ''' Class	: QueryItem
    ''' <summary>
    ''' Query NextOperation
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' ----------------------------------------------------------------------------
    Public Property NextOperation() As String
        Get
            Return _NextOperation
        End Get
        Set(ByVal Value As String)
            ' Upper-casing first lets "and" or "Or" through, and the stored value is always the
            ' upper-case form; anything else throws and leaves the previous value in place.
            Value = UCase(Value)
            If Value = "AND" OrElse Value = "OR" Then
                _NextOperation = Value
            Else
                Throw New ArgumentException("This must be AND or OR")
            End If
        End Set
    End Property

    ''' ----------------------------------------------------------------------------
    ''' Class	: QueryItem
    ''' <summary>
    ''' Query LParenthesis
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' ----------------------------------------------------------------------------
    Public Property LParenthesis() As String
        Get
            Return _LParenthesis
        End Get
        Set(ByVal Value As String)
            Dim c As Char
            With Value
                ' Every character must be "(", so the string can only open groups; "((" is
                ' accepted, "( " throws on the space, and an empty string skips the loop and
                ' clears the grouping.
                For Each c In Value
                    If CType(c, String) <> "(" Then
                        Throw New ArgumentException("You must type one or more left parenthesis.")
                    End If
                Next
            End With
            _LParenthesis = Value
        End Set
    End Property

    ''' ----------------------------------------------------------------------------
    ''' Class	: QueryItem
    ''' <summary>
    ''' Query RParenthesis
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' ----------------------------------------------------------------------------
    Public Property RParenthesis() As String
        Get
            Return _RParenthesis
        End Get
        Set(ByVal Value As String)
            Dim c As Char
            With Value
                ' Same rule mirrored for ")": only closing parentheses are allowed, and an empty
                ' string clears the grouping.
                For Each c In Value
                    If CType(c, String) <> ")" Then
                        Throw New ArgumentException("You must type one or more right parenthesis.")
                    End If
                Next
            End With
            _RParenthesis = Value
        End Set
    End Property

    ''' ----------------------------------------------------------------------------
    ''' Class	: QueryItem
    ''' <summary>
    ''' Query Not
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' ----------------------------------------------------------------------------
    Public Property [Not]() As Boolean
        Get
            Return _Not
        End Get
        Set(ByVal Value As Boolean)
            _Not = Value
        End Set
    End Property
#End Region

#Region " Methods "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' IsValid
    ''' </summary>
    ''' <returns>True if valid</returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Function IsValid() As Boolean
        ' Only table, field and operator are required; an empty Value still counts as valid, and
        ' SQL uses the same three checks before building any text.
        If (Not Me.Table Is Nothing) AndAlso _
          (Not Me.Field Is Nothing) AndAlso _
          (Not Me.Operator Is Nothing) Then
            Return True
        End If
        Return False
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' SQL.
    ''' </summary>
    ''' <param name="QueryEngine">Query engine</param>
    ''' <returns>SQL string</returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Default Public Overloads ReadOnly Property [SQL](ByVal QueryEngine As QueryEngine) As String
        Get

            Dim sqlTemp1 As String
            ' A row missing table, field or operator renders as an empty string rather than
            ' failing.
            If (Not Me.Table Is Nothing) AndAlso _
            (Not Me.Field Is Nothing) AndAlso _
            (Not Me.Operator Is Nothing) Then

                ' Two values are kept because range operators may need a start and an end; for
                ' non-date fields both stay the raw Value.
                Dim strValue1 As String = Me.Value
                Dim strValue2 As String = Me.Value

                If Me.Field.ActDataType = "Date" OrElse _
                Me.Field.ActDataType = "Date Time" OrElse _
                Me.Field.ActDataType = "Time" OrElse _
                Me.Field.ActDataType = "Datetime" OrElse _
                Me.Field.ActDataType = "smalldatetime" Then
                    ' A numeric value skips all keyword and date handling and passes through
                    ' unchanged.
                    If Not IsNumeric(strValue1) Then
                        ' An empty value with Equals becomes an emptiness test. The operator is
                        ' fetched from the engine and stored on the item, so later calls to SQL
                        ' see the replacement too.
                        If String.IsNullOrEmpty(Value) AndAlso Me.Operator.Name = "Equals" Then
                            Me.Operator = CType(QueryEngine.GetOperator(Me.Field, "Does Not Contain Data"), QueryOperator)

                        ElseIf Me.Operator.Name = "Equals" OrElse Me.Operator.Name = "On or After" OrElse Me.Operator.Name = "On or Before" Then

                            Dim d1 As DateTime
                            Dim d2 As DateTime

                            ' d1 and d2 receive the range start and end; the keyword cases that
                            ' set only Date1 leave d2 at its default DateTime value.
                            GetDateFromString(Me.Value, d1, d2)
                            ' For On or Before, the start moves to the last second of its day so
                            ' that the whole day is included; "Today" gives d1 at 00:00:00, which
                            ' becomes 23:59:59 of the same day.
                            If Me.Operator.Name = "On or Before" Then
                                d1 = d1.AddDays(1).AddSeconds(-1)
                            End If
                            Dim UTDate As New DateTime
                            ' Fields other than plain Date are compared in UTC, so the local range
                            ' ends are converted; plain Date fields keep local boundaries.
                            If Me.Field.ActDataType <> "Date" Then

                                ' The round trip through CStr and Parse drops any fraction of a
                                ' second before formatting.
                                UTDate = DateTime.Parse(CStr(d1.ToUniversalTime))

                                ' The "u" pattern writes yyyy-MM-dd HH:mm:ss followed by Z and
                                ' does not convert the time itself.
                                strValue1 = UTDate.ToString("u")
                                UTDate = DateTime.Parse(CStr(d2.ToUniversalTime))

                                strValue2 = UTDate.ToString("u")
                            Else
                                strValue1 = d1.ToString("u")
                                strValue2 = d2.ToString("u")
                            End If
                            ' Stripping the Z leaves a plain sortable date-time text for the
                            ' operator to embed.
                            strValue1 = strValue1.Replace("Z", "")
                            strValue2 = strValue2.Replace("Z", "")
                        End If
                    End If
                    'user name fields and the record manager / creator columns accept [current user]
                ElseIf (Me.Field.Table.DisplayName.ToLower = "user" AndAlso Me.Field.DisplayName = "Name") OrElse _
                     (Me.Field.PhysicalColumn.Contains("MANAGEUSERID") OrElse _
                      Me.Field.PhysicalColumn.Contains("CREATEUSERID")) Then
                    ' Reached only for non-date fields. The match on [current user] ignores case,
                    ' and the lookup needs SetActFwk to have been called first. Only the first
                    ' value is replaced.
                    If strValue1.ToLower = "[current user]" Then
                        strValue1 = Me.ActFwk.CurrentUser.DisplayName
                    End If
                End If

                ' Output shape is LParenthesis, an optional NOT, the condition in its own
                ' parentheses, then RParenthesis; "((" with Not set and ")" gives "(( NOT
                ' (condition))".
                Dim sqlBuilder As New System.Text.StringBuilder
                sqlBuilder.Append(Me.LParenthesis)
                If Me.Not Then
                    sqlBuilder.Append(" NOT ")
                End If
                sqlBuilder.Append("(")
                ' The operator's default property turns table alias, column and the two values
                ' into the condition text.
                sqlBuilder.Append(Me.Operator(Me.Table.TableAlias, Me.Field.FunctionColumn, strValue1, strValue2))

                sqlBuilder.Append(")")
                sqlBuilder.Append(Me.RParenthesis)

                sqlTemp1 = sqlBuilder.ToString
            Else
                sqlTemp1 = ""
            End If

            Return sqlTemp1
        End Get
    End Property


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' GetDateFromString with extended support for date adjustment from base date keyword
    ''' </summary>
    ''' <param name="StringToGetDateFrom">the date to slice up</param>
    ''' <param name="Date1">the first date</param>
    ''' <param name="Date2">the second date</param>
    ''' <returns>Date</returns>
    ''' <remarks>Warning... changes in logic here will need to be addressed
    ''' in act.framework.client.displayhelper.calendarviewpicker, which
    ''' parses date adjustments from the selected date. 
    '''</remarks>
    ''' -----------------------------------------------------------------------------
    Public Overloads Shared Function GetDateFromString(ByVal StringToGetDateFrom As String, ByRef Date1 As Date, ByRef Date2 As Date) As Date
        ' The untouched input is kept so the offset split can be undone when the suffix turns out
        ' not to be a number.
        Dim strToGetDateFrom = StringToGetDateFrom
        Dim date1Mod = ""
        Dim date1ModHowMuch = ""
        Dim date1ModHowMuchqual = ""
        ' "+" is tested before "-", so a string containing both is split at the "+". Text before
        ' the sign becomes the base keyword or date, and text after it becomes the offset.
        If StringToGetDateFrom.Contains("+") OrElse StringToGetDateFrom.Contains("-") Then
            If StringToGetDateFrom.Contains("+") Then
                StringToGetDateFrom = Trim(strToGetDateFrom.Substring(0, strToGetDateFrom.IndexOf("+")))
                date1Mod = "+"
                ' Only the "+" offset is lower-cased, so an upper-case BD marker is recognised
                ' after "+" but not after "-".
                date1ModHowMuch = Trim(strToGetDateFrom.Substring(strToGetDateFrom.IndexOf("+") + 1)).ToLower
            ElseIf StringToGetDateFrom.Contains("-") Then
                StringToGetDateFrom = Trim(strToGetDateFrom.Substring(0, strToGetDateFrom.IndexOf("-")))
                date1Mod = "-"
                date1ModHowMuch = Trim(strToGetDateFrom.Substring(strToGetDateFrom.IndexOf("-") + 1))
            End If

            ' A bd marker makes AdjustDate count weekdays only; "Today + 3bd" leaves base "Today",
            ' offset "3" and qualifier "bd".
            If Not String.IsNullOrEmpty(date1ModHowMuch) AndAlso date1ModHowMuch.Contains("bd") Then
                date1ModHowMuchqual = "bd"
                ''this will mean that the adjustment should be by business day
                date1ModHowMuch = Trim(date1ModHowMuch.Replace("bd", ""))
            End If


            ' Dashes inside ordinary dates also trigger the split. A yyyy-MM-dd value splits at
            ' its first dash into a year and a remainder that still holds a dash. That remainder
            ' is not numeric, so everything resets and the whole string is parsed as a date.
            If Not IsNumeric(date1ModHowMuch) Then
                StringToGetDateFrom = strToGetDateFrom
                date1Mod = ""
                date1ModHowMuch = ""
                date1ModHowMuchqual = ""
            End If
        End If
        ' Any failure in the keyword cases or in applying the offset reaches the outer Catch,
        ' which sets Date1 to Now.
        Try

            ' Each keyword sets Date1 as the start and Date2 as the end. The Start of and End of
            ' cases and the empty string set only Date1, leaving Date2 as the caller passed it.
            Select Case Trim(StringToGetDateFrom)
                Case "Yesterday"
                    Date2 = DateAdd(DateInterval.Day, -1, Now)
                    Date1 = New DateTime(Date2.Year, Date2.Month, Date2.Day, 0, 0, 0)
                    Date2 = New DateTime(Date2.Year, Date2.Month, Date2.Day, 23, 59, 59)
                Case "Tomorrow"
                    Date1 = DateAdd(DateInterval.Day, 1, Now)
                    Date1 = New DateTime(Date1.Year, Date1.Month, Date1.Day, 0, 0, 0)
                    Date2 = New DateTime(Date1.Year, Date1.Month, Date1.Day, 23, 59, 59)
                Case "Next Week"
                    ' DayOfWeek counts Sunday as 0, so 7 - b lands on the coming Sunday. On a
                    ' Wednesday (3) it adds 4 days, and the range runs from that Sunday at
                    ' 00:00:00 to the following Saturday at 23:59:59.
                    Dim b As Integer = CType(Now.DayOfWeek, Integer)
                    Dim a As DateTime = Now.AddDays(7 - b)
                    Date1 = New DateTime(a.Year, a.Month, a.Day, 0, 0, 0)
                    a = a.AddDays(6)
                    Date2 = New DateTime(a.Year, a.Month, a.Day, 23, 59, 59)
                Case "Today"
                    Date1 = New DateTime(Now.Year, Now.Month, Now.Day, 0, 0, 0)
                    Date2 = New DateTime(Now.Year, Now.Month, Now.Day, 23, 59, 59)
                Case "Last Week"
                    Dim a As Integer = CType(Now.DayOfWeek, Integer)
                    ' a - a*2 equals -a, so this steps back to this week's Sunday and then seven
                    ' days more; on a Wednesday it goes back 10 days.
                    Dim b = Now.AddDays((a - (a * 2)) - 7)
                    Date1 = New DateTime(b.Year, b.Month, b.Day, 0, 0, 0)
                    b = b.AddDays(6)
                    Date2 = New DateTime(b.Year, b.Month, b.Day, 23, 59, 59)
                Case "This Week"
                    Dim a As Integer = CType(Now.DayOfWeek, Integer)
                    ' Going back DayOfWeek days lands on this week's Sunday, so the range runs
                    ' Sunday through Saturday.
                    Dim b = Now.AddDays(a - (a * 2))
                    Date1 = New DateTime(b.Year, b.Month, b.Day, 0, 0, 0)
                    b = b.AddDays(6)
                    Date2 = New DateTime(b.Year, b.Month, b.Day, 23, 59, 59)
                Case "This Month"
                    ' Month and year ranges carry no time part, so Date2 is midnight at the start
                    ' of the period's last day.
                    Date1 = New DateTime(Now.Year, Now.Month, 1)
                    Date2 = New DateTime(Now.Year, Now.Month, DateTime.DaysInMonth(Now.Year, Now.Month))
                Case "Next Month"
                    Dim d = Now.AddMonths(1)
                    Date1 = New DateTime(d.Year, d.Month, 1)
                    Date2 = New DateTime(d.Year, d.Month, DateTime.DaysInMonth(d.Year, d.Month))
                Case "Last Month"
                    Dim d = Now.AddMonths(-1)
                    Date1 = New DateTime(d.Year, d.Month, 1)
                    Date2 = New DateTime(d.Year, d.Month, DateTime.DaysInMonth(d.Year, d.Month))
                Case "This Year"
                    Date1 = New DateTime(Now.Year, 1, 1)
                    Date2 = New DateTime(Now.Year, 12, 31)
                Case "Next Year"
                    Dim d = Now.AddYears(1)
                    Date1 = New DateTime(d.Year, 1, 1)
                    Date2 = New DateTime(d.Year, 12, 31)
                Case "Last Year"
                    Dim d = Now.AddYears(-1)
                    Date1 = New DateTime(d.Year, 1, 1)
                    Date2 = New DateTime(d.Year, 12, 31)

                Case "Next 30 Days"
                    ' Next N Days ranges start at today's midnight and end at 23:59:59 on the day
                    ' N days ahead.
                    Date1 = New DateTime(Now.Year, Now.Month, Now.Day, 0, 0, 0)
                    Dim d = Now.AddDays(30)
                    Date2 = New DateTime(d.Year, d.Month, d.Day, 23, 59, 59)
                Case "Next 60 Days"
                    Date1 = New DateTime(Now.Year, Now.Month, Now.Day, 0, 0, 0)
                    Dim d = Now.AddDays(60)
                    Date2 = New DateTime(d.Year, d.Month, d.Day, 23, 59, 59)
                Case "Next 90 Days"
                    Date1 = New DateTime(Now.Year, Now.Month, Now.Day, 0, 0, 0)
                    Dim d = Now.AddDays(90)
                    Date2 = New DateTime(d.Year, d.Month, d.Day, 23, 59, 59)
                Case "Next 180 Days"
                    Date1 = New DateTime(Now.Year, Now.Month, Now.Day, 0, 0, 0)
                    Dim d = Now.AddDays(180)
                    Date2 = New DateTime(d.Year, d.Month, d.Day, 23, 59, 59)

                Case "Last 30 Days"
                    ' Last N Days ranges start at midnight N days back and end at the current
                    ' moment, not at the end of today.
                    Dim d = Now.AddDays(-30)
                    Date1 = New DateTime(d.Year, d.Month, d.Day, 0, 0, 0)
                    Date2 = Now
                Case "Last 60 Days"
                    Dim d = Now.AddDays(-60)
                    Date1 = New DateTime(d.Year, d.Month, d.Day, 0, 0, 0)
                    Date2 = Now
                Case "Last 90 Days"
                    Dim d = Now.AddDays(-90)
                    Date1 = New DateTime(d.Year, d.Month, d.Day, 0, 0, 0)
                    Date2 = Now
                Case "Last 180 Days"
                    Dim d = Now.AddDays(-180)
                    Date1 = New DateTime(d.Year, d.Month, d.Day, 0, 0, 0)
                    Date2 = Now


                Case "Start of Week"
                    ' Subtracting DayOfWeek days gives this week's Sunday, truncated to midnight.
                    Date1 = Now.Subtract(New TimeSpan(CType(Now.DayOfWeek, Integer), 0, 0, 0))
                    Date1 = New DateTime(Date1.Year, Date1.Month, Date1.Day, 0, 0, 0)
                Case "End of Week"
                    ' Adding 7 - DayOfWeek days gives the next Sunday at midnight; on a Sunday
                    ' that is seven days ahead.
                    Date1 = Now.AddDays(7 - CType(Now.DayOfWeek, Integer))
                    Date1 = New DateTime(Date1.Year, Date1.Month, Date1.Day, 0, 0, 0)
                Case "Start of Month"
                    Date1 = New DateTime(Now.Year, Now.Month, 1)
                Case "End of Month"
                    Date1 = New DateTime(Now.Year, Now.Month, DateTime.DaysInMonth(Now.Year, Now.Month), 23, 59, 59)
                Case "Start of Quarter"
                    ' Quarters are calendar quarters beginning in January, April, July and
                    ' October.
                    Select Case Now.Month
                        Case 1, 2, 3
                            Date1 = New DateTime(Now.Year, 1, 1)
                        Case 4, 5, 6
                            Date1 = New DateTime(Now.Year, 4, 1)
                        Case 7, 8, 9
                            Date1 = New DateTime(Now.Year, 7, 1)
                        Case 10, 11, 12
                            Date1 = New DateTime(Now.Year, 10, 1)
                    End Select
                Case "End of Quarter"
                    Select Case Now.Month
                        Case 1, 2, 3
                            ' Each quarter end is the last day of March, June, September or
                            ' December at 23:59:59.
                            Date1 = New DateTime(Now.Year, 3, DateTime.DaysInMonth(Now.Year, 3), 23, 59, 59)
                        Case 4, 5, 6
                            Date1 = New DateTime(Now.Year, 6, DateTime.DaysInMonth(Now.Year, 6), 23, 59, 59)
                        Case 7, 8, 9
                            Date1 = New DateTime(Now.Year, 9, DateTime.DaysInMonth(Now.Year, 9), 23, 59, 59)
                        Case 10, 11, 12
                            Date1 = New DateTime(Now.Year, 12, DateTime.DaysInMonth(Now.Year, 12), 23, 59, 59)
                    End Select
                Case "Start of Year"
                    Date1 = New DateTime(Now.Year, 1, 1)
                Case "End of Year"
                    Date1 = New DateTime(Now.Year, 12, 31, 23, 59, 59)
                Case ""
                    ' An empty base, as in "+ 5", means today at midnight, before the offset is
                    ' applied.
                    Date1 = New DateTime(Now.Year, Now.Month, Now.Day)
                Case Else
                    'Date was not a specific case, let's see if we can interpret it.
                    Try
                        ' A date with no time part also gets Date2 as that day's last second, so
                        ' Equals covers the whole day; with a time given, Date2 is left as passed
                        ' in.
                        Date1 = DateTime.Parse(StringToGetDateFrom)
                        If Date1.Hour = 0 AndAlso Date1.Minute = 0 AndAlso Date1.Second = 0 Then
                            Date2 = Date1.AddDays(1).AddSeconds(-1)
                        End If
                        ' Dates outside 1900 to 2100 are rejected, and the inner Catch sets Date1
                        ' to Now. Date2 may already hold the end of the rejected day by then.
                        If DateTime.Compare(Date1, New DateTime(1900, 1, 1)) < 0 Or DateTime.Compare(Date1, New DateTime(2100, 1, 1)) > 0 Then Throw New Exception("Date is out of range")
                    Catch ex As Exception
                        Date1 = Now
                    End Try

            End Select

            ' The offset moves both ends, but Date2 only when it is not earlier than Date1. This
            ' skips a Date2 left at its default by the single-date cases. "Yesterday - 1" shifts
            ' both ends back one day.
            If date1Mod <> "" Then
                If Date2 >= Date1 Then Date2 = AdjustDate(Date2, date1Mod, CDbl(date1ModHowMuch), date1ModHowMuchqual)
                Date1 = AdjustDate(Date1, date1Mod, CDbl(date1ModHowMuch), date1ModHowMuchqual)
            End If

            Date1 = Date1
            Date2 = Date2
        Catch ex As Exception
            Date1 = Now
        End Try
        ' Date1 is also returned, so a caller that needs only a single date can use the return
        ' value.
        Return Date1
    End Function

    ''' <summary>
    ''' Moves d by value days in the direction of op; any op other than "+" or "-" returns d
    ''' unchanged.
    ''' </summary>
    Private Shared Function AdjustDate(ByVal d As Date, ByVal op As String, ByVal value As Double, ByVal options As String) As Date
        If op = "+" Then
            If Not String.IsNullOrEmpty(options) AndAlso options = "bd" Then
                ' Each step moves one day, and a step that lands on Saturday or Sunday decrements
                ' the counter so it does not count. For Friday + 1bd, Saturday and Sunday are
                ' skipped and Monday is the result. CInt rounds a fractional count.
                For i As Integer = 1 To CInt(value)
                    d = d.AddDays(1)
                    If d.DayOfWeek = DayOfWeek.Saturday OrElse d.DayOfWeek = DayOfWeek.Sunday Then i -= 1
                Next
            Else
                ' Forward calendar offsets keep any fraction, so +1.5 adds a day and a half.
                d = d.AddDays(value)
            End If
        ElseIf op = "-" Then
            If Not (String.IsNullOrEmpty(options)) AndAlso options = "bd" Then
                ' The same counting runs backward; Monday - 1bd passes Sunday and Saturday and
                ' stops on Friday.
                For i As Integer = 1 To CInt(value)
                    d = d.Subtract(New TimeSpan(1, 0, 0, 0))
                    If d.DayOfWeek = DayOfWeek.Saturday OrElse d.DayOfWeek = DayOfWeek.Sunday Then i -= 1
                Next
            Else
                ' Backward calendar offsets are rounded to whole days by CInt, unlike the forward
                ' case.
                d = (d.Subtract(New TimeSpan(CInt(value), 0, 0, 0)))
            End If
        End If
        Return d
    End Function

#End Region

End Class

#End Region
