Imports System.IO
Imports System.Reflection
Imports Act.Framework

''' <summary>
''' The plug-in as the Dash has it inside Act!: installed beside 013 in the Dash's Plugins folder and
''' started as the example host starts the Dash (ActSetup, shared with the Dash plug-in's tests), then
''' logged on to a new data file, whose tables the Act! driver reads through the reporting provider.
''' </summary>
Friend Module Fixture

    Friend Function Member(ByVal Target As Object, ByVal Name As String) As Object
        Const Flags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static
        Dim t As Type = If(TypeOf Target Is Type, CType(Target, Type), Target.GetType())
        Dim o As Object = If(TypeOf Target Is Type, Nothing, Target)
        Dim p = t.GetProperty(Name, Flags)
        If p IsNot Nothing Then Return p.GetValue(o)
        Return t.GetField(Name, Flags).GetValue(o)
    End Function

    ''' <summary>
    ''' Logs off and on again, to a new data file whose first user, Chris Huffman, the stand-in makes.
    ''' </summary>
    Friend Function LogOn() As ActFramework
        Dim Plugins As String = Path.Combine(ActSetup.Root, "Install", "Plugins")
        Directory.CreateDirectory(Plugins)
        File.Copy(GetType(ActStartController).Assembly.Location, Path.Combine(Plugins, "StartWindow.dll"), True)
        ActSetup.EnsureInstalled()
        ActSetup.RunOnUIThread(Sub()
                                   ActSetup.App.LogOff()
                                   ActSetup.App.LogOn(Path.Combine(ActSetup.Root, Guid.NewGuid().ToString("N") & ".pad"), "Chris Huffman", "")
                               End Sub)
        Return ActSetup.App.ActFramework
    End Function

End Module
