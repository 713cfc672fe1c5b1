' Discovers plugin types by loading DLL assemblies from the plugins folder. It uses reflection to
' sort their public, non-abstract types into panel types, plugin drivers, data components, display
' types and start controllers. LoadPanelTypes fills these shared collections and must run before
' the lookup methods, which otherwise see empty lists and an empty panel table. Panels are keyed
' by their static PanelName value, and the other methods read further properties by name through
' InvokeMember. Failures are logged and skipped so one bad DLL or type does not stop the scan.
Imports System
Imports System.IO
Imports System.Reflection

Public Class PluginController
    ''' <summary>
    ''' Maps each panel's PanelName value to its Type; only LoadPanelTypes adds entries.
    ''' </summary>
    Private _PanelTypes As Hashtable
    Private ReadOnly Property PanelTypes() As Hashtable
        Get
            ' Created lazily on first access, so readers get an empty table rather than Nothing
            ' before loading.
            If _PanelTypes Is Nothing Then
                _PanelTypes = New Hashtable
            End If
            Return _PanelTypes
        End Get
    End Property
    ''' <summary>
    ''' Drivers whose Init returned True; finding one in a DLL is what lets that DLL's data
    ''' components be published.
    ''' </summary>
    Private Drivers As New ArrayList
    ''' <summary>
    ''' Data component types, added only from DLLs that also yielded a successfully initialized
    ''' driver.
    ''' </summary>
    Private _Components As New ArrayList
    Private _DisplayTypes As New ArrayList
    Private _StartContollers As New ArrayList
    ''' <summary>
    ''' Returns the list itself, so callers share the same ArrayList that LoadPanelTypes fills and
    ''' can change it.
    ''' </summary>
    Friend ReadOnly Property Components() As ArrayList
        Get
            Return _Components
        End Get
    End Property
    Friend ReadOnly Property DisplayTypes() As ArrayList
        Get
            Return _DisplayTypes
        End Get
    End Property

    Friend ReadOnly Property StartControllers() As ArrayList
        Get
            Return _StartContollers
        End Get
    End Property

    ''' <summary>
    ''' Copies the keys into a new VB Collection; the order follows Hashtable enumeration, which is
    ''' neither sorted nor insertion order.
    ''' </summary>
    Public Function GetPanelTypeNames() As Collection
        Dim result As New Collection
        For Each Item As String In PanelTypes.Keys
            result.Add(Item)
        Next
        Return result
    End Function

    Public Function GetPanelType(ByVal PanelName As String) As Type
        ' An unknown name gives Nothing instead of an exception.
        If PanelTypes.ContainsKey(PanelName) Then
            Return DirectCast(PanelTypes.Item(PanelName), Type)
        Else
            Return Nothing
        End If
    End Function

    Public Function GetComponentTypes() As ArrayList
        Return Components
    End Function


    Public Function GetPanelDisplayGroup(ByVal PanelName As String) As String
        ' Hashtable.Item returns Nothing for a missing key, so an unknown name falls through to
        ' the empty-string result.
        Dim PanelType As Type = DirectCast(PanelTypes.Item(PanelName), Type)

        ' The property is read with no target object, so DisplayGroup must be Shared; the Object
        ' result is converted to String implicitly.
        If Not PanelType Is Nothing AndAlso Array.Exists(PanelType.GetProperties, AddressOf predicateDisplayGroup) Then
            Return PanelType.InvokeMember("DisplayGroup", BindingFlags.GetProperty, Nothing, Nothing, Nothing)
        Else
            Return ""
        End If

    End Function
    Public Function GetPanelName(ByVal PanelType As Type) As String

        ' Same pattern as GetPanelDisplayGroup: a Nothing type, or one without a PanelName
        ' property, yields an empty string.
        If Not PanelType Is Nothing AndAlso Array.Exists(PanelType.GetProperties, AddressOf predicatePanelName) Then
            Return PanelType.InvokeMember("PanelName", BindingFlags.GetProperty, Nothing, Nothing, Nothing)
        Else
            Return ""
        End If
    End Function



    Public Function GetNewInstance(ByVal PanelType As Type, ByVal ID As String) As BasePanel
        ' Creates the panel through its own assembly, matching the full name case-insensitively
        ' and passing ID as the only constructor argument, so each panel type needs a constructor
        ' that accepts that single argument; a name the assembly cannot resolve gives Nothing.
        Return DirectCast(PanelType.Assembly.CreateInstance(PanelType.FullName, True, BindingFlags.Default, Nothing, New Object() {ID}, Nothing, Nothing), BasePanel)
    End Function

    Public Function IsAllowed(ByVal Panel As Type) As Boolean
        ' An Edition of "None" allows every type without reading SecurityLevel.
        If Edition = "None" Then
            Return True
        End If
        Dim SecurityLevel As String
        ' A type without a SecurityLevel property, or one whose getter throws, is treated as
        ' Express.
        Try
            If Array.Exists(Panel.GetProperties, AddressOf predicateSecurityLevel) Then
                SecurityLevel = Panel.InvokeMember("SecurityLevel", BindingFlags.GetProperty, Nothing, Nothing, Nothing)
            Else
                SecurityLevel = "Express"
            End If
        Catch ex As Exception
            SecurityLevel = "Express"
        End Try

        Dim Result As Boolean = False
        ' Each level is granted only by its matching edition flag, and an unrecognized level
        ' string matches no case and leaves Result False. For example, a panel reporting "Manager"
        ' is allowed only when IsManagerEdition is true.
        Select Case SecurityLevel
            Case "Express"
                If IsExpressEdition Then Result = True
            Case "Personal"
                If IsPersonalEdition Then Result = True
            Case "Manager"
                If IsManagerEdition Then Result = True
            Case "Admin"
                If IsAdminEdition Then Result = True
            Case "Alerts"
                If IsAlertsEdition Then Result = True
            Case "Norreren"
                If IsNorrerenEdition Then Result = True
        End Select
        Return Result

    End Function
    Public Sub LoadPanelTypes()
        'Load the dll into memory. If the dll file is not available, then you are done,
        'there will be no panel types.
        Logging.WriteToLog("Loading Plugins", Logging.DiagnosticLevel.InfoLog)
        Logging.WriteToLog("Plugin Folder: " & PluginsFolder, Logging.DiagnosticLevel.InfoLog)

        Dim FilePath As String = PluginsFolder
        Dim FileList() As String
        Dim i As Integer

        Dim PanelAssembly As Assembly = Nothing
        ' A missing folder ends loading with every collection left as it was.
        If Not Directory.Exists(FilePath) Then
            Logging.WriteToLog(String.Format("Cannot find plugins folder: {0}", FilePath), Logging.DiagnosticLevel.ErrorLog)
            Exit Sub
        End If
        ' Only the top level of the folder is searched.
        FileList = Directory.GetFileSystemEntries(FilePath, "*.dll")
        Logging.WriteToLog("Found " & FileList.Length & " dll files in the plugins folder", Logging.DiagnosticLevel.InfoLog)

        For i = 0 To FileList.Length - 1
            Try
                Logging.WriteToLog("Checking " & FileList(i) & " to see if it is valid.", Logging.DiagnosticLevel.InfoLog)
                ' Only DLLs whose file name contains "Panels" or "StartWindow" (case-sensitive)
                ' are loaded; the rest are counted in the log line above but skipped.
                If Path.GetFileName(FileList(i)).IndexOf("Panels") >= 0 OrElse Path.GetFileName(FileList(i)).Contains("StartWindow") Then

                    Logging.WriteToLog("Found a Panels dll file " & FileList(i), Logging.DiagnosticLevel.InfoLog)

                    ' Each file has its own Try, so a failure from here on abandons only this file
                    ' and the loop moves to the next one.
                    PanelAssembly = Assembly.LoadFrom(FileList(i))
                    Dim types() As Type = Nothing
                    Try
                        ' If any type in the dll fails to load, the failures are logged and the
                        ' types that did load are still scanned.
                        types = PanelAssembly.GetTypes
                    Catch rtle As ReflectionTypeLoadException
                        ' Types holds Nothing for each type that failed to load, which is why the
                        ' loop below tests t IsNot Nothing.
                        types = rtle.Types
                        If Not rtle.LoaderExceptions Is Nothing Then
                            If rtle.LoaderExceptions(0).Message.Contains("Could not load file or assembly 'Act.Framework") Then
                                'We are going to not show this error if we did not in the past.
                            End If
                            For Each exSub As Exception In rtle.LoaderExceptions
                                If exSub IsNot Nothing Then
                                    Logging.WriteToLog("RTLE", Logging.DiagnosticLevel.ErrorLog, exSub, False)
                                End If
                            Next
                        End If
                    End Try

                    If Not types Is Nothing Then
                        ' Per-file state, reset for each DLL, so a driver in one DLL never unlocks
                        ' components from another.
                        Dim foundDriver As Boolean = False
                        Dim componentList As New ArrayList
                        For Each t As Type In types
                            Try
                                If t IsNot Nothing AndAlso t.IsPublic Then
                                    ' Abstract types are neither registered as panels nor checked
                                    ' for interfaces.
                                    If Not (t.Attributes And TypeAttributes.Abstract) = TypeAttributes.Abstract Then
                                        If IsOfTypeBaseControl(t) Then
                                            Try
                                                ' Panel registration has three cases. With an
                                                ' AllowedToUse member, the panel is added only if
                                                ' AllowedToUse is True and a LoadCondition member
                                                ' also exists and returns True, so AllowedToUse True
                                                ' with no LoadCondition adds nothing. Without
                                                ' AllowedToUse, LoadCondition alone decides when
                                                ' present, and a type with neither member is always
                                                ' added.
                                                If Array.Exists(t.GetMembers(), AddressOf predicateAllowedToUse) Then

                                                    If t.InvokeMember("AllowedToUse", BindingFlags.GetProperty, Nothing, Nothing, Nothing) = True AndAlso Array.Exists(t.GetMembers(), AddressOf predicateLoadCondition) AndAlso t.InvokeMember("LoadCondition", BindingFlags.InvokeMethod, Nothing, Nothing, Nothing) = True Then
                                                        Logging.WriteToLog("Found valid panel - " & t.InvokeMember("PanelName", BindingFlags.GetProperty, Nothing, Nothing, Nothing), Logging.DiagnosticLevel.InfoLog)
                                                        ' Hashtable.Add throws on a duplicate PanelName and
                                                        ' the Catch below logs it, so the first type loaded
                                                        ' under a name is kept.
                                                        PanelTypes.Add(t.InvokeMember("PanelName", BindingFlags.GetProperty, Nothing, Nothing, Nothing), t)

                                                    End If
                                                ElseIf Array.Exists(t.GetMembers(), AddressOf predicateLoadCondition) Then

                                                    'This version of InvokeMember tells it to call the method 'LoadCondition'.
                                                    If t.InvokeMember("LoadCondition", BindingFlags.InvokeMethod, Nothing, Nothing, Nothing) = True Then
                                                        Logging.WriteToLog("Found valid panel - " & t.InvokeMember("PanelName", BindingFlags.GetProperty, Nothing, Nothing, Nothing), Logging.DiagnosticLevel.InfoLog)
                                                        PanelTypes.Add(t.InvokeMember("PanelName", BindingFlags.GetProperty, Nothing, Nothing, Nothing), t)
                                                    End If
                                                Else
                                                    Logging.WriteToLog("Found valid panel - " & t.InvokeMember("PanelName", BindingFlags.GetProperty, Nothing, Nothing, Nothing), Logging.DiagnosticLevel.InfoLog)
                                                    PanelTypes.Add(t.InvokeMember("PanelName", BindingFlags.GetProperty, Nothing, Nothing, Nothing), t)


                                                End If
                                            Catch ex As Exception
                                                Logging.WriteToLog("There was an error evaluating potential plugins.", Logging.DiagnosticLevel.ErrorLog, ex)

                                            End Try
                                        Else

                                            ' Interfaces are matched by simple name only, so a
                                            ' same-named interface from any namespace qualifies,
                                            ' and a type implementing several of them is handled
                                            ' once for each.
                                            For Each ImplementedInterface As Type In t.GetInterfaces
                                                If ImplementedInterface.Name = "IPluginDriver" Then
                                                    ' Activator needs a public parameterless
                                                    ' constructor; if construction fails, the per-type
                                                    ' Catch logs it and the type's remaining interfaces
                                                    ' are skipped. A driver whose Init returns False is
                                                    ' discarded and does not set foundDriver.
                                                    Dim pd As IPluginDriver = DirectCast(System.Activator.CreateInstance(t), IPluginDriver)
                                                    Logging.WriteToLog("Found plugin driver in " & FileList(i), Logging.DiagnosticLevel.InfoLog)

                                                    Try
                                                        If pd.Init Then
                                                            Drivers.Add(pd)
                                                            foundDriver = True
                                                        End If


                                                    Catch ex As MissingMethodException
                                                        'Assume we just loaded versions of the dll, ignore

                                                    End Try
                                                ElseIf ImplementedInterface.Name = "IDataComponent" Then
                                                    'Found a component type that will supply data.
                                                    Logging.WriteToLog("Found data component " & t.Name, Logging.DiagnosticLevel.InfoLog)
                                                    ' Held back until the whole file is scanned, because
                                                    ' the driver may come after its components in the
                                                    ' type list.
                                                    componentList.Add(t)
                                                ElseIf ImplementedInterface.Name = "IDisplayType" Then
                                                    'Found a display type that will be used for export values
                                                    Logging.WriteToLog("Found display type " & t.Name, Logging.DiagnosticLevel.InfoLog)
                                                    DisplayTypes.Add(t)
                                                ElseIf ImplementedInterface.Name = "IStartController" Then
                                                    Logging.WriteToLog("Found start controller " & t.Name, Logging.DiagnosticLevel.InfoLog)
                                                    StartControllers.Add(t)
                                                End If

                                            Next
                                        End If

                                    End If
                                End If

                            Catch ex As System.Reflection.ReflectionTypeLoadException

                                For Each exSub As Exception In ex.LoaderExceptions
                                    Logging.WriteToLog("RTLE", Logging.DiagnosticLevel.ErrorLog, exSub)

                                Next

                            Catch ex As TypeLoadException

                                Logging.WriteToLog("TLE", Logging.DiagnosticLevel.ErrorLog, ex)
                                If ex.InnerException IsNot Nothing Then

                                    Logging.WriteToLog("TLE Inner: " + ex.InnerException.ToString, Logging.DiagnosticLevel.ErrorLog, ex.InnerException)

                                End If
                            Catch ex As Exception
                                Logging.WriteToLog("", Logging.DiagnosticLevel.ErrorLog, ex)
                            End Try
                        Next


                        ' Components are published only when this same DLL supplied a driver whose
                        ' Init returned True; otherwise they are dropped. For example, a DLL with
                        ' two data components and a driver whose Init returns False adds nothing
                        ' to Components.
                        For Each o As Object In componentList

                            If foundDriver Then
                                Components.Add(o)
                            End If
                        Next

                    End If
                End If
            Catch ex As ReflectionTypeLoadException
                ' These handlers cover loading the assembly and reading its types outside the
                ' per-type Try; the loop then continues with the next file.
                Logging.WriteToLog("RTLE1", Logging.DiagnosticLevel.ErrorLog, ex)
                For Each exSub As Exception In ex.LoaderExceptions
                    Logging.WriteToLog("RTLE1", Logging.DiagnosticLevel.ErrorLog, exSub)
                    If exSub.InnerException IsNot Nothing Then
                        Logging.WriteToLog("TLE1 Inner", Logging.DiagnosticLevel.ErrorLog, exSub.InnerException)
                    End If
                Next
            Catch ex As TypeLoadException
                Logging.WriteToLog("TLE1", Logging.DiagnosticLevel.ErrorLog, ex)
                If ex.InnerException IsNot Nothing Then

                    Logging.WriteToLog("TLE1 Inner", Logging.DiagnosticLevel.ErrorLog, ex.InnerException)

                End If
            Catch ex As Exception
                Logging.WriteToLog("Ex1", Logging.DiagnosticLevel.ErrorLog, ex)
            End Try
        Next


    End Sub
    ''' <summary>
    ''' Array.Exists callbacks comparing the exact, case-sensitive member name. AllowedToUse and
    ''' LoadCondition are searched with GetMembers, so any public member kind with that name
    ''' matches, while the later ones use GetProperties.
    ''' </summary>
    Private Function predicateAllowedToUse(Of T As MemberInfo) _
