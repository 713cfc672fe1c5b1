Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' Reads the parts of a base query's SQL: its tables, its select list and where its FROM is.
''' Text in quotes and in parentheses (subqueries) is skipped where the outer statement is read.
''' </summary>
Public Class QueryTools

    Private Shared ReadOnly TableReference As New Regex("\b(?:FROM|JOIN)\s+(""[^""]+""|\[[^\]]+\]|[A-Za-z_][\w]*)(?:\s+AS\s+(""[^""]+""|[A-Za-z_]\w*))?", RegexOptions.IgnoreCase)

    ''' <summary>
    ''' The position of the outer statement's " FROM ", or -1 when it has none.
    ''' </summary>
    Public Shared Function GetFROMLocation(ByVal SQL As String) As Integer
        Dim Depth As Integer = 0
        Dim Quote As Char = Nothing
        For i As Integer = 0 To SQL.Length - 1
            Dim c As Char = SQL(i)
            If Quote <> Nothing Then
                If c = Quote Then Quote = Nothing
            ElseIf c = """"c OrElse c = "'"c Then
                Quote = c
            ElseIf c = "("c Then
                Depth += 1
            ElseIf c = ")"c Then
                Depth -= 1
            ElseIf Depth = 0 AndAlso Char.IsWhiteSpace(c) AndAlso String.Compare(SQL, i + 1, "FROM", 0, 4, StringComparison.OrdinalIgnoreCase) = 0 _
                AndAlso (i + 5 >= SQL.Length OrElse Not (Char.IsLetterOrDigit(SQL(i + 5)) OrElse SQL(i + 5) = "_"c)) Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Every table the SQL reads from (after FROM or JOIN), as "NAME" or "NAME AS ALIAS", quotes
    ''' taken off, each once.
    ''' </summary>
    Public Shared Function GetTablesFromQuery(ByVal SQL As String) As String()
        Dim Tables As New List(Of String)
        For Each m As Match In TableReference.Matches(SQL)
            Dim txt As String = Unquote(m.Groups(1).Value)
            If m.Groups(2).Success Then txt &= " AS " & Unquote(m.Groups(2).Value)
            If Not Tables.Contains(txt) Then Tables.Add(txt)
        Next
        Return Tables.ToArray()
    End Function

    ''' <summary>
    ''' True when every table the SQL names is in this database.
    ''' </summary>
    Public Shared Function IsSQLValidForThisDatabase(ByVal QueryEngine As QueryEngine, ByVal SQL As String) As Boolean
        For Each txt As String In GetTablesFromQuery(SQL)
            If QueryEngine.TableController.GetTable(TableName(txt)) Is Nothing Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' The columns of the outer select list, each with its table and field where the database has
    ''' them.
    ''' </summary>
    Public Shared Function GetFieldsFromQuery(ByVal QueryEngine As QueryEngine, ByVal SQL As String) As List(Of QueryField)
        Dim Fields As New List(Of QueryField)
        Dim Aliases As Dictionary(Of String, String) = GetAliases(SQL)
        For Each Item As String In GetSelectItems(SQL)
            Dim qf As New QueryField
            Dim Expression As String = Item
            Dim FieldAlias As String = ""
            Dim asAt As Integer = Item.ToUpper.LastIndexOf(" AS ")
            If asAt > 0 AndAlso Item.IndexOf(")", asAt) = -1 Then
                Expression = Trim(Item.Substring(0, asAt))
                FieldAlias = Unquote(Trim(Item.Substring(asAt + 4)))
            End If
            Dim Dot As Integer = Expression.LastIndexOf(".")
            Dim Column As String = Unquote(Expression.Substring(Dot + 1))
            qf.QueryTable = New QueryTable
            If Dot > 0 Then
                Dim Prefix As String = Unquote(Expression.Substring(0, Dot))
                qf.QueryTable.TableAlias = Prefix
                qf.QueryTable.Table = QueryEngine.TableController.GetTable(If(Aliases.ContainsKey(Prefix.ToUpper), Aliases(Prefix.ToUpper), Prefix))
                If Not qf.QueryTable.Table Is Nothing Then
                    For Each f As Field In qf.QueryTable.Table.Fields
                        If String.Equals(f.FunctionColumn, Column, StringComparison.OrdinalIgnoreCase) Then
                            qf.Field = f
                            Exit For
                        End If
                    Next
                End If
            End If
            If FieldAlias <> "" Then
                qf.FieldAlias = FieldAlias
            ElseIf qf.Field Is Nothing Then
                qf.FieldAlias = Column
            End If
            Fields.Add(qf)
        Next
        Return Fields
    End Function

    ''' <summary>
    ''' Writes each "TABLE.*" of the outer select list as that table's columns, one by one, each
    ''' column quoted ("TABLE"."CITY"), as the panels look them up when they trim the list.
    ''' </summary>
    Public Shared Function ConvertSelectStarFieldsToNormalFields(ByVal QueryEngine As QueryEngine, ByVal SQL As String) As String
        Dim Aliases As Dictionary(Of String, String) = GetAliases(SQL)
        Dim NewItems As New List(Of String)
        Dim Changed As Boolean = False
        For Each Item As String In GetSelectItems(SQL)
            If Item.EndsWith(".*") Then
                Dim Prefix As String = Item.Substring(0, Item.Length - 2)
                Dim Name As String = Unquote(Prefix)
                Dim tbl As Table = QueryEngine.TableController.GetTable(If(Aliases.ContainsKey(Name.ToUpper), Aliases(Name.ToUpper), Name))
                If Not tbl Is Nothing AndAlso tbl.Fields.Count > 0 Then
                    For Each f As Field In tbl.Fields
                        NewItems.Add(Prefix & ".""" & f.FunctionColumn & """")
                    Next
                    Changed = True
                    Continue For
                End If
            End If
            NewItems.Add(Item)
        Next
        If Not Changed Then Return SQL
        Dim SelectAt As Integer = SQL.ToUpper.IndexOf("SELECT") + 6
        Dim DistinctAt As Integer = SQL.ToUpper.IndexOf("DISTINCT", SelectAt)
        If DistinctAt <> -1 AndAlso Trim(SQL.Substring(SelectAt, DistinctAt - SelectAt)) = "" Then SelectAt = DistinctAt + 8
        Return SQL.Substring(0, SelectAt) & " " & String.Join(", ", NewItems) & SQL.Substring(GetFROMLocation(SQL))
    End Function

    ''' <summary>
    ''' The items of the outer select list, split on the commas outside quotes and parentheses.
    ''' </summary>
    Private Shared Function GetSelectItems(ByVal SQL As String) As List(Of String)
        Dim FromAt As Integer = GetFROMLocation(SQL)
        Dim SelectAt As Integer = SQL.ToUpper.IndexOf("SELECT")
        If FromAt = -1 OrElse SelectAt = -1 OrElse SelectAt > FromAt Then
            Throw New FailedToParseSQLException("The SQL has no SELECT ... FROM to read: " & SQL)
        End If
        Dim List As String = SQL.Substring(SelectAt + 6, FromAt - SelectAt - 6)
        If Trim(List).ToUpper.StartsWith("DISTINCT ") Then List = Trim(List).Substring(9)
        Dim Items As New List(Of String)
        Dim Depth As Integer = 0
        Dim Quote As Char = Nothing
        Dim sb As New StringBuilder
        For Each c As Char In List
            If Quote <> Nothing Then
                If c = Quote Then Quote = Nothing
            ElseIf c = """"c OrElse c = "'"c Then
                Quote = c
            ElseIf c = "("c Then
                Depth += 1
            ElseIf c = ")"c Then
                Depth -= 1
            ElseIf c = ","c AndAlso Depth = 0 Then
                Items.Add(Trim(sb.ToString))
                sb.Clear()
                Continue For
            End If
            sb.Append(c)
        Next
        If Trim(sb.ToString) <> "" Then Items.Add(Trim(sb.ToString))
        Return Items
    End Function

    ''' <summary>
    ''' Alias to table name, upper case, for the tables named "NAME AS ALIAS".
    ''' </summary>
    Private Shared Function GetAliases(ByVal SQL As String) As Dictionary(Of String, String)
        Dim Aliases As New Dictionary(Of String, String)
        For Each txt As String In GetTablesFromQuery(SQL)
            Dim asAt As Integer = txt.IndexOf(" AS ")
            If asAt <> -1 Then Aliases(Trim(txt.Substring(asAt + 4)).ToUpper) = Trim(txt.Substring(0, asAt))
        Next
        Return Aliases
    End Function

    Private Shared Function TableName(ByVal txt As String) As String
        Dim asAt As Integer = txt.IndexOf(" AS ")
        If asAt = -1 Then Return Trim(txt)
        Return Trim(txt.Substring(0, asAt))
    End Function

    Private Shared Function Unquote(ByVal Name As String) As String
        Return Trim(Name).Trim(""""c, "["c, "]"c)
    End Function

End Class
