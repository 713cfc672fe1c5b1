' Holds the application's scripts, compiles the enabled ones into one in-memory assembly, and
' creates script objects from that assembly by naming convention. Scripts come in through
' Deserialize or AddScript and are written out through Serialize. CompileScripts writes each
' enabled script to a .vb file in the scripts folder, compiles those files and keeps the assembly
' when there are no errors. The GetI... properties then look up "TeldaFen." plus the transformed
' script or screen name plus "_Script" and construct an instance. RegisterGlobalScriptEvents
' connects the Act! UI and framework events to handlers, and each handler calls the matching
' method on every ACT-triggered script. CompileScripts has to run before any lookup can return an
' object.
Imports DeployLX.Licensing.v5
Imports Act.Shared
Imports Act.Framework

Namespace Scripting
    Public Class ScriptManager

#Region "Variables"

        ''' <summary>
        ''' Source of the feature check, the Act! framework and UI references, and the ScriptManager
        ''' that the event handlers use.
        ''' </summary>
        Private _MetadataManager As MetaDataManager
        ''' <summary>
        ''' Master list of scripts. The Scripts and Script properties filter it and return new
        ''' lists, so callers never get this list itself.
        ''' </summary>
        Private _Scripts As New List(Of Script)

        ''' <summary>
        ''' Only CompileScripts sets this. It stays Nothing until a compile succeeds and keeps the
        ''' previous assembly when a later compile reports errors.
        ''' </summary>
        Private _Assembly As Reflection.Assembly

        ''' <summary>
        ''' Cache of IACTScript instances keyed by full type name, such as
        ''' "TeldaFen.ACT_Script_Script". It can hold Nothing for a type that failed to construct.
        ''' CompileScripts does not clear it, so ResetACTScript is needed after a recompile before
        ''' new ACT instances are built.
        ''' </summary>
        Private ACTScript As New Hashtable

        ''' <summary>
        ''' Passed only to the screen and ultra script constructors. The other lookups take the
        ''' framework and UI from MetadataManager instead.
        ''' </summary>
        Private ActApp As Act.Framework.ActFramework
        Private ActUI As Act.UI.ActApplication

#End Region

        ''' <summary>
        ''' Compiles nothing and registers no events. CompileScripts and RegisterGlobalScriptEvents
        ''' must be called separately.
        ''' </summary>
        Public Sub New(ByVal ActApp As Act.Framework.ActFramework, ByVal ActUI As Act.UI.ActApplication, ByVal MetadataManager As MetaDataManager)
            Me.ActApp = ActApp
            Me.ActUI = ActUI
            _MetadataManager = MetadataManager
        End Sub

#Region "Property Procedures"

        Private ReadOnly Property MetadataManager() As MetaDataManager
            Get
                Return _MetadataManager
            End Get
        End Property

        Public ReadOnly Property Assembly() As Reflection.Assembly
            Get
                Return _Assembly
            End Get
        End Property

#End Region

