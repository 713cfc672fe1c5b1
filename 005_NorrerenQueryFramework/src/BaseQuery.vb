''' <summary>
''' A starting query the user refines with query items. QuerySQL selects the record IDs; ReturnSQL,
''' when set, wraps it ({0}) to return the records themselves.
''' </summary>
Public Class BaseQuery

    Public Property Name As String
    Public Property Description As String
    Public Property ReturnEntity As String
    Public Property ReturnSQL As String
    Public Property QuerySQL As String
    Public Property QueryEntities As String()

    ''' <summary>
    ''' The SQL the query runs before any query items are added.
    ''' </summary>
    Public ReadOnly Property FinalSQL As String
        Get
            If String.IsNullOrEmpty(Me.ReturnSQL) Then
                Return Me.QuerySQL
            End If
            Return String.Format(Me.ReturnSQL, Me.QuerySQL)
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Me.Name
    End Function

End Class
