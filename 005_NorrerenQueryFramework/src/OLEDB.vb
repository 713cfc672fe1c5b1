Imports System.Data
Imports System.Data.Common
Imports System.Data.OleDb
Imports Act.Framework

''' <summary>
''' Reads the Act! database through Act!'s reporting provider (views such as ACT_TABLES,
''' ACT_COLUMNS, CONTACT), logged on as the framework's current user: through OLE DB where the
''' provider is installed (its ProgID registered), else through the ADO.NET provider that the
''' machine registers under its name (system.data's DbProviderFactories).
''' </summary>
Public Class OLEDB

    Public Const Provider As String = "ACTOLEDB2.1"

    Public Property ActFwk As ActFramework

    Private Shared ReadOnly Property Factory As DbProviderFactory
        Get
            If Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(Provider) IsNot Nothing Then Return OleDbFactory.Instance
            Return DbProviderFactories.GetFactory(Provider)
        End Get
    End Property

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
        Try
            Dim dt As New DataTable
            Using Connection As DbConnection = Factory.CreateConnection()
                Connection.ConnectionString = Me.ConnectionString
                Connection.Open()
                Using da As DbDataAdapter = Factory.CreateDataAdapter()
                    da.SelectCommand = Connection.CreateCommand()
                    da.SelectCommand.CommandText = SQL
                    da.Fill(dt)
                End Using
            End Using
            Return dt
        Catch ex As DbException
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