#Region "Public Methods"

        ''' <summary>
        ''' Keeps names unique by replacing any script whose Name equals the new one. The loop walks
        ''' the copy that Scripts returns, and only the last match found is deleted. With one older
        ''' match, "Lead" replaced by a new "Lead" leaves one entry, and the new script goes to the
        ''' end of the list.
        ''' </summary>
        Public Sub AddScript(ByVal Script As Script)
            Dim RemovalScript As Script = Nothing
            For Each ScriptFromCollection As Script In Scripts
                If ScriptFromCollection.Name = Script.Name Then
                    RemovalScript = ScriptFromCollection
                End If
            Next
            ' Done after the loop, because the loop enumerates a copy and DeleteScript changes
            ' _Scripts.
            If RemovalScript IsNot Nothing Then DeleteScript(RemovalScript)

            _Scripts.Add(Script)
        End Sub

        ''' <summary>
        ''' Removes by reference (List.Remove). A script that is not in the list is ignored.
        ''' </summary>
        Public Sub DeleteScript(ByVal Script As Script)
            _Scripts.Remove(Script)
        End Sub

        Public Sub ClearScripts()
            _Scripts.Clear()
        End Sub

        ''' <summary>
        ''' Discards every cached IACTScript instance, including failures cached as Nothing, so the
        ''' next GetIACTScript builds from the current Assembly again.
        ''' </summary>
        Public Sub ResetACTScript()
            ACTScript = New Hashtable
        End Sub

        ''' <summary>
        ''' Matches screens by reference identity, so a Screen object equal in content but different
        ''' in reference finds nothing.
        ''' </summary>
        Public ReadOnly Property Scripts(ByVal Screen As TeldaFen.Layout.Screen) As List(Of Script)
            Get
                Dim ReturnList As New List(Of Script)
                For Each Script As Script In _Scripts
                    If Script.Screen Is Screen Then
                        ReturnList.Add(Script)
                    End If
                Next
                Return ReturnList
            End Get
        End Property

        ''' <summary>
        ''' Returns a shallow copy, so callers can add to or remove from the result, or call
        ''' AddScript/DeleteScript while iterating it, without touching the enumeration.
        ''' </summary>
        Public ReadOnly Property Scripts() As List(Of Script)
            Get
                Dim ReturnList As New List(Of Script)
                For Each Script As Script In _Scripts
                    ReturnList.Add(Script)
                Next
                Return ReturnList
            End Get
        End Property

        ''' <summary>
        ''' Every global event handler calls this with Events.ACT, so only scripts whose
        ''' TriggerEvent is ACT are run for Act! events.
        ''' </summary>
        Public ReadOnly Property Scripts(ByVal TriggerEvent As ScriptManager.Events) As List(Of Script)
            Get
                Dim ReturnList As New List(Of Script)
                For Each Script As Script In _Scripts
                    If Script.TriggerEvent = TriggerEvent Then
                        ReturnList.Add(Script)
                    End If
                Next
                Return ReturnList
            End Get
        End Property

        ''' <summary>
        ''' Everything except Screen scripts, so ExitField, Ultra and ACT scripts are all included.
        ''' </summary>
        Public ReadOnly Property NonScreenScripts() As List(Of Script)
            Get
                Dim ReturnList As New List(Of Script)
                For Each Script As Script In _Scripts
                    If Script.TriggerEvent <> ScriptManager.Events.Screen Then
                        ReturnList.Add(Script)
                    End If
                Next
                Return ReturnList
            End Get
        End Property

        ''' <summary>
        ''' Returns the first script in list order attached to this exact Screen object, or Nothing.
        ''' </summary>
        Public ReadOnly Property Script(ByVal Screen As TeldaFen.Layout.Screen) As Script
            Get
                For Each CurrentScript As Script In _Scripts
                    If CurrentScript.Screen Is Screen Then
                        Return CurrentScript
                    End If
                Next
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Matched by Field reference, first in list order wins.
        ''' </summary>
        Public ReadOnly Property Script(ByVal Field As Field) As Script
            Get
                For Each CurrentScript As Script In _Scripts
                    If CurrentScript.Field Is Field Then
                        Return CurrentScript
                    End If
                Next
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Compares against the enum member name, so "ACT" finds an ACT script and "1" finds
        ''' nothing.
        ''' </summary>
        Public ReadOnly Property Script(ByVal TriggerEvent As String) As Script
            Get
                For Each CurrentScript As Script In _Scripts
                    If CurrentScript.TriggerEvent.ToString = TriggerEvent Then
                        Return CurrentScript
                    End If
                Next
                Return Nothing
            End Get
        End Property

        Public ReadOnly Property Script(ByVal TriggerEvent As ScriptManager.Events) As Script
            Get
                For Each CurrentScript As Script In _Scripts
                    If CurrentScript.TriggerEvent = TriggerEvent Then
                        Return CurrentScript
                    End If
                Next
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Returns Nothing when the Scripting feature is absent, when nothing has compiled yet,
        ''' when no matching class exists, or when construction fails. Each call creates a new
        ''' instance, and nothing is cached.
        ''' </summary>
        Public ReadOnly Property GetIScript(ByVal SubEntityForm As SubEntityForm) As IScript
            Get
                If MetadataManager.ContainsFeature(Globals.Features.Scripting) Then
                    If Assembly IsNot Nothing Then
                        Try
                            Dim Constructor As Type
                            Debug.WriteLine(Assembly.Location)
                            ' Example: a screen named "Sales/Lead-Info" maps to
                            ' "TeldaFen.SalesSlashLead_Info_Script". Nothing is returned
                            ' when no class with that name was compiled.
                            Constructor = Assembly.GetType("TeldaFen." & SubEntityForm.Screen.Name.Replace(" ", "_").Replace("-", "_").Replace("/", "Slash") & "_Script")
                            If Constructor IsNot Nothing Then
                                ' The compiled class needs a constructor taking (ActFramework,
                                ' ActApplication, SubEntityForm, MetaDataManager) in that order.
                                ' Otherwise Activator throws and the catch below logs the error
                                ' and returns Nothing.
                                Return DirectCast(Activator.CreateInstance(Constructor, ActApp, ActUI, SubEntityForm, MetadataManager), IScript)
                            End If
                        Catch ex As Exception
                            ' Covers missing constructors, exceptions from the script's own
                            ' constructor, and a failed cast to IScript.
                            Log.WriteToLog(ex.ToString, Log.DiagnosticLevel.ErrorLog, False)
                        End Try
                    End If
                End If
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Same lookup as GetIScript, but the constructor receives the UltraScreen in third place
        ''' and the result is cast to IUltraScript.
        ''' </summary>
        Public ReadOnly Property GetIUltraScript(ByVal UltraScreen As UltraScreen) As IUltraScript
            Get
                If MetadataManager.ContainsFeature(Globals.Features.Scripting) Then
                    If Assembly IsNot Nothing Then
                        Try
                            Dim Constructor As Type
                            Debug.WriteLine(Assembly.Location)
                            ' Uses the same name mapping as GetIScript, so a screen script and an
                            ' ultra script for one screen name resolve to the same class.
                            Constructor = Assembly.GetType("TeldaFen." & UltraScreen.Screen.Name.Replace(" ", "_").Replace("-", "_").Replace("/", "Slash") & "_Script")
                            If Constructor IsNot Nothing Then
                                Return DirectCast(Activator.CreateInstance(Constructor, ActApp, ActUI, UltraScreen, MetadataManager), IUltraScript)
                            End If
                        Catch ex As Exception
                            Log.WriteToLog(ex.ToString, Log.DiagnosticLevel.ErrorLog, False)
                        End Try
                    End If
                End If
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' The only lookup that does not check the Scripting feature. Instances are cached per full
        ''' type name until ResetACTScript, so every event handler call for a script after the first
        ''' returns the same object.
        ''' </summary>
        Public ReadOnly Property GetIACTScript(ByVal Script As Script) As IACTScript
            Get
                If Assembly IsNot Nothing Then
                    ' This must match the class name the compiled script declares. Example: a
                    ' script named "ACT Script" maps to "TeldaFen.ACT_Script_Script".
                    ' Unlike the screen lookups, "/" is left as is here.
                    Dim FullName As String = "TeldaFen." & Script.Name.Replace(" ", "_").Replace("-", "_") & "_Script"
                    ' A key whose value is Nothing still counts, so a failed construction returns
                    ' Nothing here without retrying.
                    If ACTScript.ContainsKey(FullName) Then
                        Return DirectCast(ACTScript(FullName), IACTScript)
                    End If
                    ' Nothing when the class is absent. The result is then not cached, so each
                    ' later call looks the type up again.
                    Dim Constructor As Type = Assembly.GetType(FullName)
                    If Constructor IsNot Nothing Then
                        Dim IScript As IACTScript = Nothing
                        Try
                            ' The constructor taking the Script is tried first. A class without it
                            ' raises MissingMethodException and is retried with three arguments.
                            ' Any other failure is logged and Nothing is cached, so construction
                            ' is not tried again until ResetACTScript is called.
                            IScript = DirectCast(Activator.CreateInstance(Constructor, MetadataManager.ActFwk, MetadataManager.ActUI, MetadataManager, Script), IACTScript)
                            ACTScript.Add(FullName, IScript)
                        Catch ex As System.MissingMethodException
                            'They may have removed the script which is fine.
                            Try
                                IScript = DirectCast(Activator.CreateInstance(Constructor, MetadataManager.ActFwk, MetadataManager.ActUI, MetadataManager), IACTScript)
                                ACTScript.Add(FullName, IScript)
                            Catch exInner As Exception
                                Log.WriteToLog("There was an error creating a script.", exInner, Log.DiagnosticLevel.ErrorLog)
                                ' Assigning through the indexer, not Add, avoids an exception if
                                ' the key is somehow present already. IScript is still Nothing at
                                ' this point.
                                ACTScript(FullName) = IScript
                            End Try
                        Catch ex As Exception
                            Log.WriteToLog("There was an error creating a script.", ex, Log.DiagnosticLevel.ErrorLog)
                            ACTScript(FullName) = IScript
                        End Try
                        ' After a failure this is Nothing, which matches the value cached under
                        ' FullName.
                        Return IScript
                    End If
                End If
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Uses the same name mapping as the ACT lookup, but nothing is cached and there is no Try.
        ''' A missing three-argument constructor or a failed cast throws to the caller.
        ''' </summary>
        Public ReadOnly Property GetIExitFieldScript(ByVal Script As Script) As IExitFieldScript
            Get
                If MetadataManager.ContainsFeature(Globals.Features.Scripting) Then
                    If Assembly IsNot Nothing Then
                        Dim Constructor As Type = Assembly.GetType("TeldaFen." & Script.Name.Replace(" ", "_").Replace("-", "_") & "_Script")
                        If Constructor IsNot Nothing Then
                            ' The ExitField class is built with (ActFramework, ActApplication,
                            ' MetaDataManager) and is not given its Script.
                            Return DirectCast(Activator.CreateInstance(Constructor, MetadataManager.ActFwk, MetadataManager.ActUI, MetadataManager), IExitFieldScript)
                        End If
                    End If
                End If
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Returns Nothing when the scripts folder cannot be created or there are no enabled, named
        ''' scripts. If compiling throws, it also returns Nothing, and otherwise it returns the
        ''' compiler results. Callers should check Errors.HasErrors, because Assembly only changes
        ''' on a clean compile.
        ''' </summary>
        Public Function CompileScripts() As System.CodeDom.Compiler.CompilerResults
            Log.WriteToLog("Begin Compile Scripts", Log.DiagnosticLevel.InfoLog)
            ' Creating the folder here means GetScriptsCode can write its .vb files. Only
            ' UnauthorizedAccessException is caught, and other IO errors propagate.
            If Not IO.Directory.Exists(Globals.ScriptsFolder) Then
                Try
                    IO.Directory.CreateDirectory(Globals.ScriptsFolder)
                Catch ex As UnauthorizedAccessException
                    Log.WriteToLog("No permission to create the scripts folder", Log.DiagnosticLevel.WarningLog, False)
                    Try
                        MsgBox("You do not have the required permission to run scripts.  You must have full access to the " & Globals.ProgramFilesFolder & " folder.  Contact your administrator.", MsgBoxStyle.Exclamation, "Access Denied")
                    Catch
                    End Try
                    ' Returns before DeleteDLLFiles or GetScriptsCode, so the previous Assembly,
                    ' if any, stays in use.
                    Return Nothing
                End Try
            End If
            'DeleteDLLFiles must be before GetScriptsCode may not compile.
            Log.WriteToLog("Removing previous DLLs that may exist", Log.DiagnosticLevel.InfoLog)
            ' Old DLLs in the scripts folder are removed first, except ones loaded in the current
            ' AppDomain.
            DeleteDLLFiles()
            Dim ScriptsCode() As String = GetScriptsCode()
            ' Zero means every script is disabled or unnamed. It is treated as normal, and no
            ' compile or log error happens.
            If ScriptsCode.Length > 0 Then
                Dim Results As System.CodeDom.Compiler.CompilerResults = Nothing
                Try
                    Log.WriteToLog("Compiling", Log.DiagnosticLevel.InfoLog)
                    Results = ScriptingHelper.CompileScript(ScriptsCode, "", ScriptingHelper.Languages.VB)
                    ' Scripts compile together into one assembly, so a single error in any script
                    ' keeps all of them from loading.
                    If Not Results.Errors.HasErrors Then
                        _Assembly = Results.CompiledAssembly
                    Else
                        ' Each CompilerError's ToString gives file, line and message, so the log
                        ' points to the .vb file written by GetScriptsCode.
                        Log.WriteToLog("Found " & Results.Errors.Count & " errors compiling.", Log.DiagnosticLevel.ErrorLog, False)
                        For Each ScriptError As System.CodeDom.Compiler.CompilerError In Results.Errors
                            Log.WriteToLog("Error: " & ScriptError.ToString, Log.DiagnosticLevel.ErrorLog, False)
                        Next
                    End If
                Catch ex As Exception
                    ' If CompileScript itself throws, Results stays Nothing, so Nothing is
                    ' returned below.
                    Log.WriteToLog("There was an error compiling TeldaFen Scripts.  Scripting will be unavailable.", ex, Log.DiagnosticLevel.ErrorLog, 0, False)
                End Try
                ' Returned even when it has errors, so the caller can report them.
                Return Results
            Else
                'No scripts exist.  Do not report an error, just exit.
                Return Nothing
            End If
        End Function

