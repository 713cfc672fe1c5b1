' Sends log lines to a Log.txt file in AppDataFolder through the shared Trace listeners. Init must
' run first: it removes the file once it grows past 8 MB and then attaches a listener that appends
' to it. WriteToLog formats each message as a quoted, comma-separated line of time, level and
' text. For errors it also shows a modal ErrorWindow, unless the caller turns the popup off or
' SuppressErrorsUntilTime has not yet passed. The indent helpers change the shared Trace indent
' for all later lines.
Imports Norreren.Logging.DiagnosticLevel

''' <summary>
''' Log messages to text files
''' </summary>
Public Class Logging
    ''' <summary>
    ''' Each Init call adds another listener, so calling it twice writes every line twice.
    ''' </summary>
    Private Shared TextTrace As TextWriterTraceListener

    Public Shared Sub Init()
        ' 8388608 bytes is 8 × 1024 × 1024; a smaller file is kept and appended to.
        If IO.File.Exists(AppDataFolder & "\Log.txt") AndAlso FileLen(AppDataFolder & "\Log.txt") > 8388608 Then
            IO.File.Delete(AppDataFolder & "\Log.txt")
        End If

        TextTrace = New TextWriterTraceListener(AppDataFolder & "\Log.txt")

        ' Flushing after every write keeps the file current even if the process ends abruptly.
        Trace.AutoFlush = True
        Trace.IndentSize = 4

        Trace.Listeners.Add(TextTrace)
    End Sub

    Public Shared Sub IncreaseLogIndent()
        Trace.Indent()
    End Sub

    Public Shared Sub DecreaseLogIndent()
        Trace.Unindent()
    End Sub

    'Diagnostic Log Level --
    '0 - Error
    '1 - Warning
    '2 - Info
    ' Errors show a popup unless the caller passes ShowPopup as False.
    Public Shared Sub WriteToLog(ByVal Message As String, Optional ByVal Level As DiagnosticLevel = DiagnosticLevel.ErrorLog, Optional ByVal ex As Exception = Nothing, Optional ByVal ShowPopup As Boolean = True)
        ' Produces lines such as "time","ErrorLog","Disk full", with the level written by its enum
        ' name.
        Dim LogLine As String = """" & Now.ToString & """,""" & Level.ToString & """,""" & Message & """"

        If Level = DiagnosticLevel.ErrorLog Then
            ' The dialog blocks the caller until it is closed; any failure while showing it is
            ' swallowed, so the line is still written below.
            If ShowPopup AndAlso Now > SuppressErrorsUntilTime Then
                Try
                    Dim E As New ErrorWindow("There was an unexpected problem.", LogLine, ex)
                    E.StartPosition = FormStartPosition.CenterScreen
                    E.TopMost = True
                    E.ShowDialog()
                Catch
                End Try
            End If
        End If

        ' All three levels write the same line; a level value outside the enum writes nothing.
        Select Case Level
            Case ErrorLog
                Trace.WriteLine(LogLine)
            Case WarningLog
                Trace.WriteLine(LogLine)
            Case InfoLog
                Trace.WriteLine(LogLine)
        End Select
    End Sub

    Public Enum DiagnosticLevel
        ErrorLog
        WarningLog
        InfoLog
    End Enum

End Class
