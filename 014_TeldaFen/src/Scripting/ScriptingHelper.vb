' Compiles script source files into a library assembly in the scripts folder through CodeDom, then
' locates a type in a loaded assembly and creates it by interface name. Compiling runs through
' three overloads: the language enum selects a provider, and the last overload builds the compiler
' parameters, references and log output. When no output name is given, FindNextScriptName scans
' the DLLs already in the scripts folder and picks the next free numbered name. As a result, each
' compile writes a new file instead of replacing an earlier one.
Imports Microsoft.CSharp
Imports System.CodeDom.Compiler
Imports System.IO
Imports System.Reflection
Imports Microsoft.Win32
Imports System.Xml

Namespace Scripting
Public Class ScriptingHelper
    Public Enum Languages
        VB = 0
        CSharp = 1
    End Enum

    Public Shared Function CompileScript(ByVal Source() As String, ByVal Reference As String, ByVal Language As Languages) As CompilerResults
        ' The default name comes from the files already on disk, so repeated calls produce
        ' Designer.Script.dll, then Designer.Script1.dll, Designer.Script2.dll, and so on.
        Return CompileScript(Source, Reference, Language, FindNextScriptName)
    End Function

    Public Shared Function CompileScript(ByVal Source() As String, ByVal Reference As String, ByVal Language As Languages, ByVal OutputFile As String) As CompilerResults
        Dim Provider As CodeDomProvider = Nothing
        Select Case Language
            Case Languages.VB
                Provider = New VBCodeProvider
            Case Languages.CSharp
                Provider = New CSharpCodeProvider
        End Select
        Return CompileScript(Source, Reference, Provider, OutputFile)
    End Function

    ''' <summary>
    ''' Source holds paths of files to compile, not code text. The result is Nothing if the compiler
    ''' call throws, so callers must check for Nothing before reading Errors or CompiledAssembly.
    ''' </summary>
    Public Shared Function CompileScript(ByVal Source() As String, ByVal Reference As String, ByVal Provider As System.CodeDom.Compiler.CodeDomProvider, ByVal OutputFile As String) As CompilerResults
        Dim cp As New CompilerParameters
        With cp
            .GenerateExecutable = False
            ' The assembly is written to disk so that FindNextScriptName sees it on the next
            ' compile.
            .GenerateInMemory = False
            .IncludeDebugInformation = True
            .OutputAssembly = ScriptsFolder + "\" + OutputFile
            Dim NewSubKeyName As String = "Software\WOW6432Node\Norreren\Designer"
            If TypeOf Provider Is VBCodeProvider Then
                ' The library path is the folder of the assembly containing ScriptManager, which
                ' lets the bare file name added below resolve there. The VB options also set
                ' project-level imports and a root namespace, so VB scripts can omit those Imports
                ' statements.
                .CompilerOptions = "/libpath:""" + Path.GetDirectoryName(GetType(ScriptManager).Assembly.Location) + """ /target:library /rootnamespace:TeldaFen /debug+ /debug:Full /imports:System,System.Windows.Forms,Microsoft.VisualBasic,System.Diagnostics.Debugger /langversion:9"
            Else
                .CompilerOptions = "/lib:""" + Path.GetDirectoryName(GetType(ScriptManager).Assembly.Location) + """ /target:library /debug+ /debug:full"
            End If
            ' A Nothing or empty Reference is skipped rather than passed to the compiler.
            If Reference IsNot Nothing AndAlso Reference.Length > 0 Then
                .ReferencedAssemblies.Add(Reference)
            End If
            .ReferencedAssemblies.Add("System.dll")
            .ReferencedAssemblies.Add("System.Drawing.dll")
            .ReferencedAssemblies.Add("System.Data.dll")
            .ReferencedAssemblies.Add("System.XML.dll")
            .ReferencedAssemblies.Add("System.Windows.Forms.dll")
            .ReferencedAssemblies.Add("Microsoft.VisualBasic.dll")
            .ReferencedAssemblies.Add(Path.GetFileName(GetType(ScriptManager).Assembly.Location))
            Dim sk As RegistryKey = Registry.LocalMachine.OpenSubKey(NewSubKeyName, False)
            If sk IsNot Nothing Then
                ' InstallPath is joined to the DLL names with no separator, so the stored value
                ' must end with a backslash. The fallback branch supplies its own separator.
                Dim InstallPath As String = CStr(sk.GetValue("InstallPath"))
                .ReferencedAssemblies.Add(InstallPath + "Act.Framework.dll")
                .ReferencedAssemblies.Add(InstallPath + "Act.Shared.Collections.dll")
                .ReferencedAssemblies.Add(InstallPath + "Act.UI.dll")
                .ReferencedAssemblies.Add(InstallPath + "Act.UI.Core.dll")
                sk.Close()
            Else
                .ReferencedAssemblies.Add(ProgramFilesFolder + "\Act.Framework.dll")
                .ReferencedAssemblies.Add(ProgramFilesFolder + "\Act.Shared.Collections.dll")
                .ReferencedAssemblies.Add(ProgramFilesFolder + "\Act.UI.dll")
                .ReferencedAssemblies.Add(ProgramFilesFolder + "\Act.UI.Core.dll")
            End If
            ' These entries use the file locations of assemblies already loaded in this process.
            ' Scripts are therefore compiled against the same copies the host uses, even when
            ' those differ from the paths added above.
            .ReferencedAssemblies.Add(GetType(Act.UI.PickList.BasePickListControl).Assembly.GetModules()(0).FullyQualifiedName)
            .ReferencedAssemblies.Add(GetType(Act.UI.GroupCompanyPicker.GroupCompanyPickerDialog).Assembly.GetModules()(0).FullyQualifiedName)
            .ReferencedAssemblies.Add(GetType(Act.Framework.ComponentModel.CompanyCheckBox).Assembly.GetModules()(0).FullyQualifiedName)
            .ReferencedAssemblies.Add(GetType(Act.Framework.ComponentModel.Core.CustomEntityListComponent).Assembly.GetModules()(0).FullyQualifiedName)
            .ReferencedAssemblies.Add(GetType(Act.Shared.Diagnostics.AppEnvironment).Assembly.GetModules()(0).FullyQualifiedName)
            .ReferencedAssemblies.Add(GetType(Act.Shared.ComponentModel.YesNoConverter).Assembly.GetModules()(0).FullyQualifiedName)
            .ReferencedAssemblies.Add(GetType(Act.Shared.Windows.Forms.ActCheckBox).Assembly.GetModules()(0).FullyQualifiedName)
            .ReferencedAssemblies.Add(GetType(Microsoft.Practices.Unity.GenericParameter).Assembly.GetModules()(0).FullyQualifiedName)
            .ReferencedAssemblies.Add(GetType(Microsoft.Practices.Composite.CollectionExtensions).Assembly.GetModules()(0).FullyQualifiedName)
            .ReferencedAssemblies.Add(GetType(Microsoft.Practices.Composite.Presentation.Commands.Click).Assembly.GetModules()(0).FullyQualifiedName)
        End With
        Dim results As CompilerResults = Nothing
        Dim T As Integer
        Log.WriteToLog("Start Compile...", Log.DiagnosticLevel.InfoLog)
        T = System.Environment.TickCount
        Try
            results = Provider.CompileAssemblyFromFile(cp, Source)
            ' Output holds every line the compiler printed, not only errors. Each line is logged
            ' at error level and preceded by its own "Error Compiling:" entry.
            If results.Output.Count > 0 Then
                Dim sen As System.Collections.Specialized.StringEnumerator = results.Output.GetEnumerator
                While sen.MoveNext
                    Dim output As String = sen.Current
                    Log.WriteToLog("Error Compiling:", Log.DiagnosticLevel.ErrorLog)
                    Log.WriteToLog("CompileError: " + output, Log.DiagnosticLevel.ErrorLog)
                End While
            End If
        Catch ex As Exception
            ' Exceptions are logged and swallowed, which leaves results as Nothing.
            Log.WriteToLog(ex.ToString, Log.DiagnosticLevel.ErrorLog)
        End Try
        ' TickCount is in milliseconds. For example, a difference of 2500 is logged as "2.5
        ' seconds".
        Log.WriteToLog("Finished Compile in " & CStr((System.Environment.TickCount - T) / 1000) & " seconds.", Log.DiagnosticLevel.InfoLog)
        Return results
    End Function


    ''' <summary>
    ''' Returns an instance of the first type, in GetTypes order, that implements an interface
    ''' matching the name without regard to case. Returns Nothing when no type matches.
    ''' </summary>
    Public Shared Function FindInterface(ByVal DLL As Assembly, ByVal InterfaceName As String) As Object
        Dim Types() As Type = DLL.GetTypes
        For Each T As Type In Types
            If T.GetInterface(InterfaceName, True) IsNot Nothing Then
                Return Activator.CreateInstance(T)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Removes "Designer.Script" from each DLL path and treats the remaining file name as a number.
    ''' For example, Designer.Script.dll and Designer.Script3.dll give 0 and 3, so the result is
    ''' Designer.Script4.dll. DLLs whose remainder is not numeric are ignored.
    ''' </summary>
    Public Shared Function FindNextScriptName() As String
        Dim Largest As Integer = -1
        For Each CurFile As String In Directory.GetFiles(ScriptsFolder)
            If UCase(Path.GetExtension(CurFile)) = ".DLL" Then
                Dim CurNum As String = Path.GetFileNameWithoutExtension(CurFile.Replace("Designer.Script", ""))
                ' The unnumbered base file counts as 0, so the next name after it alone is
                ' Designer.Script1.dll.
                If CurNum = "" Then
                    CurNum = CStr(0)
                End If
                If IsNumeric(CurNum) Then
                    Largest = Math.Max(Largest, CInt(CurNum))
                End If
            End If
        Next
        ' Largest stays -1 only when no DLL name yields a number, in which case the unnumbered
        ' base name is returned.
        If Largest = -1 Then
            Return "Designer.Script.dll"
        Else
            Return "Designer.Script" & CStr(Largest + 1) & ".dll"
        End If
    End Function
End Class
End Namespace
