Imports Act.Framework
Imports Norreren.QueryFramework
Imports Xunit

Public Class QueryEngineTests
    Implements IDisposable

    Private ReadOnly fwk As ActFramework = NewFramework()
    Private ReadOnly engine As QueryEngine = NewEngine(fwk)

    Public Sub Dispose() Implements IDisposable.Dispose
        Dim file As String = fwk.DatabaseFile
        fwk.LogOff()
        IO.File.Delete(file)
    End Sub

    Private Function List(ByVal Base As BaseQuery, ByVal ParamArray Items As QueryItem()) As QueryItemsList
        Dim l As New QueryItemsList(fwk) With {.BaseQuery = Base}
        For Each qi As QueryItem In Items
            l.Add(qi)
        Next
        Return l
    End Function

    ''' <summary>The local date and time as the SQL gives it: in UTC, without a zone.</summary>
    Private Shared Function Utc(ByVal Hour As Integer, ByVal Minute As Integer, ByVal Second As Integer) As String
        Return New DateTime(2024, 5, 1, Hour, Minute, Second).ToUniversalTime().ToString("yyyy-MM-dd HH:mm:ss")
    End Function

    <Theory>
    <InlineData("First Name", "Contains Data", "", "CONTACT.FIRSTNAME IS NOT NULL", " contains data")>
    <InlineData("First Name", "Does Not Contain Data", "", "CONTACT.FIRSTNAME IS NULL OR CONTACT.FIRSTNAME = ''", " does not contain data")>
    <InlineData("Age", "Does Not Contain Data", "", "CONTACT.AGE IS NULL OR CONTACT.AGE = 0", " does not contain data")>
    <InlineData("First Name", "Equals", "O'Brien", "CONTACT.FIRSTNAME = 'O''Brien'", " equals O'Brien")>
    <InlineData("First Name", "Contains", "Jo", "CONTACT.FIRSTNAME LIKE '%Jo%'", " contains Jo")>
    <InlineData("First Name", "Starts With", "Jo", "CONTACT.FIRSTNAME LIKE 'Jo%'", " starts with Jo")>
    <InlineData("First Name", "Ends With", "hn", "CONTACT.FIRSTNAME LIKE '%hn'", " ends with hn")>
    <InlineData("Create Date", "On or After", "2024-05-01", "CONTACT.CREATEDATE >= '{A}'", " is on or after 2024-05-01")>
    <InlineData("Create Date", "On or Before", "2024-05-01", "CONTACT.CREATEDATE <= '{B}'", " is on or before 2024-05-01")>
    <InlineData("Create Date", "Equals", "2024-05-01", "CONTACT.CREATEDATE >= '{A}' AND CONTACT.CREATEDATE <= '{B}'", " is equal to 2024-05-01")>
    <InlineData("Create Date", "Day Equals", "15", "DATEPART(d, CONTACT.CREATEDATE) = 15", "'s day equals 15")>
    <InlineData("Create Date", "Month Equals", "5", "DATEPART(m, CONTACT.CREATEDATE) = 5", "'s month equals 5")>
    <InlineData("Create Date", "Year Equals", "2024", "DATEPART(yy, CONTACT.CREATEDATE) = 2024", "'s year equals 2024")>
    <InlineData("Create Date", "Hour Equals", "9", "DATEPART(hh, CONTACT.CREATEDATE) = 9", "'s hour equals 9")>
    <InlineData("Create Date", "Minute Equals", "30", "DATEPART(mi, CONTACT.CREATEDATE) = 30", "'s minute equals 30")>
    <InlineData("Create Date", "Second Equals", "10", "DATEPART(s, CONTACT.CREATEDATE) = 10", "'s second equals 10")>
    <InlineData("Create Date", "Within Last (Days)", "90", "CONTACT.CREATEDATE <= GETUTCDATE() AND CONTACT.CREATEDATE >= GETUTCDATE() - 90", " is within the last 90 days")>
    <InlineData("Create Date", "Within Next (Days)", "7", "CONTACT.CREATEDATE >= GETUTCDATE() AND CONTACT.CREATEDATE <= GETUTCDATE() + 7", " is within the next 7 days")>
    <InlineData("Create Date", "Older Than (Days)", "30", "CONTACT.CREATEDATE <= GETUTCDATE() - 30", " is older than 30 days")>
    <InlineData("Create Date", "Newer Than (Days)", "30", "CONTACT.CREATEDATE >= GETUTCDATE() - 30", " is newer than 30 days")>
    <InlineData("Age", "Greater Than", "30", "CONTACT.AGE > 30", " is greater than 30")>
    <InlineData("Age", "Less Than", "30", "CONTACT.AGE < 30", " is less than 30")>
    <InlineData("Age", "Greater Than Or Equal", "30", "CONTACT.AGE >= 30", " is greater than or equal to 30")>
    <InlineData("Age", "Less Than or Equal", "30", "CONTACT.AGE <= 30", " is less than or equal to 30")>
    Public Sub EachOperatorBuildsItsSqlAndPlainText(ByVal FieldName As String, ByVal OperatorName As String, ByVal Value As String, ByVal Condition As String, ByVal Text As String)
        Dim items As QueryItemsList = List(ContactsQuery(), NewItem(engine, "CONTACT", FieldName, OperatorName, Value))
        Condition = Condition.Replace("{A}", Utc(0, 0, 0)).Replace("{B}", Utc(23, 59, 59))

        Assert.Equal("SELECT ""CONTACT"".CONTACTID FROM ""CONTACT"" WHERE (" & Condition & ")", engine.BuildSQLFromQueryItems(items))
        Assert.Equal("You are viewing Contacts where the contact's " & FieldName.ToLower & " field" & Text, engine.BuildPlainTextFromQuery(items))
    End Sub

    <Fact>
    Public Sub ItemsJoinedByAndOrWithParenthesesAndNot()
        Dim first As QueryItem = NewItem(engine, "CONTACT", "First Name", "Equals", "Jo")
        Dim second As QueryItem = NewItem(engine, "CONTACT", "Age", "Greater Than", "30")
        Dim items As QueryItemsList = List(ContactsQuery(), first, second)

        Assert.Equal(" WHERE (CONTACT.FIRSTNAME = 'Jo') AND (CONTACT.AGE > 30)", engine.BuildSQLFromQueryItems(items, True))
        Assert.Equal("You are viewing Contacts where the contact's first name field equals Jo and the contact's age field is greater than 30",
                     engine.BuildPlainTextFromQuery(items))

        first.LParenthesis = "("
        first.NextOperation = "or"
        second.Not = True
        second.RParenthesis = ")"
        Assert.Equal(" WHERE ((CONTACT.FIRSTNAME = 'Jo') OR  NOT (CONTACT.AGE > 30))", engine.BuildSQLFromQueryItems(items, True))
        Assert.Equal("You are viewing Contacts where the (contact's first name field equals Jo or the contact's age field (not) is greater than 30)",
                     engine.BuildPlainTextFromQuery(items))
    End Sub

    <Fact>
    Public Sub BaseQueryWhereAndReturnSqlWrapTheItems()
        Dim bq As New BaseQuery With {.Name = "Contacts with Activities",
            .QuerySQL = "SELECT ""CONTACT"".CONTACTID FROM ACTIVITY INNER JOIN CONTACT_ACTIVITY ON ACTIVITY.ACTIVITYID = CONTACT_ACTIVITY.ACTIVITYID INNER JOIN ""CONTACT"" ON CONTACT_ACTIVITY.CONTACTID = ""CONTACT"".CONTACTID WHERE ACTIVITY.REGARDING IS NOT NULL",
            .ReturnSQL = "SELECT ""CONTACT"".CONTACTID, ""CONTACT"".* FROM ""CONTACT"" WHERE ""CONTACT"".CONTACTID IN ( {0})"}
        Dim items As QueryItemsList = List(bq, NewItem(engine, "ACTIVITY", "Regarding", "Contains", "call"))

        Assert.Equal("SELECT ""CONTACT"".CONTACTID, ""CONTACT"".""CONTACTID"", ""CONTACT"".""FIRSTNAME"", ""CONTACT"".""LASTNAME"", ""CONTACT"".""AGE"", ""CONTACT"".""CREATEDATE"", ""CONTACT"".""MANAGEUSERID""" &
                     " FROM ""CONTACT"" WHERE ""CONTACT"".CONTACTID IN ( " & bq.QuerySQL.ToUpper() & " AND ((ACTIVITY.REGARDING LIKE '%call%')))",
                     engine.BuildSQLFromQueryItems(items))
    End Sub

    <Fact>
    Public Sub ADateKeywordWithAnOffsetEqualsTheWholeShiftedDay()
        Dim items As QueryItemsList = List(ContactsQuery(), NewItem(engine, "CONTACT", "Create Date", "Equals", "Today+2"))
        Dim day As Date = Date.Today.AddDays(2)
        Dim first As String = day.ToUniversalTime().ToString("yyyy-MM-dd HH:mm:ss")
        Dim last As String = day.AddDays(1).AddSeconds(-1).ToUniversalTime().ToString("yyyy-MM-dd HH:mm:ss")

        Assert.Equal(" WHERE (CONTACT.CREATEDATE >= '" & first & "' AND CONTACT.CREATEDATE <= '" & last & "')", engine.BuildSQLFromQueryItems(items, True))
    End Sub

    <Fact>
    Public Sub AQueryOfEmptyRowsOnlyTellsOfNoCondition()
        Dim items As QueryItemsList = List(ContactsQuery(), New QueryItem())

        Assert.Equal("You are viewing Contacts", engine.BuildPlainTextFromQuery(items))
    End Sub

    <Fact>
    Public Sub CurrentUserStandsForTheLoggedOnUser()
        Dim items As QueryItemsList = List(ContactsQuery(), NewItem(engine, "CONTACT", "Record Manager", "Equals", "[Current User]"))

        Assert.Equal(" WHERE (CONTACT.MANAGEUSERID = 'Chris Huffman')", engine.BuildSQLFromQueryItems(items, True))
    End Sub

    <Fact>
    Public Sub TableControllerListsTheDataFilesTablesAndFields()
        fwk.CustomEntities.CreateCustomSubEntity("Projects", "Projects", Act.Framework.CustomEntities.ParentEntity.Contact, False)
        Dim tc As New TableController(fwk)

        Dim contact As Table = tc.GetTable("CONTACT")
        Assert.Equal({"Contact", "CONTACTID"}, {contact.DisplayName, contact.PrimaryKey})
        Dim city As Field = contact.GetField("City")
        Assert.Equal({"CITY", "Character", "NVARCHAR"}, {city.FunctionColumn, city.ActDataType, city.PhysicalDataType})
        Assert.Equal("RECORD_MANAGER", contact.GetField("Record Manager").FunctionColumn)
        Assert.Equal({"Projects", "PROJECTSID"}, {tc.GetTable("PROJECTS").DisplayName, tc.GetTable("PROJECTS").PrimaryKey})
        ' A link table holds its two keys, so the query dialog leaves it out of its table list.
        Assert.Equal({"CONTACTID", "PROJECTSID"}, tc.GetTable("CONTACT_PROJECTS").Fields.Select(Function(f) f.FunctionColumn).OrderBy(Function(n) n))
    End Sub

    <Fact>
    Public Sub InvalidQueriesAreRefused()
        Dim open As QueryItem = NewItem(engine, "CONTACT", "First Name", "Equals", "Jo")
        open.LParenthesis = "(("
        Dim ex As Exception = Assert.Throws(Of Exception)(Function() engine.BuildSQLFromQueryItems(List(ContactsQuery(), open)))
        Assert.StartsWith("Parenthesis are not balanced", ex.Message)

        Dim incomplete As QueryItem = NewItem(engine, "CONTACT", "First Name", "Equals", "Jo")
        incomplete.Operator = Nothing
        ex = Assert.Throws(Of Exception)(Function() engine.BuildSQLFromQueryItems(List(ContactsQuery(), incomplete)))
        Assert.Equal("Your query is not valid.", ex.Message)

        ' A base query on a table this database lacks gives no SQL.
        Dim other As New BaseQuery With {.Name = "Projects", .QuerySQL = "SELECT PROJECT.PROJECTID FROM PROJECT"}
        Assert.Equal("", engine.BuildSQLFromQueryItems(List(other)))
    End Sub

    <Fact>
    Public Sub SerializedQueryLoadsBackIntoAnotherEngine()
        Dim first As QueryItem = NewItem(engine, "CONTACT", "Last Name", "Starts With", "O'B")
        first.LParenthesis = "("
        first.NextOperation = "OR"
        Dim second As QueryItem = NewItem(engine, "CONTACT", "Create Date", "Within Last (Days)", "90")
        second.Not = True
        second.RParenthesis = ")"
        Dim items As QueryItemsList = List(ContactsQuery(), first, second)

        Dim xml As String = engine.SerializeQueryItems(items)
        Assert.StartsWith("<BaseQuery ", xml)

        Dim other As QueryEngine = NewEngine(fwk)
        other.BaseQueries.Clear()
        Dim loaded As QueryItemsList = other.DeserializeQueryItems(xml)

        Assert.Equal("Contacts", loaded.BaseQuery.Name)
        Assert.Same(loaded.BaseQuery, other.BaseQueries.Single())
        Assert.Equal(2, loaded.Count)
        Assert.Same(other.TableController.GetTable("CONTACT").GetField("Create Date"), loaded(1).Field)
        Assert.Equal(engine.BuildSQLFromQueryItems(items), other.BuildSQLFromQueryItems(loaded))
        Assert.Equal(engine.BuildPlainTextFromQuery(items), other.BuildPlainTextFromQuery(loaded))
    End Sub

End Class