#End Region

#Region "XML Serializable"

        ''' <summary>
        ''' Writes a single "Scripts" element. Only scripts whose TriggerEvent is none of Screen,
        ''' ExitField or Ultra are written, which among the named values leaves ACT. A Nothing or
        ''' empty ScriptsToSave writes all of those, and otherwise only the names listed.
        ''' </summary>
        Public Sub Serialize(ByVal xw As System.Xml.XmlWriter, ByVal ScriptsToSave As ArrayList)
            xw.WriteStartElement("Scripts")
            For Each Script As Script In Me.Scripts
                ' Screen, ExitField and Ultra scripts are skipped here, so a round trip through
                ' Serialize and Deserialize keeps only the other kinds.
                If Script.TriggerEvent <> ScriptManager.Events.Screen AndAlso Script.TriggerEvent <> ScriptManager.Events.ExitField AndAlso Script.TriggerEvent <> ScriptManager.Events.Ultra Then
                    ' ArrayList.Contains uses Equals, so names must match exactly. For example,
                    ' {"ACT Script"} saves just that script.
                    If ScriptsToSave IsNot Nothing AndAlso ScriptsToSave.Count <> 0 Then
                        If ScriptsToSave.Contains(Script.Name) Then
                            Script.Serialize(xw)
                        End If
                    Else
                        Script.Serialize(xw)
                    End If
                End If
            Next
            xw.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Expects the reader to be on a "Scripts" start element. Otherwise nothing is read and the
        ''' reader stays where it was. On return from a non-empty element it sits on the closing
        ''' "Scripts" tag.
        ''' </summary>
        Public Sub Deserialize(ByRef reader As Xml.XmlReader)
            ' Even when this check fails, the default ACT script below is still added if the list
            ' is empty.
            If reader.NodeType = Xml.XmlNodeType.Element AndAlso reader.Name = "Scripts" Then
                If Not reader.IsEmptyElement Then
                    ' Moves onto the first child. The loop assumes each child is a script element
                    ' that Script.Deserialize can read.
                    reader.Read()
                    Dim EndPropertiesEntry As Boolean = False
                    Do
                        ' Each script is built with the shared MetadataManager and added through
                        ' AddScript, so a later element with a repeated Name replaces the earlier
                        ' one.
                        Dim Script As Script = New Script(MetadataManager)
                        Script.Deserialize(reader)
                        AddScript(Script)
                        ' Steps past the end of the script element that was just read, to the next
                        ' sibling or the closing "Scripts" tag. Script.Deserialize therefore has
                        ' to leave the reader on the script's last node.
                        reader.Read()
                        ' Only the closing "Scripts" tag ends the loop, so whitespace or comment
                        ' nodes between scripts would be handed to Script.Deserialize.
                        EndPropertiesEntry = (reader.NodeType = Xml.XmlNodeType.EndElement AndAlso reader.Name = "Scripts")
                    Loop Until EndPropertiesEntry
                Else
                    reader.Read()
                End If
            End If
            ' Runs after any deserialization, so an empty or missing "Scripts" element still
            ' yields one ACT script named "ACT Script", which maps to type
            ' TeldaFen.ACT_Script_Script.
            If _Scripts.Count = 0 Then
                'Application does not have any scripts yet, create the default ACT script.
                Dim ActOnly As Script = New Script(MetadataManager)
                ActOnly.Name = "ACT Script"
                ActOnly.TriggerEvent = ScriptManager.Events.ACT
                AddScript(ActOnly)
            End If
        End Sub

