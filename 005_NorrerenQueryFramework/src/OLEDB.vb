Imports System.Data
Imports System.Data.OleDb
Imports Act.Framework

''' <summary>
''' Reads the Act! database through Act!'s OLE DB reporting provider (views such as ACT_TABLES,
''' ACT_COLUMNS, CONTACT), logged on as the framework's current user.
''' </summary>
Public Class OLEDB

    Public Const Provider As String = "ACTOLEDB2.1"

    Public Property ActFwk As ActFramework

    Public ReadOnly Property ConnectionString As String
        Get
            Dim csb As New System.Data.Common.DbConnectionStringBuilder()
            csb("Provider") = Provider
            csb("Data Source") = Me.ActFwk.DatabaseFile
            csb("User ID") = Me.ActFwk.CurrentUserName
            csb("Password") = ""
            Return csb.ConnectionString
        End Get
    End Property

    ''' <summary>
    ''' Runs a query and returns its rows. A column the database lacks raises
    ''' UndefinedColumnNameException, SQL it cannot parse FailedToParseSQLException.
    ''' </summary>
    Public Function GetData(ByVal SQL As String) As DataTable
        ' Mono has no OLE DB: its OleDbConnection throws from the constructor, and the half-made
        ' object then ends the process from its finalizer. Fail the same way without making one.
        If Type.GetType("Mono.Runtime") IsNot Nothing Then
            Throw New NotImplementedException("OLE DB is not available on Mono.")
        End If
        Try
            Dim dt As New DataTable
            Using Connection As New OleDbConnection(Me.ConnectionString)
                Using da As New OleDbDataAdapter(SQL, Connection)
                    da.Fill(dt)
                End Using
            End Using
            Return dt
        Catch ex As OleDbException
            If ex.Message.IndexOf("undefined column", StringComparison.OrdinalIgnoreCase) <> -1 Then
                Throw New UndefinedColumnNameException(ex.Message, ex)
            ElseIf ex.Message.IndexOf("parse", StringComparison.OrdinalIgnoreCase) <> -1 Then
                Throw New FailedToParseSQLException(ex.Message, ex)
            End If
            Throw
        End Try
    End Function

    ''' <summary>
    ''' A column of a row as text; a null or missing column gives "".
    ''' </summary>
    Public Function GetValue(ByVal Row As DataRow, ByVal ColumnName As String) As String
        If Not Row.Table.Columns.Contains(ColumnName) OrElse Row.IsNull(ColumnName) Then Return ""
        Return Row(ColumnName).ToString()
    End Function

End Class
