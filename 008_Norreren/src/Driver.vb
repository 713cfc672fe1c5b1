''' <summary>
''' Parses command-line switches into a Hashtable and passes it to Globals.Init. It then creates
''' Form1 and either shows it modally or starts a message loop with no visible form. Errors while
''' creating or showing the form are logged, and any other unhandled exception is shown in a message
''' box.
''' </summary>
Public Class Driver

    ''' <summary>
    ''' Main program. Create a new Dash form
    ''' </summary>
    ''' <param name="args">Array of arguments, each argument is a switch</param>
    <STAThread()>
    Public Shared Sub Main(args As String())
        ' Each value switch keeps the text after its two-character prefix, so "/dSales" stores
        ' "Sales" under StartupDash. Repeating a switch makes Hashtable.Add throw on the duplicate
        ' key.
        Dim cmdHash As New Hashtable
        For Each opt As String In args
            ' The exact "/print" test must come before the "/p" prefix test, or "/print" would
            ' store "rint" as Password.
            If opt = "/print" Then
                cmdHash.Add("PrintAtStartup", True)
            ElseIf opt = "/excel" Then
                cmdHash.Add("OutputToExcel", True)
            ElseIf opt.Substring(0, 2) = "/d" Then
                cmdHash.Add("StartupDash", opt.Substring(2))
            ElseIf opt.Substring(0, 2) = "/o" Then
                cmdHash.Add("OutputFile", opt.Substring(2))
            ElseIf opt.Substring(0, 2) = "/f" Then
                cmdHash.Add("DatabasePath", opt.Substring(2))
            ElseIf opt.Substring(0, 2) = "/u" Then
                cmdHash.Add("Username", opt.Substring(2))
            ElseIf opt.Substring(0, 2) = "/p" Then
                cmdHash.Add("Password", opt.Substring(2))
            End If
        Next
        Application.EnableVisualStyles()
        Globals.Init(cmdHash)

        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf UnhandledException
        Try
            Dim f As New Form1

            ' Under the SYSTEM account, or when OutputFile is set, Application.Run() starts a
            ' message loop without showing Form1.
            If Environment.UserName = "SYSTEM" Then
                Application.Run()
            Else
                If Not cmdHash.ContainsKey("OutputFile") Then
                    f.ShowDialog()
                Else
                    Application.Run()
                End If
            End If
            

        Catch ex As Exception
            Logging.WriteToLog("Could not show dashform.", Logging.DiagnosticLevel.InfoLog, ex)
        End Try

    End Sub

    Private Shared Sub UnhandledException(sender As Object, e As UnhandledExceptionEventArgs)
        MsgBox(e.ExceptionObject.ToString)
    End Sub

End Class
