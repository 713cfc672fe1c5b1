Imports System.Data
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text
Imports System.Xml.Serialization
Imports Act.Framework

''' <summary>
''' Holds the operator catalogue and the base queries seen so far. It turns a query item list to and
''' from XML text, where the base query XML comes first and the item list XML follows it. It also
''' builds SQL and a plain-English description from a list of query items.
''' </summary>
Public Class QueryEngine

    ''' <summary>
    ''' TableController is built first because every other member reaches the framework, table
    ''' lookup and OLEDB data through it. The catch only rethrows, so the caller gets the original
    ''' exception and stack. LoadOperators runs once per engine, and it only appends, so calling it
    ''' again would add a second copy of every operator.
    ''' </summary>
    Public Sub New(ActFwk As ActFramework)

        Try
            TableController = New TableController(ActFwk)
        Catch ex As Exception
            Throw
        End Try

        LoadOperators()

    End Sub

    Public Property TableController As TableController

    Private _Operators As List(Of QueryOperator)
    ''' <summary>
    ''' The list is created on first use so that LoadOperators can add to it during construction.
    ''' Order matters: GetOperator and DeserializeQueryItems take the first entry whose data types
    ''' accept the field and whose name matches.
    ''' </summary>
    Public ReadOnly Property Operators As List(Of QueryOperator)
        Get
            If _Operators Is Nothing Then
                _Operators = New List(Of QueryOperator)
            End If
            Return _Operators
        End Get
    End Property

    Private _BaseQueries As List(Of BaseQuery)
    ''' <summary>
    ''' DeserializeBaseQueryOnly adds each loaded base query whose Name is not already here, so this
    ''' list grows as saved queries are loaded.
    ''' </summary>
    Public ReadOnly Property BaseQueries As List(Of BaseQuery)
        Get
            If _BaseQueries Is Nothing Then
                _BaseQueries = New List(Of BaseQuery)
            End If
            Return _BaseQueries
        End Get
    End Property

    ''' <summary>
    ''' Each procedure runs in turn on the connection string of a new ACTDB. If any call throws, the
    ''' rest are skipped, while the ones before it have already run. The failure is then rethrown
    ''' wrapped, with the original as the inner exception.
    ''' </summary>
    Public Sub RebuildOLEDBObjects()

        Dim objDB As New Act.Data.ACTDB(TableController.ActFwk)

        Try
            objDB.CommandProcessor.ExecuteNonQuery(objDB.CommandLoader.ConnectionString, "EXEC PRC_UPD_USER_COLUMNACCESS")
            objDB.CommandProcessor.ExecuteNonQuery(objDB.CommandLoader.ConnectionString, "EXEC PRC_REPORT_MAKE_OLEDBFUNCTIONS")
            objDB.CommandProcessor.ExecuteNonQuery(objDB.CommandLoader.ConnectionString, "EXEC PRC_REPORT_MAKE_OLEDBVIEWS")
            objDB.CommandProcessor.ExecuteNonQuery(objDB.CommandLoader.ConnectionString, "EXEC PRC_REPORT_MAKE_OLEDBVIEWS_STATIC")
            objDB.CommandProcessor.ExecuteNonQuery(objDB.CommandLoader.ConnectionString, "EXEC PRC_REPORT_MAKE_OLEDBVIEWS_SYNC")
            objDB.CommandProcessor.ExecuteNonQuery(objDB.CommandLoader.ConnectionString, "EXEC PRC_REPORT_MAKE_OLEDBVIEWS_METADATA")
            objDB.CommandProcessor.ExecuteNonQuery(objDB.CommandLoader.ConnectionString, "EXEC PRC_REPORT_UPDATE_KEYINDEX")

            objDB.CommandProcessor.ExecuteNonQuery(objDB.CommandLoader.ConnectionString, "EXEC PRC_CREATE_CLR_GET_ACTIVITIES_OBJECTS")
        Catch ex As Exception
            Throw New Exception("There was a problem rebuilding OLEDB objects.  Please use ACTDiag to rebuild.", ex)
        End Try

    End Sub

    Public Sub FixKnownCustomTableIssues()

        Dim objDB As New Act.Data.ACTDB(TableController.ActFwk)

        Try
            ' If this update throws, the wrapped exception leaves the method, so the CLR and
            ' status fixes below are not run.
            objDB.CommandProcessor.ExecuteNonQuery(objDB.CommandLoader.ConnectionString, "UPDATE TBL_SYSENTITY SET NAME = UPPER(Name) WHERE ISCUSTOM = 1")
        Catch ex As Exception
            Throw New Exception("There was a problem fixing known issues.", ex)
        End Try

        FixEnableCLRIssues()
        FixOppStatusIssues()

    End Sub

    Public Sub FixEnableCLRIssues()

        Dim objDB As New Act.Data.ACTDB(TableController.ActFwk)

        Try
            ' sp_configure and RECONFIGURE go in one batch, because the changed setting takes
            ' effect only after RECONFIGURE.
            objDB.CommandProcessor.ExecuteNonQuery(objDB.CommandLoader.ConnectionString, "sp_configure 'clr enabled',1;RECONFIGURE")
        Catch ex As Exception
            Throw New Exception("There was a problem enabling clr for SQL.", ex)
        End Try

    End Sub

    Public Sub FixOppStatusIssues()

        Dim objDB As New Act.Data.ACTDB(TableController.ActFwk)

        Try
            objDB.CommandProcessor.ExecuteNonQuery(objDB.CommandLoader.ConnectionString, "insert CTL_OLEDBVIEW_DERIVEDCOLUMN ( VIEWNAME, COLUMNNAME, DISPLAYNAME, DATATYPEID, DESCRIPTION ) values ('OPPORTUNITY', 'STATUS',   'Status',   1, 'Open, Closed Won, etc.')")
        Catch ex As Exception
            ' Select Case True runs the first Case whose expression is True. A primary key
            ' violation means the row is already there, so the method can be run again without
            ' error. Any other failure is wrapped and thrown.
            Select Case True

                Case ex.Message.StartsWith("Violation of PRIMARY KEY constraint")
                    'Trap this so that the error is not thrown if already added to this machine...

                Case Else
                    Throw New Exception("There was a problem updating the opportunity status field issue.", ex)
            End Select
        End Try

    End Sub

    ''' <summary>
    ''' In each Syntax string, "{0}.{1}" forms a qualified column and {2} is the value; one entry
    ''' also uses {3}. Each TextConversion is formatted with the item's Value in
    ''' BuildPlainTextFromQuery. Several names appear twice with different data type lists ("Does
    ''' Not Contain Data", "Equals"). Lookups compare both the name and the data type, so the data
    ''' type decides which entry a field gets.
    ''' </summary>
    Public Sub LoadOperators()

        Dim QO As QueryOperator

        'Shared...

        QO = New QueryOperator
        QO.Name = "Contains Data"
        QO.Syntax = "{0}.{1} IS NOT NULL"
        QO.ValidDataTypes.Add("*")
        QO.TextConversion = " contains data"
        Operators.Add(QO)

        QO = New QueryOperator
        QO.Name = "Does Not Contain Data"
        ' For text columns, an empty string counts as no data as well as NULL.
        QO.Syntax = "{0}.{1} IS NULL OR {0}.{1} = ''"
        QO.ValidDataTypes.Add("NVARCHAR")
        QO.ValidDataTypes.Add("NTEXT")
        QO.TextConversion = " does not contain data"
        Operators.Add(QO)

        QO = New QueryOperator
        QO.Name = "Does Not Contain Data"
        ' For numeric columns, zero counts as no data as well as NULL.
        QO.Syntax = "{0}.{1} IS NULL OR {0}.{1} = 0"
        QO.ValidDataTypes.Add("TINYINT")
        QO.ValidDataTypes.Add("INT")
        QO.ValidDataTypes.Add("DECIMAL")
        QO.TextConversion = " does not contain data"
        Operators.Add(QO)

        'Bool / String / Int
        QO = New QueryOperator
        QO.Name = "Equals"
        ' The value is put inside quotes, so it reaches SQL as a string literal for every type
        ' listed here.
        QO.Syntax = "{0}.{1} = '{2}'"
        QO.ValidDataTypes.Add("NVARCHAR")
        QO.ValidDataTypes.Add("BIT")
        QO.ValidDataTypes.Add("TINYINT")
        QO.ValidDataTypes.Add("INT")
        QO.ValidDataTypes.Add("NTEXT")
        QO.TextConversion = " equals {0}"
        Operators.Add(QO)

        QO = New QueryOperator
        QO.Name = "Contains"
        ' A value of abc gives "{0}.{1} LIKE '%abc%'", which matches abc anywhere in the column;
        ' the two entries below anchor the match at the start or at the end.
        QO.Syntax = "{0}.{1} LIKE '%{2}%'"
        QO.ValidDataTypes.Add("NVARCHAR")
        QO.ValidDataTypes.Add("TINYINT")
        QO.ValidDataTypes.Add("INT")
        QO.ValidDataTypes.Add("DECIMAL")
        QO.ValidDataTypes.Add("NTEXT")
        QO.TextConversion = " contains {0}"
        Operators.Add(QO)

        QO = New QueryOperator
        QO.Name = "Starts With"
        QO.Syntax = "{0}.{1} LIKE '{2}%'"
        QO.ValidDataTypes.Add("NVARCHAR")
        QO.ValidDataTypes.Add("TINYINT")
        QO.ValidDataTypes.Add("INT")
        QO.ValidDataTypes.Add("DECIMAL")
        QO.ValidDataTypes.Add("NTEXT")
        QO.TextConversion = " starts with {0}"
        Operators.Add(QO)

        QO = New QueryOperator
        QO.Name = "Ends With"
        QO.Syntax = "{0}.{1} LIKE '%{2}'"
        QO.ValidDataTypes.Add("NVARCHAR")
        QO.ValidDataTypes.Add("TINYINT")
        QO.ValidDataTypes.Add("INT")
        QO.ValidDataTypes.Add("DECIMAL")
        QO.ValidDataTypes.Add("NTEXT")
        QO.TextConversion = " ends with {0}"
        Operators.Add(QO)

        'Date

        QO = New QueryOperator
        QO.Name = "On or After"
        QO.Syntax = "{0}.{1} >= '{2}'"
        QO.ValidDataTypes.Add("DATETIME")
        QO.ValidDataTypes.Add("SMALLDATETIME")
        QO.TextConversion = " is on or after {0}"
        Operators.Add(QO)

        QO = New QueryOperator
        QO.Name = "On or Before"
        QO.Syntax = "{0}.{1} <= '{2}'"
        QO.ValidDataTypes.Add("DATETIME")
        QO.ValidDataTypes.Add("SMALLDATETIME")
        QO.TextConversion = " is on or before {0}"
        Operators.Add(QO)

        QO = New QueryOperator
        QO.Name = "Day Equals"
        ' DATEPART returns an integer, so the value goes in without quotes. A value of 15 gives
        ' "DATEPART(d, T.C) = 15", which matches any date on the 15th of any month.
        QO.Syntax = "DATEPART(d, {0}.{1}) = {2}"
        QO.ValidDataTypes.Add("DATE")
        QO.ValidDataTypes.Add("DATETIME")
        QO.ValidDataTypes.Add("SMALLDATETIME")
        QO.TextConversion = "'s day equals {0}"
        Operators.Add(QO)

        QO = New QueryOperator
        QO.Name = "Month Equals"
        QO.Syntax = "DATEPART(m, {0}.{1}) = {2}"
        QO.ValidDataTypes.Add("DATE")
        QO.ValidDataTypes.Add("DATETIME")
        QO.ValidDataTypes.Add("SMALLDATETIME")
        QO.TextConversion = "'s month equals {0}"
        Operators.Add(QO)

        QO = New QueryOperator
        QO.Name = "Year Equals"
        QO.Syntax = "DATEPART(yy, {0}.{1}) = {2}"
        QO.ValidDataTypes.Add("DATE")
        QO.ValidDataTypes.Add("DATETIME")
        QO.ValidDataTypes.Add("SMALLDATETIME")
        QO.TextConversion = "'s year equals {0}"
        Operators.Add(QO)

        QO = New QueryOperator
        QO.Name = "Hour Equals"
        QO.Syntax = "DATEPART(hh, {0}.{1}) = {2}"
        QO.ValidDataTypes.Add("TIME")
        QO.ValidDataTypes.Add("DATETIME")
        QO.ValidDataTypes.Add("SMALLDATETIME")
        QO.TextConversion = "'s hour equals {0}"
        Operators.Add(QO)

        QO = New QueryOperator
        QO.Name = "Minute Equals"
        QO.Syntax = "DATEPART(mi, {0}.{1}) = {2}"
        QO.ValidDataTypes.Add("TIME")
        QO.ValidDataTypes.Add("DATETIME")
        QO.ValidDataTypes.Add("SMALLDATETIME")
        QO.TextConversion = "'s minute equals {0}"
        Operators.Add(QO)

        QO = New QueryOperator
        QO.Name = "Second Equals"
        QO.Syntax = "DATEPART(s, {0}.{1}) = {2}"
        QO.ValidDataTypes.Add("TIME")
        QO.ValidDataTypes.Add("DATETIME")
        QO.ValidDataTypes.Add("SMALLDATETIME")
        QO.TextConversion = "'s second equals {0}"
        Operators.Add(QO)

        'Date Relative

        QO = New QueryOperator
        QO.Name = "Within Last (Days)"
        ' In SQL Server, subtracting an integer from a datetime subtracts that many days. A value
        ' of 7 keeps rows from the last 7 days up to now, both ends inclusive and in UTC.
        QO.Syntax = "{0}.{1} <= GETUTCDATE() AND {0}.{1} >= GETUTCDATE() - {2}"
        QO.ValidDataTypes.Add("DATETIME")
        QO.ValidDataTypes.Add("SMALLDATETIME")
        QO.TextConversion = " is within the last {0} days"
        Operators.Add(QO)

        QO = New QueryOperator
        QO.Name = "Within Next (Days)"
        ' Same as the entry above, but the window runs forward: from now up to now plus {2} days.
        QO.Syntax = "{0}.{1} >= GETUTCDATE() AND {0}.{1} <= GETUTCDATE() + {2}"
        QO.ValidDataTypes.Add("DATETIME")
        QO.ValidDataTypes.Add("SMALLDATETIME")
        QO.TextConversion = " is within the next {0} days"
        Operators.Add(QO)

        QO = New QueryOperator
        QO.Name = "Older Than (Days)"
        ' There is no lower bound, so any row at or before now minus {2} days matches.
        QO.Syntax = "{0}.{1} <= GETUTCDATE() - {2}"
        QO.ValidDataTypes.Add("DATETIME")
        QO.ValidDataTypes.Add("SMALLDATETIME")
        QO.TextConversion = " is older than {0} days"
        Operators.Add(QO)

        QO = New QueryOperator
        QO.Name = "Newer Than (Days)"
        ' There is no upper bound, so rows dated in the future also count as newer.
        QO.Syntax = "{0}.{1} >= GETUTCDATE() - {2}"
        QO.ValidDataTypes.Add("DATETIME")
        QO.ValidDataTypes.Add("SMALLDATETIME")
        QO.TextConversion = " is newer than {0} days"
        Operators.Add(QO)

        'Number
        QO = New QueryOperator
        QO.Name = "Equals"
        ' This entry takes two values and keeps rows between {2} and {3}, both ends inclusive. Its
        ' TextConversion shows only the first value.
        QO.Syntax = "{0}.{1} >= '{2}' AND {0}.{1} <= '{3}'"
        QO.ValidDataTypes.Add("DATETIME")
        QO.ValidDataTypes.Add("SMALLDATETIME")
        QO.TextConversion = " is equal to {0}"
        Operators.Add(QO)

        QO = New QueryOperator
        QO.Name = "Greater Than"
        QO.Syntax = "{0}.{1} > {2}"
        QO.ValidDataTypes.Add("TINYINT")
        QO.ValidDataTypes.Add("INT")
        QO.ValidDataTypes.Add("DECIMAL")
        QO.TextConversion = " is greater than {0}"
        Operators.Add(QO)

        QO = New QueryOperator
        QO.Name = "Less Than"
        QO.Syntax = "{0}.{1} < {2}"
        QO.ValidDataTypes.Add("TINYINT")
        QO.ValidDataTypes.Add("INT")
        QO.ValidDataTypes.Add("DECIMAL")
        QO.TextConversion = " is less than {0}"
        Operators.Add(QO)

        QO = New QueryOperator
        QO.Name = "Greater Than Or Equal"
        QO.Syntax = "{0}.{1} >= {2}"
        QO.ValidDataTypes.Add("TINYINT")
        QO.ValidDataTypes.Add("INT")
        QO.ValidDataTypes.Add("DECIMAL")
        QO.TextConversion = " is greater than or equal to {0}"
        Operators.Add(QO)

        QO = New QueryOperator
        QO.Name = "Less Than or Equal"
        QO.Syntax = "{0}.{1} <= {2}"
        QO.ValidDataTypes.Add("TINYINT")
        QO.ValidDataTypes.Add("INT")
        QO.ValidDataTypes.Add("DECIMAL")
        QO.TextConversion = " is less than or equal to {0}"
        Operators.Add(QO)

    End Sub

    ''' <summary>
    ''' Returns the first operator that accepts the field's PhysicalDataType and has this name, or
    ''' Nothing if none does. No return type is declared, so callers receive Object.
    ''' </summary>
    Public Function GetOperator(Field As Field, Name As String)
        For Each O In Operators
            If O.IsValidDataType(Field.PhysicalDataType) Then
                If O.Name = Name Then
                    Return O
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The result is the base query XML with no declaration, then a line break, then the item list
    ''' XML with its declaration removed. DeserializeQueryItems splits this text at
    ''' "&lt;ArrayOfQueryItem ", so the list must serialize under that root name and come second.
    ''' </summary>
    Public Function SerializeQueryItems(QueryItems As QueryItemsList) As String

        Dim XML As String

        ' An invalid query shows a message box and returns an empty string instead of throwing.
        If QueryItems.IsQueryValid() Then

            'Get the base query and put its XML first...

            Dim BQSerializer As New XmlSerializer(GetType(BaseQuery))
            Dim BQsb As New StringBuilder
            Dim BQsw As StringWriter = New StringWriter(BQsb)
            ' The XML is cut below at offsets that count a CR LF line end, on every platform.
            BQsw.NewLine = vbCrLf
            BQSerializer.Serialize(BQsw, QueryItems.BaseQuery)
            BQsb.Replace("<?xml version=""1.0"" encoding=""utf-16""?>", "")
            ' The Replace leaves behind the CR LF that followed the declaration, and this removes
            ' those two characters.
            BQsb.Remove(0, 2)

            'Now get the query list xml
            Dim qiSerializer As New XmlSerializer(GetType(QueryItemsList), New System.Type() {GetType(QueryItem), GetType(Table), GetType(Field), GetType(BaseQuery)})
            Dim sb As New StringBuilder
            Dim sw As StringWriter = New StringWriter(sb)
            sw.NewLine = vbCrLf
            qiSerializer.Serialize(sw, QueryItems)
            ' IndexOf finds the '>' that closes the declaration; adding 3 also drops that '>' and
            ' the CR LF after it, so the text starts at the root element.
            sb.Remove(0, sb.ToString.IndexOf(">") + 3)

            'Append the QI XML to the base query XML that is now at the front
            XML = BQsb.ToString() & vbNewLine & sb.ToString()
        Else
            MsgBox("Your query is invalid.  Make sure it is complete before trying to save it.", MsgBoxStyle.Exclamation, "Validation")
            XML = ""
        End If

        Return XML

    End Function

    ''' <summary>
    ''' Both halves are parsed from the same text, and Nothing is returned if either is missing.
    ''' Each saved item is then rebuilt against the live tables: the table by ProviderViewName, the
    ''' field by DisplayName, and the operator by name and data type. An item whose table or field
    ''' cannot be found is dropped after a message box.
    ''' </summary>
    Public Function DeserializeQueryItems(XML As String) As QueryItemsList

        Dim QISerialized As QueryItemsList = DeserializeQueryItemsOnly(XML)
        ' Parsing the base query also registers it in BaseQueries. This happens before the null
        ' checks below.
        Dim BQSerialized As BaseQuery = DeserializeBaseQueryOnly(XML)

        If QISerialized Is Nothing Then
            Return Nothing
        ElseIf BQSerialized Is Nothing Then
            Return Nothing
        End If

        Dim QIListNew As New QueryItemsList(TableController.ActFwk)

        For Each QI As QueryItem In QISerialized

            Dim TableName As String = QI.Table.Table.ProviderViewName
            Dim FieldName As String = QI.Field.DisplayName

            Dim DeserializedQI As New QueryItem
            DeserializedQI.SetActFwk(TableController.ActFwk)

            ' If no live table matches the saved name, a message is shown, the item is skipped,
            ' and the loop goes on with the next item.
            Dim MasterTable As Table = TableController.GetTable(TableName)
            If Not MasterTable Is Nothing Then
                DeserializedQI.Table = New QueryTable()
                DeserializedQI.Table.Table = MasterTable
                DeserializedQI.Table.TableAlias = QI.Table.TableAlias
                DeserializedQI.Field = DeserializedQI.Table.Table.GetField(FieldName)

                DeserializedQI.Index = QI.Index
                DeserializedQI.LParenthesis = QI.LParenthesis
                DeserializedQI.RParenthesis = QI.RParenthesis
                DeserializedQI.NextOperation = QI.NextOperation
                DeserializedQI.Not = QI.Not
                DeserializedQI.Value = QI.Value

                ' The data type is taken from the saved field, not the live one. If nothing
                ' matches, the item keeps the Operator a new QueryItem starts with.
                For Each O In Operators
                    If O.IsValidDataType(QI.Field.PhysicalDataType) Then
                        If O.Name = QI.Operator.Name Then
                            DeserializedQI.Operator = O
                            Exit For
                        End If
                    End If
                Next

                If Not DeserializedQI.Field Is Nothing Then
                    QIListNew.Add(DeserializedQI)
                Else
                    MsgBox(String.Format("Norreren Dash encountered a problem loading this dashboard's query items.  The field, {0}, cannot be found in the {1} table.  Since that field cannot be found, it will be removed from the query criteria.  Your results may be incorrect as a result of this.  If asked, you should not save this dashboard.", FieldName, TableName), MsgBoxStyle.Exclamation, "Invalid Query")
                End If
            Else
                MsgBox(String.Format("Norreren Dash encountered a problem loading this dashboard's query items.  The table, {0}, cannot be found.  Since that table cannot be found, this dashboard will not load properly.  If asked, you should not save this dashboard.", TableName), MsgBoxStyle.Exclamation, "Invalid Query")
            End If

        Next

        ' The deserialized instance is attached even when a base query with the same name was
        ' already in BaseQueries.
        QIListNew.BaseQuery = BQSerialized

        Return QIListNew

    End Function

    ''' <summary>
    ''' Everything from the "&lt;ArrayOfQueryItem " marker to the end is the item list.
    ''' XmlSerializer builds objects through parameterless constructors, so the framework reference
    ''' is set on the list and on each item afterwards.
    ''' </summary>
    Private Function DeserializeQueryItemsOnly(XML As String) As QueryItemsList

        Dim Index As Integer = XML.IndexOf("<ArrayOfQueryItem ")

        If Not Index = -1 Then
            Dim Serialized As String = XML.Substring(Index)
            Dim ser As New XmlSerializer(GetType(QueryItemsList), New System.Type() {GetType(QueryItem), GetType(Table), GetType(Field)})
            Dim sr As New StringReader(Serialized)
            Dim QIList As QueryItemsList = CType(ser.Deserialize(sr), QueryItemsList)
            QIList.SetActFwk(TableController.ActFwk)
            For Each qi In QIList
                qi.SetActFwk(TableController.ActFwk)
            Next
            Return QIList
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Everything before the marker is the base query XML plus the separating line break. It is
    ''' deserialized, and then added to BaseQueries only if no entry there already has the same
    ''' Name.
    ''' </summary>
    Private Function DeserializeBaseQueryOnly(XML As String) As BaseQuery

        Dim Index As Integer = XML.IndexOf("<ArrayOfQueryItem ")

        If Not Index = -1 Then
            Dim Serialized As String = XML.Substring(0, Index)
            Dim ser As New XmlSerializer(GetType(BaseQuery))
            Dim sr As New StringReader(Serialized)
            Dim BaseQuery As BaseQuery = CType(ser.Deserialize(sr), BaseQuery)
            Dim FoundQuery As Boolean = False
            For Each B In BaseQueries
                If BaseQuery.Name = B.Name Then
                    FoundQuery = True
                End If
            Next
            If Not FoundQuery Then
                BaseQueries.Add(BaseQuery)
            End If
            Return BaseQuery
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' The whole file is read and then deserialized. Finally closes the reader even when reading or
    ''' parsing fails, and any exception reaches the caller unchanged.
    ''' </summary>
    Public Function LoadQueryItemsFromFile(FileName As String) As QueryItemsList

        Dim XML As String = ""
        Dim QI As QueryItemsList = Nothing
        Dim F As StreamReader = Nothing

        Try
            F = New StreamReader(FileName)
            XML = F.ReadToEnd()
            QI = DeserializeQueryItems(XML)
        Catch ex As Exception
            Throw
        Finally
            If Not F Is Nothing Then F.Close()
        End Try

        Return QI

    End Function

    ''' <summary>
    ''' Checks the inputs and then adds the items as conditions to the base query SQL. When
    ''' ExcludeReturnSQL is True, only the condition fragment is returned. RemoveEmptyQueryItems
    ''' changes the caller's list.
    ''' </summary>
    Public Function BuildSQLFromQueryItems(QueryItems As QueryItemsList, ExcludeReturnSQL As Boolean) As String

        If QueryItems Is Nothing Then
            Throw New Exception("No Query Items were given.")
        End If

        If QueryItems.BaseQuery Is Nothing Then
            Throw New Exception("No Base Query was given.")
        End If

        ' If QueryTools rejects the base SQL for this database, the method returns an empty string
        ' rather than throwing.
        If Not QueryTools.IsSQLValidForThisDatabase(Me, QueryItems.BaseQuery.QuerySQL) Then
            Return ""
        End If

        QueryItems.RemoveEmptyQueryItems()

        If QueryItems.IsQueryValid Then
            If Not QueryItems.AreParenthesisBalanced() Then
                Throw New Exception("Parenthesis are not balanced.  Make sure you have an equal number of left and right parenthesis.")
            End If

            ' The whole base SQL is uppercased, including any literals in it, before it is put in
            ' front of the conditions.
            Dim QuerySQL As String = QueryItems.BaseQuery.QuerySQL.ToUpper()
            Dim sbSQL As New StringBuilder

            If QueryItems.Count > 0 Then
                Dim Count As Integer = 0
                ' If the base SQL already contains WHERE anywhere, the items are wrapped as " AND
                ' (...)". For example, with base "SELECT * FROM X WHERE A=1" and items P and Q,
                ' where P's NextOperation is OR, the result is " AND (P OR Q)". Otherwise the
                ' items follow " WHERE ".
                If UCase(QueryItems.BaseQuery.QuerySQL).Contains("WHERE") Then
                    sbSQL.Append(" AND (")
                Else
                    sbSQL.Append(" WHERE ")
                End If
                For Each QI As QueryItem In QueryItems
                    Count += 1
                    Dim SQL As String = QI.SQL(Me)
                    If SQL <> "" Then
                        ' Every item except the last gets its NextOperation appended, so the last
                        ' item's NextOperation is never used.
                        If Not Count = QueryItems.Count Then
                            SQL &= String.Format(" {0} ", QI.NextOperation)
                        End If
                        sbSQL.Append(SQL)
                    End If
                Next
                If UCase(QueryItems.BaseQuery.QuerySQL).Contains("WHERE") Then
                    sbSQL.Append(")")
                End If

            End If

            Dim WhereSQL As String = sbSQL.ToString()

            Dim sbMainSQL As New StringBuilder
            sbMainSQL.Append(QuerySQL)
            sbMainSQL.Append(WhereSQL)

            Dim sbReturnSQL As New StringBuilder
            If Not String.IsNullOrEmpty(QueryItems.BaseQuery.ReturnSQL) Then
                sbReturnSQL.Append(QueryItems.BaseQuery.ReturnSQL)
            End If

            ' The fragment starts with " WHERE " or " AND (" and includes neither the base SQL nor
            ' ReturnSQL.
            If ExcludeReturnSQL Then
                Return sbSQL.ToString
            Else
                Dim FinalSQL As String = ""
                If Not String.IsNullOrEmpty(QueryItems.BaseQuery.ReturnSQL) Then
                    ' ReturnSQL is a format string whose {0} receives the main SQL. For example,
                    ' "SELECT COUNT(*) FROM ({0}) T" wraps the query. Any literal brace in
                    ' ReturnSQL must be doubled, or String.Format throws.
                    FinalSQL = String.Format(sbReturnSQL.ToString(), sbMainSQL.ToString())
                Else
                    FinalSQL = sbMainSQL.ToString()
                End If
                FinalSQL = QueryTools.ConvertSelectStarFieldsToNormalFields(Me, FinalSQL)
                Return FinalSQL
            End If

        Else
            Throw New Exception("Your query is not valid.")
        End If

    End Function
    ''' <summary>
    ''' Returns the full SQL, with ReturnSQL applied when one is set.
    ''' </summary>
    Public Function BuildSQLFromQueryItems(QueryItems As QueryItemsList) As String
        Return BuildSQLFromQueryItems(QueryItems, False)
    End Function

    ''' <summary>
    ''' Runs the SQL through the table controller's OLEDB access. The catch only rethrows, so the
    ''' stack trace is kept.
    ''' </summary>
    Public Function ExecuteSQL(SQL As String) As DataTable
        Try
            Return TableController.OLEDB.GetData(SQL)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' An invalid query returns an empty string. Empty items are removed from the caller's list
    ''' before the text is built. Each item is joined to the one before it by that earlier item's
    ''' NextOperation in lower case. For example: "You are viewing Contacts where the contact's city
    ''' field equals Paris and the ...".
    ''' </summary>
    Public Function BuildPlainTextFromQuery(QueryItems As QueryItemsList) As String

        Dim Count As Integer = 0
        Dim sb As New StringBuilder

        If QueryItems.IsQueryValid Then

            ' The base query name is written before any item, so a valid query with no items gives
            ' just this sentence.
            sb.Append("You are viewing " & QueryItems.BaseQuery.Name)

            QueryItems.RemoveEmptyQueryItems()

            If QueryItems.Count > 0 Then
                sb.Append(" where the ")
            End If

            Dim PreviousOperation As String = ""

            For Each QI As QueryItem In QueryItems
                If Count > 0 Then
                    sb.Append(" ")
                    sb.Append(PreviousOperation)
                    sb.Append(" the ")
                End If
                sb.Append(QI.LParenthesis)
                sb.Append(QI.Table.TableAlias.ToLower)
                sb.Append("'s ")
                sb.Append(QI.Field.DisplayName.ToLower)
                sb.Append(" field")
                If QI.Not Then
                    sb.Append(" (not)")
                End If
                ' TextConversion is formatted with the raw Value, so the value appears exactly as
                ' stored.
                sb.Append(String.Format(QI.Operator.TextConversion, QI.Value))
                sb.Append(QI.RParenthesis)
                PreviousOperation = QI.NextOperation.ToLower
                Count += 1
            Next
        End If

        Return sb.ToString()

    End Function

End Class