(ByVal item As T) As Boolean
        If item.Name = "AllowedToUse" Then
            Return True
        Else
            Return False
        End If
    End Function
    Private Function predicateLoadCondition(Of T As MemberInfo) _
(ByVal item As T) As Boolean
        If item.Name = "LoadCondition" Then
            Return True
        Else
            Return False
        End If
    End Function


    Private Function predicateSecurityLevel(Of T As PropertyInfo) _
(ByVal item As T) As Boolean
        If item.Name = "SecurityLevel" Then
            Return True
        Else
            Return False
        End If
    End Function
    Private Function predicateDisplayGroup(Of T As PropertyInfo) _
    (ByVal item As T) As Boolean
        If item.Name = "DisplayGroup" Then
            Return True
        Else
            Return False
        End If
    End Function
    Private Function predicatePanelName(Of T As PropertyInfo) _
(ByVal item As T) As Boolean
        If item.Name = "PanelName" Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Walks the BaseType chain and returns True at the first ancestor that is exactly BasePanel,
    ''' or False once the chain reaches Object; only ancestors are compared, never the type itself.
    ''' For Panel inheriting Mid inheriting BasePanel, Panel's BaseType is Mid, so it recurses, and
    ''' Mid's BaseType is BasePanel, giving True.
    ''' </summary>
    Private Function IsOfTypeBaseControl(ByVal Type As Type) As Boolean
        If Type.BaseType Is GetType(BasePanel) Then
            Return True
        ElseIf Type.BaseType IsNot GetType(Object) Then
            Return IsOfTypeBaseControl(Type.BaseType)
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Same walk as IsOfTypeBaseControl, but it returns the BasePanel type found among the
    ''' ancestors, or Nothing when the chain ends at Object.
    ''' </summary>
    Private Function GetInnerBaseControl(ByVal Type As Type) As Type
        If Type.BaseType Is GetType(BasePanel) Then
            Return Type.BaseType
        ElseIf Type.BaseType IsNot GetType(Object) Then
            Return GetInnerBaseControl(Type.BaseType)
        Else
            Return Nothing
        End If
    End Function

End Class
