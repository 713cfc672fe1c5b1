''' <summary>
''' The SQL of a query could not be read, or the database could not parse it.
''' </summary>
Public Class FailedToParseSQLException
    Inherits Exception

    Public Sub New(ByVal Message As String)
        MyBase.New(Message)
    End Sub

    Public Sub New(ByVal Message As String, ByVal InnerException As Exception)
        MyBase.New(Message, InnerException)
    End Sub

End Class

''' <summary>
''' The database has no column that a query names; rebuilding the OLE DB objects mends this.
''' </summary>
Public Class UndefinedColumnNameException
    Inherits Exception

    Public Sub New(ByVal Message As String, ByVal InnerException As Exception)
        MyBase.New(Message, InnerException)
    End Sub

End Class
