Imports System.IO

''' <summary>
''' Primary diagnostics and warning mechanism for compiled client applications.
''' </summary>
''' <remarks>Logging information to the Windows Application Event log with WriteToEventLog can flood
''' it during any known errors. the log will be filled with Warning, Info and 
''' Exception messages. If the App Event log is full, from that point on, only the code or an amdin can clear the log.
''' Only Exceptions written with  Level = Log.DiagnosticLevel.ErrorLog will notify the user via the error window.
''' </remarks>
Public Class Log

#Region " Public Enums "
    ''' <summary>Diagnostics Levels where an error is logged</summary>
    Public Enum DiagnosticLevel
        ''' <summary>Diagnostic Level where an error needs to be logged and the user be notified.</summary>
        ErrorLog
        ''' <summary>Diagnostic Level where an error needs to be logged only.</summary>
        WarningLog
        ''' <summary>Diagnostic Level where progress is logged only.</summary>
        InfoLog
    End Enum

#End Region

#Region " Private Variables "
    ''' <summary>
    ''' One listener per process, added to Trace.Listeners by Init. It stays Nothing if the file
    ''' could not be opened.
    ''' </summary>
    Private Shared TextTrace As TextWriterTraceListener
#End Region

#Region " Public Methods "

    Public Shared Sub Init()

        ' Establish a destination for our logging.
        If File.Exists(Globals.LogFile) Then
            ' 4 * 1024 * 1024 = 4,194,304 bytes. Larger files are deleted at Init; if the delete
            ' fails, the file is kept and appended to.
            If FileLen(Globals.LogFile) > 4 * 1024 * 1024 Then
                Try
                    File.Delete(Globals.LogFile)
                Catch
                End Try
            End If
        End If
        Try
            ' On failure, trace output goes only to the other registered listeners.
            TextTrace = New TextWriterTraceListener(Globals.LogFile)
        Catch
        End Try


        ' Establish flushing to happen automatically, and with indenting enabled.
        ' Flushing is the only way to ensure immediacy of output right to the time
        ' you want it on disk.  AutoFlush is really useful for trace output.
        Trace.AutoFlush = True
        ' Each IncreaseLogIndent adds 4 spaces to the lines that follow.
        Trace.IndentSize = 4

        ' This is the best way to "chain" trace listeners together.  Calling the Add method adds the listener to the collection
        ' only if it's not already in the collection.  If you call Me.OutputDebugStringTraceListener.Listeners.Add(myTextTraceListener)
        ' Multiple times, you get a single entry in the listener eg. Me.OutputDebugStringTraceListener.Listeners.Add(myTextTraceListener)
        If TextTrace IsNot Nothing Then
            Trace.Listeners.Add(TextTrace) ' Then write to the text file
        End If
    End Sub 'Initialization

    Public Shared Sub IncreaseLogIndent()
        ' The indent level is shared by all Trace output, so calls must be paired with
        ' DecreaseLogIndent.
        Trace.Indent()
    End Sub 'IncreaseLogIndent
    Public Shared Sub DecreaseLogIndent()
        Trace.Unindent()
    End Sub 'DecreaseLogIndent

    Public Shared Sub WriteToEventLog(ByVal Message As String)
        Try
            ' Always logged as Information, with event id 999, under the source TeldaFen.
            ' Writing under a source that is not yet registered needs the rights to create it.
            EventLog.WriteEntry("TeldaFen", Message, EventLogEntryType.Information, 999)
        Catch ex As Exception
            ' Any failure is sent to the trace file with the full-log note, whatever the cause. A
            ' failure there is ignored.
            Try
                WriteToLog(Message & " - Windows Application Event log FULL.", Log.DiagnosticLevel.InfoLog)
            Catch exrr As Exception

            End Try
        End Try
    End Sub

    ''' <summary>Writes a message to the trace log.</summary>
    ''' <param name="Message">The text to be logged</param>
    ''' <param name="Level">enumeration specifying the level the diagnostic. Writes to text and
    ''' notifies the user according to this Level argument.</param>
    ''' <remarks>Only Exceptions written with Level = Log.DiagnosticLevel.ErrorLog will notify the user via the error window.
    ''' </remarks>
    <DebuggerStepThrough()> Public Shared Sub WriteToLog(ByVal Message As String, ByVal Level As DiagnosticLevel)
        ' Overloads without these arguments pass no exception, severity 0 and ShowMsgBox True.
        WriteToLog(Message, Nothing, Level, 0, True)
    End Sub
    ''' <summary>Writes a message to the trace log.</summary>
    ''' <param name="Message">The text to be logged</param>
    ''' <param name="Level">enumeration specifying the level the diagnostic. Writes to text and
    ''' notifies the user according to this Level argument.</param>
    ''' <param name="ShowMsgBox">Boolean specifying whether the user may be notified.</param>
    ''' <remarks>Only Exceptions written with Level = Log.DiagnosticLevel.ErrorLog will notify the user via the error window.
    ''' </remarks>
    <DebuggerStepThrough()> Public Shared Sub WriteToLog(ByVal Message As String, ByVal Level As DiagnosticLevel, ByVal ShowMsgBox As Boolean)
        WriteToLog(Message, Nothing, Level, 0, ShowMsgBox)
    End Sub
    ''' <summary>Writes a message and an exception to the trace log.</summary>
    ''' <param name="Message">The text to be logged</param>
    ''' <param name="Err">The exception to be logged</param>
    ''' <param name="Level">enumeration specifying the level the diagnostic. Writes to text and
    ''' notifies the user according to this Level argument.</param>
    ''' <remarks>Only Exceptions written with Level = Log.DiagnosticLevel.ErrorLog will notify the user via the error window.
    ''' </remarks>
    <DebuggerStepThrough()> Public Shared Sub WriteToLog(ByVal Message As String, ByVal Err As Exception, ByVal Level As DiagnosticLevel)
        WriteToLog(Message, Err, Level, 0, True)
    End Sub
    ''' <summary>Writes a message and an optional exception to the trace log.</summary>
    ''' <param name="Message">The text to be logged</param>
    ''' <param name="Err">The exception to be logged, or Nothing</param>
    ''' <param name="Level">enumeration specifying the level the diagnostic. Writes to text and
    ''' notifies the user according to this Level argument.</param>
    ''' <param name="Severity">use this number of a higher scale to extend the richness of the error level past Errors, Warnings and Exceptions.</param>
    ''' <param name="ShowMsgBox">Boolean specifying whether the user may be notified.</param>
    ''' <remarks>Only Exceptions written with Level = Log.DiagnosticLevel.ErrorLog will notify the user via the error window.
    ''' </remarks>
    <DebuggerStepThrough()> Public Shared Sub WriteToLog(ByVal Message As String, ByVal Err As Exception, ByVal Level As DiagnosticLevel, ByVal Severity As Integer, ByVal ShowMsgBox As Boolean)
        ' The unprefixed text is kept for the error window.
        Dim orig As String = Message

        ' Trace line format is "TeldaFen <Now>,  <Level>, <message>", with two spaces
        ' after the first comma.
        Message = "TeldaFen " & Now.ToString() _
            & ",  " & Level.ToString() & ", " & Message
        Select Case Level
            Case DiagnosticLevel.ErrorLog
                ' Log this error, and show the error window.
                If Not Err Is Nothing Then
                    Trace.WriteLine(Message & " - " & Err.ToString)
                    ' Message always holds the prefix, so it is never empty here and ShowMsgBox
                    ' alone decides.
                    If Not Message = "" AndAlso ShowMsgBox Then
                        Try
                            ' ShowDialog blocks the caller until the window closes. Any failure to
                            ' show it is ignored.
                            Dim EW As New ErrorWindow(orig, Err.ToString, Err)
                            EW.ShowDialog()
                        Catch ex As Exception
                        End Try
                    End If
                Else
                    ' Without an exception, only the trace line is written.
                    Trace.WriteLine(Message)
                    If Not Message = "" AndAlso ShowMsgBox Then
                        Try
                        Catch ex As Exception
                        End Try
                    End If
                End If
            ' Warnings and info go to the trace only and never show a window.
            Case DiagnosticLevel.WarningLog
                ' Log warning
                Trace.WriteLine(Message)
            Case DiagnosticLevel.InfoLog
                ' Log informational message
                Trace.WriteLine(Message)
        End Select
    End Sub

#End Region

End Class