#End Region

        ''' <summary>
        ''' Deletes every file in the scripts folder, not just DLLs. Files that cannot be deleted
        ''' are skipped without an error.
        ''' </summary>
        Public Sub DeleteDLLFiles()
            If IO.Directory.Exists(Globals.ScriptsFolder) Then
                ' GetFiles returns full paths. Only the file name part is compared with the
                ' locations of loaded assemblies.
                For Each Filename As String In IO.Directory.GetFiles(Globals.ScriptsFolder)
                    ' A library already loaded stays, as Windows keeps it locked: under Mono its
                    ' name would be reused and the next compile would get the loaded one back.
                    If AppDomain.CurrentDomain.GetAssemblies().Any(Function(a) Not a.IsDynamic AndAlso String.Equals(IO.Path.GetFileName(a.Location), IO.Path.GetFileName(Filename), StringComparison.OrdinalIgnoreCase)) Then Continue For
                    Try
                        ' An empty Catch skips files that are locked or denied, so one failure
                        ' does not stop the rest.
                        IO.File.Delete(Filename)
                    Catch
                    End Try
                Next
            End If
        End Sub

        ''' <summary>
        ''' Writes each enabled script to ScriptsFolder\&lt;Name without "/"&gt;.vb and returns
        ''' those paths for the compiler. For example, "Sales/Lead" becomes "SalesLead.vb". Disabled
        ''' scripts produce no file, and a script with a Nothing or empty Name produces none either.
        ''' </summary>
        Private Function GetScriptsCode() As String()
            Dim Scripts As New ArrayList
            Log.WriteToLog("Loading Scripts from folder: " & Globals.ScriptsFolder, Log.DiagnosticLevel.InfoLog)
            ' Iterates the field directly, and disabled scripts are left out of the compiled
            ' assembly altogether.
            For Each Script As Script In _Scripts
                If Not Script.IsDisabled Then
                    Dim Code As String = ""
                    ' A Nothing Name leaves Code as "", and the IsNullOrEmpty check below then
                    ' skips writing a file.
                    If Script.Name IsNot Nothing Then
                        Log.WriteToLog("Loading Script: " & Script.Name, Log.DiagnosticLevel.InfoLog)
                        Code = Script.SourceCode
                        ' Replace is case-sensitive, so only these two spellings are rewritten to
                        ' Norreren, the namespace prefix the type lookups search.
                        If Code.Contains("TopLine") Then
                            Log.WriteToLog("Removing TopLine instances from: " & Script.Name & " in ScriptManager.GetScriptsCode", Log.DiagnosticLevel.InfoLog)
                            Code = Code.Replace("TopLine", "Norreren")
                        End If
                        If Code.Contains("Topline") Then
                            Log.WriteToLog("Removing Topline instances from: " & Script.Name & " in ScriptManager.GetScriptsCode", Log.DiagnosticLevel.InfoLog)
                            Code = Code.Replace("Topline", "Norreren")
                        End If
                        ' For a Screen script Code is set from SourceCode again, while ExitField
                        ' and ACT scripts keep the text as it stands after the replacements.
                        If Script.TriggerEvent = ScriptManager.Events.Screen Then
                            Code = Script.SourceCode
                        ElseIf Script.TriggerEvent = ScriptManager.Events.ExitField Then

                        ElseIf Script.TriggerEvent = ScriptManager.Events.ACT Then

                        End If
                    End If
                    ' The file name drops only "/". Spaces and "-" stay in the file name, unlike
                    ' the class-name mapping the lookups use.
                    If Not String.IsNullOrEmpty(Script.Name) Then
                        ' The file is created or overwritten in the platform default encoding of
                        ' StreamWriter (UTF-8). Close releases it before the compiler reads it.
                        Dim Writer As New IO.StreamWriter(Globals.ScriptsFolder & "\" & Script.Name.Replace("/", "") & ".vb")
                        Writer.Write(Code)
                        Writer.Flush()
                        Writer.Close()
                        Scripts.Add(Globals.ScriptsFolder & "\" & Script.Name.Replace("/", "") & ".vb")
                    End If
                End If
            Next
            ' The list holds only strings, so ToArray with the String type gives the String() that
            ' CompileScript takes.
            Return DirectCast(Scripts.ToArray(GetType(String)), String())
        End Function

#Region "Global Event handlers"

        ''' <summary>
        ''' Every AddHandler is paired with a RemoveHandler in UnRegisterGlobalScriptEvents. Calling
        ''' this twice without unregistering attaches the handlers twice, and each ACT script then
        ''' runs twice per event. MetadataManager.ActUI and ActFwk must be non-null when it is
        ''' called.
        ''' </summary>
        Public Sub RegisterGlobalScriptEvents()
            AddHandler MetadataManager.ActUI.AfterLogon, AddressOf ACTApp_Logon
            AddHandler MetadataManager.ActUI.BeforeLogoff, AddressOf ACTApp_BeforeLogOff
            AddHandler MetadataManager.ActUI.ViewLoaded, AddressOf ViewLoaded
            AddHandler MetadataManager.ActUI.CurrentContactChanging, AddressOf ACTUI_CurrentContactChanging
            AddHandler MetadataManager.ActUI.CurrentContactChanged, AddressOf ACTUI_CurrentContactChanged
            AddHandler MetadataManager.ActUI.CurrentCompanyChanging, AddressOf ACTUI_CurrentCompanyChanging
            AddHandler MetadataManager.ActUI.CurrentCompanyChanged, AddressOf ACTUI_CurrentCompanyChanged
            AddHandler MetadataManager.ActUI.CurrentGroupChanging, AddressOf ACTUI_CurrentGroupChanging
            AddHandler MetadataManager.ActUI.CurrentGroupChanged, AddressOf ACTUI_CurrentGroupChanged
            AddHandler MetadataManager.ActUI.CurrentOpportunityChanging, AddressOf ACTUI_CurrentOpportunityChanging
            AddHandler MetadataManager.ActUI.CurrentOpportunityChanged, AddressOf ACTUI_CurrentOpportunityChanged

            'Additional ACTApp Events
            AddHandler MetadataManager.ActFwk.Histories.CreateHistoryComplete, AddressOf ACTApp_HistoryCreated
            AddHandler MetadataManager.ActFwk.Histories.HistoryDeleted, AddressOf ACTApp_HistoryDeleted
            AddHandler MetadataManager.ActFwk.Opportunities.AddOpportunity, AddressOf ACTApp_OpportunityCreated
            AddHandler MetadataManager.ActFwk.Opportunities.OpportunityDeleted, AddressOf ACTApp_OpportunityDeleted
            AddHandler MetadataManager.ActFwk.Activities.CreateActivityComplete, AddressOf ACTApp_ActivityCreated
            AddHandler MetadataManager.ActFwk.Activities.ActivityCleared, AddressOf ACTApp_ActivityCleared
        End Sub

        ''' <summary>
        ''' Must name the same events and handler methods as RegisterGlobalScriptEvents, because
        ''' RemoveHandler only detaches a delegate that matches the registered one.
        ''' </summary>
        Public Sub UnRegisterGlobalScriptEvents()
            RemoveHandler MetadataManager.ActUI.AfterLogon, AddressOf ACTApp_Logon
            RemoveHandler MetadataManager.ActUI.BeforeLogoff, AddressOf ACTApp_BeforeLogOff
            RemoveHandler MetadataManager.ActUI.ViewLoaded, AddressOf ViewLoaded
            RemoveHandler MetadataManager.ActUI.CurrentContactChanging, AddressOf ACTUI_CurrentContactChanging
            RemoveHandler MetadataManager.ActUI.CurrentContactChanged, AddressOf ACTUI_CurrentContactChanged
            RemoveHandler MetadataManager.ActUI.CurrentCompanyChanging, AddressOf ACTUI_CurrentCompanyChanging
            RemoveHandler MetadataManager.ActUI.CurrentCompanyChanged, AddressOf ACTUI_CurrentCompanyChanged
            RemoveHandler MetadataManager.ActUI.CurrentGroupChanging, AddressOf ACTUI_CurrentGroupChanging
            RemoveHandler MetadataManager.ActUI.CurrentGroupChanged, AddressOf ACTUI_CurrentGroupChanged
            RemoveHandler MetadataManager.ActUI.CurrentOpportunityChanging, AddressOf ACTUI_CurrentOpportunityChanging
            RemoveHandler MetadataManager.ActUI.CurrentOpportunityChanged, AddressOf ACTUI_CurrentOpportunityChanged

            'Additional ACTApp Events
            RemoveHandler MetadataManager.ActFwk.Histories.CreateHistoryComplete, AddressOf ACTApp_HistoryCreated
            RemoveHandler MetadataManager.ActFwk.Histories.HistoryDeleted, AddressOf ACTApp_HistoryDeleted
            RemoveHandler MetadataManager.ActFwk.Opportunities.AddOpportunity, AddressOf ACTApp_OpportunityCreated
            RemoveHandler MetadataManager.ActFwk.Opportunities.OpportunityDeleted, AddressOf ACTApp_OpportunityDeleted
            RemoveHandler MetadataManager.ActFwk.Activities.CreateActivityComplete, AddressOf ACTApp_ActivityCreated
            RemoveHandler MetadataManager.ActFwk.Activities.ActivityCleared, AddressOf ACTApp_ActivityCleared
        End Sub

#Region "ACTApp Handlers"
        ''' <summary>
        ''' Runs ACT_AfterLogon on each ACT script in list order. An exception in one script is
        ''' logged and the loop goes on to the next.
        ''' </summary>
        Public Sub ACTApp_Logon(ByVal sender As Object, ByVal e As EventArgs)
            Log.WriteToLog("Running the Act! logon script.", Log.DiagnosticLevel.InfoLog)
            ' The list is taken from this manager, while each instance comes from
            ' MetadataManager.ScriptManager and its Assembly and cache.
            For Each Script As Script In Scripts(ScriptManager.Events.ACT)
                If Script IsNot Nothing Then
                    ' Nothing when there is no compiled assembly, no matching class, or a
                    ' construction failure that has been cached.
                    Dim Result As IACTScript = MetadataManager.ScriptManager.GetIACTScript(Script)
                    If Result IsNot Nothing Then
                        Try
                            Result.ACT_AfterLogon(New ScriptRunEventArgs())
                        Catch ex As Exception
                            Log.WriteToLog("There was an error running a script.", ex, Log.DiagnosticLevel.ErrorLog)
                        End Try
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Same pattern as logon, calling ACT_BeforeLogOff. The Screen check can never exclude
        ''' anything, because the list already holds only ACT scripts.
        ''' </summary>
        Public Sub ACTApp_BeforeLogOff(ByVal sender As Object, ByVal e As EventArgs)
            For Each Script As Script In Scripts(ScriptManager.Events.ACT)
                If Script IsNot Nothing AndAlso Script.TriggerEvent <> ScriptManager.Events.Screen Then
                    Dim Result As IACTScript = MetadataManager.ScriptManager.GetIACTScript(Script)
                    If Result IsNot Nothing Then
                        Try
                            Result.ACT_BeforeLogOff(New ScriptRunEventArgs())
                        Catch ex As Exception
                            Log.WriteToLog("There was an error running a script.", ex, Log.DiagnosticLevel.ErrorLog)
                        End Try
                    End If
                End If
            Next
        End Sub

#End Region

#Region "ACTUI Events"

        ''' <summary>
        ''' Forwards the event as ACT_OtherEventOccured with ViewLoaded and empty
        ''' ScriptRunEventArgs, so the view details in e are not passed on. There is no Try, so an
        ''' exception from a script propagates to the code that raised the UI event and stops the
        ''' remaining scripts.
        ''' </summary>
        Private Sub ViewLoaded(ByVal sender As Object, ByVal e As Act.UI.ViewEventArgs)
            For Each Script As Script In Scripts(ScriptManager.Events.ACT)
                If Script IsNot Nothing AndAlso Script.TriggerEvent <> ScriptManager.Events.Screen Then
                    Dim Result As IACTScript = MetadataManager.ScriptManager.GetIACTScript(Script)
                    ' The same object is returned for every event, because GetIACTScript caches
                    ' instances, so scripts can keep state between events.
                    If Result IsNot Nothing Then Result.ACT_OtherEventOccured(IACTScript.EventTypes.ViewLoaded, New ScriptRunEventArgs)
                End If
            Next
        End Sub

        ''' <summary>
        ''' "Changing" events go through ACT_OtherEventOccured with no Try, while the matching
        ''' "Changed" events call dedicated methods and log exceptions.
        ''' </summary>
        Private Sub ACTUI_CurrentContactChanging(ByVal sender As Object, ByVal e As System.EventArgs)
            For Each Script As Script In Scripts(ScriptManager.Events.ACT)
                If Script IsNot Nothing AndAlso Script.TriggerEvent <> ScriptManager.Events.Screen Then
                    Dim Result As IACTScript = MetadataManager.ScriptManager.GetIACTScript(Script)
                    If Result IsNot Nothing Then Result.ACT_OtherEventOccured(IACTScript.EventTypes.ContactChanging, New ScriptRunEventArgs)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Calls ACT_CurrentContactChanged on each ACT script. Errors are logged per script, so one
        ''' failure does not stop the others.
        ''' </summary>
        Private Sub ACTUI_CurrentContactChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            For Each Script As Script In Scripts(ScriptManager.Events.ACT)
                If Script IsNot Nothing AndAlso Script.TriggerEvent <> ScriptManager.Events.Screen Then
                    Dim Result As IACTScript = MetadataManager.ScriptManager.GetIACTScript(Script)
                    If Result IsNot Nothing Then
                        Try
                            ' The event args carry no contact, so the script has to read the
                            ' current contact from Act! itself.
                            Result.ACT_CurrentContactChanged(New ScriptRunEventArgs())
                        Catch ex As Exception
                            Log.WriteToLog("There was an error running a script.", ex, Log.DiagnosticLevel.ErrorLog)
                        End Try
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Company, group and opportunity handlers repeat the contact pattern: Changing goes
        ''' through ACT_OtherEventOccured without a Try, and Changed calls a dedicated method with
        ''' logging.
        ''' </summary>
        Private Sub ACTUI_CurrentCompanyChanging(ByVal sender As Object, ByVal e As System.EventArgs)
            For Each Script As Script In Scripts(ScriptManager.Events.ACT)
                If Script IsNot Nothing AndAlso Script.TriggerEvent <> ScriptManager.Events.Screen Then
                    Dim Result As IACTScript = MetadataManager.ScriptManager.GetIACTScript(Script)
                    If Result IsNot Nothing Then Result.ACT_OtherEventOccured(IACTScript.EventTypes.CompanyChanging, New ScriptRunEventArgs)
                End If
            Next
        End Sub

        Private Sub ACTUI_CurrentCompanyChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            For Each Script As Script In Scripts(ScriptManager.Events.ACT)
                If Script IsNot Nothing AndAlso Script.TriggerEvent <> ScriptManager.Events.Screen Then
                    Dim Result As IACTScript = MetadataManager.ScriptManager.GetIACTScript(Script)
                    If Result IsNot Nothing Then
                        Try
                            Result.ACT_CurrentCompanyChanged(New ScriptRunEventArgs())
                        Catch ex As Exception
                            Log.WriteToLog("There was an error running a script.", ex, Log.DiagnosticLevel.ErrorLog)
                        End Try
                    End If
                End If
            Next
        End Sub

        Private Sub ACTUI_CurrentGroupChanging(ByVal sender As Object, ByVal e As System.EventArgs)
            For Each Script As Script In Scripts(ScriptManager.Events.ACT)
                If Script IsNot Nothing AndAlso Script.TriggerEvent <> ScriptManager.Events.Screen Then
                    Dim Result As IACTScript = MetadataManager.ScriptManager.GetIACTScript(Script)
                    If Result IsNot Nothing Then Result.ACT_OtherEventOccured(IACTScript.EventTypes.GroupChanging, New ScriptRunEventArgs)
                End If
            Next
        End Sub

        Private Sub ACTUI_CurrentGroupChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            For Each Script As Script In Scripts(ScriptManager.Events.ACT)
                If Script IsNot Nothing AndAlso Script.TriggerEvent <> ScriptManager.Events.Screen Then
                    Dim Result As IACTScript = MetadataManager.ScriptManager.GetIACTScript(Script)
                    If Result IsNot Nothing Then
                        Try
                            Result.ACT_CurrentGroupChanged(New ScriptRunEventArgs())
                        Catch ex As Exception
                            Log.WriteToLog("There was an error running a script.", ex, Log.DiagnosticLevel.ErrorLog)
                        End Try
                    End If
                End If
            Next
        End Sub

        Private Sub ACTUI_CurrentOpportunityChanging(ByVal sender As Object, ByVal e As System.EventArgs)
            For Each Script As Script In Scripts(ScriptManager.Events.ACT)
                If Script IsNot Nothing AndAlso Script.TriggerEvent <> ScriptManager.Events.Screen Then
                    Dim Result As IACTScript = MetadataManager.ScriptManager.GetIACTScript(Script)
                    If Result IsNot Nothing Then Result.ACT_OtherEventOccured(IACTScript.EventTypes.OpportunityChanging, New ScriptRunEventArgs)
                End If
            Next
        End Sub

        Private Sub ACTUI_CurrentOpportunityChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            For Each Script As Script In Scripts(ScriptManager.Events.ACT)
                If Script IsNot Nothing AndAlso Script.TriggerEvent <> ScriptManager.Events.Screen Then
                    Dim Result As IACTScript = MetadataManager.ScriptManager.GetIACTScript(Script)
                    If Result IsNot Nothing Then
                        Try
                            Result.ACT_CurrentOpportunityChanged(New ScriptRunEventArgs())
                        Catch ex As Exception
                            Log.WriteToLog("There was an error running a script.", ex, Log.DiagnosticLevel.ErrorLog)
                        End Try
                    End If
                End If
            Next
        End Sub

