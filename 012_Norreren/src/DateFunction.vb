' Pairs a name with a delegate that maps one DateTime to another.
Option Explicit On
Option Strict On

Public Class DateFunction

    Public Delegate Function Calcuation(d As DateTime) As DateTime

    Public Property Name As Object

    Public Property Formula As Calcuation

End Class
