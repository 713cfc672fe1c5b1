Imports System.IO
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Act.Framework
Imports Norreren.QueryFramework

''' <summary>
''' A query engine over a few Act! reporting views, made without the OLE DB read that no provider
''' serves here: the TableController's lists are filled as its constructor would fill them.
''' </summary>
Friend Module Fixture

    Friend Function NewFramework() As ActFramework
        Dim fwk As New ActFramework()
        fwk.LogOn(Path.Combine(Path.GetTempPath(), "querytests-" & Guid.NewGuid().ToString("N") & ".pad"), "Chris Huffman", "")
        Return fwk
    End Function

    Private Sub SetField(ByVal Target As Object, ByVal Name As String, ByVal Value As Object)
        Target.GetType().GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Target, Value)
    End Sub

    Private Function AddTable(ByVal tc As TableController, ByVal View As String, ByVal DisplayName As String, ByVal ParamArray Fields As String()) As Table
        Dim t As New Table With {.ProviderViewName = View, .DisplayName = DisplayName, .PrimaryKey = View & "ID"}
        For Each spec As String In Fields
            ' DisplayName|FunctionColumn|ActDataType|PhysicalDataType
            Dim p As String() = spec.Split("|"c)
            t.Fields.Add(New Field(t) With {.DisplayName = p(0), .FunctionColumn = p(1), .ActDataType = p(2), .PhysicalDataType = p(3),
                                            .PhysicalColumn = "TBL_" & View & "." & p(1), .ViewName = View})
        Next
        tc.Tables.Add(t)
        Return t
    End Function

    Friend Function NewEngine(ByVal fwk As ActFramework) As QueryEngine
        Dim tc As TableController = CType(FormatterServices.GetUninitializedObject(GetType(TableController)), TableController)
        SetField(tc, "_Tables", New List(Of Table))
        SetField(tc, "_Fields", New List(Of Field))
        SetField(tc, "_Associations", New List(Of Association))
        SetField(tc, "_OLEDB", New OLEDB With {.ActFwk = fwk})
        SetField(tc, "_ActFwk", fwk)
        AddTable(tc, "CONTACT", "Contact", "Contact ID|CONTACTID|KeyID|UNIQUEIDENTIFIER", "First Name|FIRSTNAME|Character|NVARCHAR",
                 "Last Name|LASTNAME|Character|NVARCHAR", "Age|AGE|Number|INT", "Create Date|CREATEDATE|Date Time|DATETIME",
                 "Record Manager|MANAGEUSERID|Character|NVARCHAR")
        AddTable(tc, "ACTIVITY", "Activity", "Activity ID|ACTIVITYID|KeyID|UNIQUEIDENTIFIER", "Regarding|REGARDING|Character|NVARCHAR",
                 "Start Date|STARTTIME|Date Time|DATETIME")
        AddTable(tc, "CONTACT_ACTIVITY", "Contact Activity", "Contact ID|CONTACTID|KeyID|UNIQUEIDENTIFIER", "Activity ID|ACTIVITYID|KeyID|UNIQUEIDENTIFIER")
        Dim engine As QueryEngine = CType(FormatterServices.GetUninitializedObject(GetType(QueryEngine)), QueryEngine)
        engine.TableController = tc
        engine.LoadOperators()
        engine.BaseQueries.Add(ContactsQuery())
        Return engine
    End Function

    Friend Function ContactsQuery() As BaseQuery
        Return New BaseQuery With {.Name = "Contacts", .Description = "All contacts", .ReturnEntity = "CONTACT", .ReturnSQL = "",
                                   .QuerySQL = "SELECT ""CONTACT"".CONTACTID FROM ""CONTACT"""}
    End Function

    ''' <summary>A row on a field of a table, with the engine's operator of that name for the field.</summary>
    Friend Function NewItem(ByVal Engine As QueryEngine, ByVal View As String, ByVal FieldName As String, ByVal OperatorName As String, ByVal Value As String) As QueryItem
        Dim t As Table = Engine.TableController.GetTable(View)
        Dim qi As New QueryItem
        qi.SetActFwk(Engine.TableController.ActFwk)
        qi.Table = New QueryTable With {.Table = t, .TableAlias = View}
        qi.Field = t.GetField(FieldName)
        qi.Operator = CType(Engine.GetOperator(qi.Field, OperatorName), QueryOperator)
        qi.Value = Value
        Return qi
    End Function

End Module