#End Region

#Region "Other Act! Events"
        ''' <summary>
        ''' The only history handler that passes its record on, wrapped in ScriptRunEventArgs. The
        ''' deletion handler below passes empty args.
        ''' </summary>
        Private Sub ACTApp_HistoryCreated(ByVal History As Act.Framework.Histories.History)
            For Each Script As Script In Scripts(ScriptManager.Events.ACT)
                If Script IsNot Nothing AndAlso Script.TriggerEvent <> ScriptManager.Events.Screen Then
                    Dim Result As IACTScript = MetadataManager.ScriptManager.GetIACTScript(Script)
                    If Result IsNot Nothing Then
                        Try
                            Result.ACT_OtherEventOccured(IACTScript.EventTypes.HistoryCreated, New ScriptRunEventArgs(History))
                        Catch ex As Exception
                            Log.WriteToLog("There was an error running a script.", ex, Log.DiagnosticLevel.ErrorLog)
                        End Try
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' The EventArgs is not forwarded, so scripts learn only that some history was deleted.
        ''' </summary>
        Private Sub ACTApp_HistoryDeleted(ByVal sender As Object, ByVal e As System.EventArgs)
            For Each Script As Script In Scripts(ScriptManager.Events.ACT)
                If Script IsNot Nothing AndAlso Script.TriggerEvent <> ScriptManager.Events.Screen Then
                    Dim Result As IACTScript = MetadataManager.ScriptManager.GetIACTScript(Script)
                    If Result IsNot Nothing Then
                        Try
                            Result.ACT_OtherEventOccured(IACTScript.EventTypes.HistoryDeleted, New ScriptRunEventArgs)
                        Catch ex As Exception
                            Log.WriteToLog("There was an error running a script.", ex, Log.DiagnosticLevel.ErrorLog)
                        End Try
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' The opportunity is loaded again once per script that has an instance, before the Try, so
        ''' a failed lookup throws out of the handler.
        ''' </summary>
        Private Sub ACTApp_OpportunityCreated(ByVal OpportunityName As String, ByVal OpportunityID As Guid)
            For Each Script As Script In Scripts(ScriptManager.Events.ACT)
                If Script IsNot Nothing AndAlso Script.TriggerEvent <> ScriptManager.Events.Screen Then
                    Dim Result As IACTScript = MetadataManager.ScriptManager.GetIACTScript(Script)
                    If Result IsNot Nothing Then
                        ' Takes element 0 of the array returned for a single-ID request.
                        Dim Opportunity As Act.Framework.Opportunities.Opportunity = MetadataManager.ActFwk.Opportunities.GetOpportunities(New Guid() {OpportunityID})(0)
                        Try
                            Result.ACT_OtherEventOccured(IACTScript.EventTypes.OpportunityCreated, New ScriptRunEventArgs(Opportunity))
                        Catch ex As Exception
                            Log.WriteToLog("There was an error running a script.", ex, Log.DiagnosticLevel.ErrorLog)
                        End Try
                    End If
                End If
            Next
        End Sub

        Private Sub ACTApp_OpportunityDeleted(ByVal sender As Object, ByVal e As System.EventArgs)
            For Each Script As Script In Scripts(ScriptManager.Events.ACT)
                If Script IsNot Nothing AndAlso Script.TriggerEvent <> ScriptManager.Events.Screen Then
                    Dim Result As IACTScript = MetadataManager.ScriptManager.GetIACTScript(Script)
                    If Result IsNot Nothing Then
                        Try
                            Result.ACT_OtherEventOccured(IACTScript.EventTypes.OpportunityDeleted, New ScriptRunEventArgs)
                        Catch ex As Exception
                            Log.WriteToLog("There was an error running a script.", ex, Log.DiagnosticLevel.ErrorLog)
                        End Try
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Passes the created activity to scripts as ActivityCreated.
        ''' </summary>
        Private Sub ACTApp_ActivityCreated(ByVal Activity As Act.Framework.Activities.IActivity)
            For Each Script As Script In Scripts(ScriptManager.Events.ACT)
                If Script IsNot Nothing AndAlso Script.TriggerEvent <> ScriptManager.Events.Screen Then
                    Dim Result As IACTScript = MetadataManager.ScriptManager.GetIACTScript(Script)
                    If Result IsNot Nothing Then
                        Try
                            Result.ACT_OtherEventOccured(IACTScript.EventTypes.ActivityCreated, New ScriptRunEventArgs(Activity))
                        Catch ex As Exception
                            Log.WriteToLog("There was an error running a script.", ex, Log.DiagnosticLevel.ErrorLog)
                        End Try
                    End If
                End If
            Next
        End Sub
        ''' <summary>
        ''' Passes the cleared activity to scripts as ActivityCleared, with errors logged per
        ''' script.
        ''' </summary>
        Private Sub ACTApp_ActivityCleared(ByVal Activity As Act.Framework.Activities.IActivity)
            For Each Script As Script In Scripts(ScriptManager.Events.ACT)
                If Script IsNot Nothing AndAlso Script.TriggerEvent <> ScriptManager.Events.Screen Then
                    Dim Result As IACTScript = MetadataManager.ScriptManager.GetIACTScript(Script)
                    If Result IsNot Nothing Then
                        Try
                            Result.ACT_OtherEventOccured(IACTScript.EventTypes.ActivityCleared, New ScriptRunEventArgs(Activity))
                        Catch ex As Exception
                            Log.WriteToLog("There was an error running a script.", ex, Log.DiagnosticLevel.ErrorLog)
                        End Try
                    End If
                End If
            Next
        End Sub

#End Region

#End Region

#Region "Enumerations"

        ''' <summary>
        ''' TriggerEvent values. Serialize keeps only scripts whose value is none of Screen,
        ''' ExitField or Ultra, and the global handlers run only ACT.
        ''' </summary>
        Public Enum Events
            Screen = 0
            ExitField = 5
            ACT = 1
            Ultra = 6
        End Enum

#End Region

    End Class

End Namespace
