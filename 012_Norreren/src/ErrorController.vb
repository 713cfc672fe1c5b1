''' <summary>
''' Reports errors to the user: on the dashboard's status bar, where the error report can be sent
''' from, and in a message box when asked.
''' </summary>
Public Class ErrorController

    Private Shared _Dashboard As Dashboard

    Public Sub New(ByVal Dashboard As Dashboard)
        _Dashboard = Dashboard
    End Sub

    ''' <summary>
    ''' The dashboard whose status bar shows the errors.
    ''' </summary>
    Public Shared Property Dashboard() As Dashboard
        Get
            Return _Dashboard
        End Get
        Set(ByVal value As Dashboard)
            _Dashboard = value
        End Set
    End Property

    ''' <summary>
    ''' Logs the error, shows Message (or the error's own message) on the status bar when
    ''' ShowInStatusBar, and in a message box when ShowMessage, unless errors are suppressed.
    ''' </summary>
    Public Shared Sub HandleError(ByVal ex As Exception, Optional ByVal Message As String = "", Optional ByVal ShowMessage As Boolean = True, Optional ByVal ShowInStatusBar As Boolean = True)
        If String.IsNullOrEmpty(Message) Then Message = If(ex Is Nothing, "There was an unexpected problem.", ex.Message)
        Logging.WriteToLog(Message, Logging.DiagnosticLevel.WarningLog, ex)

        If ShowInStatusBar AndAlso Dashboard IsNot Nothing AndAlso Not Dashboard.IsDisposed Then
            Dashboard.StatusTag = ex
            Dashboard.StatusText = Message
        End If

        If ShowMessage AndAlso Now > Globals.SuppressErrorsUntilTime Then
            MessageBox.Show(Message & If(ex Is Nothing, "", vbCrLf & vbCrLf & ex.Message), AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

End Class
