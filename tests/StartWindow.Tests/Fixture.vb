Imports System.IO
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Act.Framework
Imports Norreren.QueryFramework

''' <summary>
''' The plug-in as the Dash has it once logged on to Act!: a framework on a data file of its own and
''' a query engine over a few Act! reporting views, made without the OLE DB read that no provider
''' serves here (the TableController's lists are filled as its constructor would fill them).
''' </summary>
Friend Module Fixture

    Friend ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "startwindow-tests-" & Guid.NewGuid().ToString("N"))

    Friend Function Member(ByVal Target As Object, ByVal Name As String) As Object
        Const Flags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static
        Dim t As Type = If(TypeOf Target Is Type, CType(Target, Type), Target.GetType())
        Dim o As Object = If(TypeOf Target Is Type, Nothing, Target)
        Dim p = t.GetProperty(Name, Flags)
        If p IsNot Nothing Then Return p.GetValue(o)
        Return t.GetField(Name, Flags).GetValue(o)
    End Function

    Private Sub SetField(ByVal Target As Object, ByVal Name As String, ByVal Value As Object)
        Dim t As Type = If(TypeOf Target Is Type, CType(Target, Type), Target.GetType())
        t.GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static).SetValue(If(TypeOf Target Is Type, Nothing, Target), Value)
    End Sub

    Private Sub AddTable(ByVal tc As TableController, ByVal View As String, ByVal DisplayName As String, ByVal ParamArray Fields As String())
        Dim t As New Table With {.ProviderViewName = View, .DisplayName = DisplayName, .PrimaryKey = View & "ID"}
        For Each spec As String In Fields
            ' DisplayName|FunctionColumn|ActDataType|PhysicalDataType
            Dim p As String() = spec.Split("|"c)
            t.Fields.Add(New Field(t) With {.DisplayName = p(0), .FunctionColumn = p(1), .ActDataType = p(2), .PhysicalDataType = p(3),
                                            .PhysicalColumn = "TBL_" & View & "." & p(1), .ViewName = View})
        Next
        tc.Tables.Add(t)
    End Sub

    ''' <summary>
    ''' Logs on and hands the framework and its query engine to the plug-ins' globals, as the standalone
    ''' Dash's driver does; settings go to a folder of the test's own.
    ''' </summary>
    Friend Function LogOn() As ActFramework
        Directory.CreateDirectory(Root)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Root, "Config"))
        Dim Name As String = Guid.NewGuid().ToString("N")
        Dim fwk As New ActFramework()
        fwk.LogOn(Path.Combine(Root, Name & ".pad"), "Chris Huffman", "")

        Dim tc As TableController = CType(FormatterServices.GetUninitializedObject(GetType(TableController)), TableController)
        SetField(tc, "_Tables", New List(Of Table))
        SetField(tc, "_Fields", New List(Of Field))
        SetField(tc, "_Associations", New List(Of Association))
        SetField(tc, "_OLEDB", New OLEDB With {.ActFwk = fwk})
        SetField(tc, "_ActFwk", fwk)
        AddTable(tc, "CONTACT", "Contact", "Contact ID|CONTACTID|KeyID|UNIQUEIDENTIFIER", "Contact|FULLNAME|Character|NVARCHAR",
                 "ID/Status|IDSTATUS|Character|NVARCHAR", "City|CITY|Character|NVARCHAR", "Create Date|CREATEDATE|Date Time|DATETIME",
                 "Record Manager|MANAGEUSERID|Character|NVARCHAR", "Company ID|COMPANYID|KeyID|UNIQUEIDENTIFIER")
        AddTable(tc, "COMPANY", "Company", "Company ID|COMPANYID|KeyID|UNIQUEIDENTIFIER", "Company|NAME|Character|NVARCHAR",
                 "Record Manager|MANAGEUSERID|Character|NVARCHAR")
        Dim engine As QueryEngine = CType(FormatterServices.GetUninitializedObject(GetType(QueryEngine)), QueryEngine)
        engine.TableController = tc
        engine.LoadOperators()

        Dim g = Type.GetType("Norreren.ActPanels.Globals, NorrerenActPanels", True)
        SetField(g, "_ACTApp", fwk)
        SetField(g, "_QueryEngine", engine)
        Return fwk
    End Function

    ''' <summary>
    ''' Runs the action on its own STA thread, as the program's UI thread, and waits for it.
    ''' </summary>
    Friend Sub RunOnUIThread(ByVal Action As Action)
        Dim Failure As Exception = Nothing
        Dim t As New Threading.Thread(Sub()
                                          Try
                                              Action()
                                          Catch ex As Exception
                                              Failure = ex
                                          End Try
                                      End Sub)
        t.SetApartmentState(Threading.ApartmentState.STA)
        t.Start()
        Assert.True(t.Join(30000), "The UI thread did not finish.")
        If Failure IsNot Nothing Then Throw New Exception("On the UI thread: " & Failure.ToString, Failure)
    End Sub

End Module
