' Builds named date functions that each map a DateTime to the start of its hour, day, month, year
' or week, for grouping values. The constructor fills Functions in that order, and the week entry
' calls WeekCalc.
Imports System
Imports System.Collections.Generic
Imports System.Collections

Public Class DateFunctions

    'We need to create a list of different date functions for grouping 

    Public Functions As New System.Collections.Generic.List(Of DateFunction)

    Public Sub New()
        'Create a list of smart date fields 
        Functions.Add( _
           New DateFunction With {.Name = "Hour", _
                  .Formula = Function(d As DateTime) New DateTime(d.Year, d.Month, d.Day, d.Hour, 0, 0)})

        Functions.Add( _
          New DateFunction With {.Name = "Day", _
                 .Formula = Function(d As DateTime) New DateTime(d.Year, d.Month, d.Day, 0, 0, 0)})

        Functions.Add( _
         New DateFunction With {.Name = "Month", _
                .Formula = Function(d As DateTime) New DateTime(d.Year, d.Month, 1, 0, 0, 0)})

        Functions.Add( _
        New DateFunction With {.Name = "Year", _
               .Formula = Function(d As DateTime) New DateTime(d.Year, 1, 1, 0, 0, 0)})

        Functions.Add( _
           New DateFunction With {.Name = "Week", _
                .Formula = AddressOf WeekCalc})

    End Sub

    ''' <summary>
    ''' Weekday counts from Sunday as 1, and that many days are taken off the date with its time
    ''' dropped. A Wednesday gives 4 and lands on the Saturday before it; a Sunday gives 1 and lands
    ''' on the day before.
    ''' </summary>
    Public Function WeekCalc(ByVal d As Date) As DateTime
        Dim Weekday As Integer = DateAndTime.Weekday(d, FirstDayOfWeek.Sunday)
        Return New DateTime(d.Year, d.Month, d.Day).Subtract(New TimeSpan(Weekday, 0, 0, 0))
    End Function


End Class
