''' <summary>
''' An operator of a query item: Syntax is the SQL condition, with {0} the table alias, {1} the
''' column and {2}/{3} the values; TextConversion is its plain text, with {0} the value.
''' </summary>
Public Class QueryOperator

    Public Property Name As String
    Public Property Syntax As String
    Public Property TextConversion As String

    Private _ValidDataTypes As New List(Of String)
    ''' <summary>
    ''' The data types the operator applies to; "*" stands for all of them.
    ''' </summary>
    Public ReadOnly Property ValidDataTypes As List(Of String)
        Get
            Return _ValidDataTypes
        End Get
    End Property

    Public Function IsValidDataType(ByVal DataType As String) As Boolean
        If DataType Is Nothing Then Return False
        For Each t As String In Me.ValidDataTypes
            If t = "*" OrElse String.Equals(t, Trim(DataType), StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' The SQL condition for a column. Quotes in the values are doubled, so a value stays one SQL
    ''' literal.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal TableAlias As String, ByVal Column As String, ByVal Value1 As String, ByVal Value2 As String) As String
        Get
            Return String.Format(Me.Syntax, TableAlias, Column, (Value1 & "").Replace("'", "''"), (Value2 & "").Replace("'", "''"))
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Me.Name
    End Function

End Class
