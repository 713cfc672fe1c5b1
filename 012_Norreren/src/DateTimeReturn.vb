Imports System.Linq

''' <summary>
''' Class to return from and to dates as well as TRUE/FALSE as to whether they represent a valid date paring.
''' </summary>
Public Class DateTimeReturn
    ''' <summary>
    ''' True if the Begin and End Dates represent a valid date pair
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Property IsValidDateTime As Boolean

    ''' <summary>
    ''' Begin Date
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Property DateTimeValue As Date

End Class
