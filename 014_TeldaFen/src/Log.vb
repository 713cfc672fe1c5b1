''' <summary>
''' Writes timestamped diagnostics through System.Diagnostics.Trace to the file named by
''' Globals.LogFile, and to the Windows event log on request. Init must run before file logging
''' works: it trims the file, adds the listener, and sets flushing and indenting. The other calls
''' funnel through the five-argument WriteToLog, which can also show an ErrorWindow for errors that
''' carry an exception.
''' </summary>
Public Class Log

    Public Enum DiagnosticLevel
        ErrorLog
        WarningLog
        InfoLog
    End Enum
    Private Shared TextTrace As Diagnostics.TextWriterTraceListener
    Public Shared Sub Init()

        '------------------------------------------------------------------------
        ' If the file is too big delete it
        '------------------------------------------------------------------------
        If IO.File.Exists(Globals.LogFile) Then
            ' If the delete fails, the error is swallowed and the oversized file is kept.
            If FileLen(Globals.LogFile) > 4194304 Then ' 4Meg
                Try
                    IO.File.Delete(Globals.LogFile)
                Catch
                End Try
            End If
        End If


        Try
            ' If the listener cannot be created, TextTrace stays Nothing and Trace is still set
            ' up, but nothing reaches the file. Calling Init again adds a further listener, so
            ' each line would be written twice.
            TextTrace = New TextWriterTraceListener(Globals.LogFile)
        Catch
        End Try
        ' AutoFlush writes every line out at once. IndentSize 4 is the step used by
        ' IncreaseLogIndent and DecreaseLogIndent, which need to be called in pairs.
        Trace.AutoFlush = True
        Trace.IndentSize = 4
        If TextTrace IsNot Nothing Then
            Trace.Listeners.Add(TextTrace)
        End If
    End Sub
    Public Shared Sub IncreaseLogIndent()
        Trace.Indent()
    End Sub
    Public Shared Sub DecreaseLogIndent()
        Trace.Unindent()
    End Sub
    Public Shared Sub WriteToEventLog(ByVal Message As String)
        Try
            ' Source "TeldaFen", event ID 999. On any failure the message goes to the
            ' trace file at InfoLog level, so no dialog is shown, and the "log FULL" suffix is
            ' added whatever the actual cause.
            EventLog.WriteEntry("TeldaFen", Message, EventLogEntryType.Information, 999)
        Catch ex As Exception
            Try
                WriteToLog(Message & " - Windows Application Event log FULL.", Log.DiagnosticLevel.InfoLog)
            Catch EX2 As Exception

            End Try
        End Try
    End Sub
    ''' <summary>
    ''' The shorter overloads pass no exception and Severity 0, and they show the error window
    ''' unless ShowMsgBox is given as False.
    ''' </summary>
    <DebuggerStepThrough()> _
    Public Overloads Shared Sub WriteToLog(ByVal Message As String, ByVal Level As DiagnosticLevel)
        WriteToLog(Message, Nothing, Level, 0, True)
    End Sub
    <DebuggerStepThrough()> _
    Public Overloads Shared Sub WriteToLog(ByVal Message As String, ByVal Level As DiagnosticLevel, ByVal ShowMsgBox As Boolean)
        WriteToLog(Message, Nothing, Level, 0, ShowMsgBox)
    End Sub
    <DebuggerStepThrough()> _
    Public Overloads Shared Sub WriteToLog(ByVal Message As String, ByVal Err As Exception, ByVal Level As DiagnosticLevel)
        WriteToLog(Message, Err, Level, 0, True)
    End Sub

    <DebuggerStepThrough()> _
    Public Overloads Shared Sub WriteToLog(ByVal Message As String, ByVal Err As Exception, ByVal Level As DiagnosticLevel, ByVal Severity As Integer, ByVal ShowMsgBox As Boolean)
        Dim tmpMessage As String
        tmpMessage = Message

        ' The message becomes "TeldaFen <Now>,  ErrorLog, <text>". tmpMessage keeps the
        ' bare text for the error window.
        Message = "TeldaFen " + Now.ToString + ",  " + Level.ToString + ", " + Message


        ' Only ErrorLog with an exception can show a window. ErrorLog without one, WarningLog and
        ' InfoLog just write the trace line and ignore ShowMsgBox.
        Select Case Level
            Case DiagnosticLevel.ErrorLog
                If Not Err Is Nothing Then
                    ' Err.ToString appends the exception's type, message and stack trace to the
                    ' line.
                    Trace.WriteLine(Message + " - " + Err.ToString)
                    If Message = "" Then Exit Select
                    If ShowMsgBox = True Then

                        ' A failing error window is swallowed, so it does not throw out of the
                        ' logging call.
                        Try
                            Dim tmpError As New ErrorWindow(tmpMessage, Err.ToString, Err)
                            tmpError.ShowDialog()
                        Catch ex As Exception
                        End Try

                    End If
                Else
                    Trace.WriteLine(Message)
                    If Message = "" Then Exit Select
                    If ShowMsgBox = True Then
                        Try

                        Catch ex As Exception

                        End Try

                    End If
                End If
            Case DiagnosticLevel.WarningLog
                Trace.WriteLine(Message)
            Case DiagnosticLevel.InfoLog
                Trace.WriteLine(Message)
        End Select
    End Sub
End Class
