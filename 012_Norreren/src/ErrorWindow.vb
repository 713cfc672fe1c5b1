''' <summary>
''' Form that shows an error message, its details and, when an exception is given, its full text.
''' The constructor also keeps the raw values in fields so that later button handlers can reuse
''' them: one enlarges the window, one builds an email report, and one sets a one-minute suppression
''' time and closes.
''' </summary>
Public Class ErrorWindow
    Private Message, Details As String
    Private Err As Exception

    Public Sub New(ByVal Message As String, ByVal Details As String, ByVal Err As Exception)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        txtErrorMessage.Text = Message
        ' The marked full-exception block is appended only when Err is not Nothing. Otherwise the
        ' box shows Details alone.
        txtDetails.Text = Details + If(Err IsNot Nothing, vbCrLf + vbCrLf + "****Full Exception Text****" + vbCrLf + Err.ToString, "").ToString
        lblDateTime.Text = Now
        Me.Message = Message
        Me.Details = Details
        Me.Err = Err

    End Sub

    Private Sub btnDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDetails.Click
        ' Only grows the form; nothing here shrinks it back.
        Me.Height = 400
    End Sub

    Private Sub btnSendEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendEmail.Click
        If MsgBox("This will send the error to Lumen via email.  You may add additional information to the email message if you feel it is necessary.  Are you sure you want to send?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ' Body uses the stored fields, not the text boxes, so it always carries the original
            ' message, details and exception text.
            SendEmailViaOutlook("support@lumen.example", "Lumen Dash v" + Globals.Version, "Add your own comments below." + vbCrLf + vbCrLf + vbCrLf + vbCrLf + "**********************************" + vbCrLf + "Lumen Dash v" + Globals.Version + ": Registration - " + Edition + vbCrLf + "Please see error details below: " + vbCrLf + vbCrLf + Now + vbCrLf + vbCrLf + Message + vbCrLf + vbCrLf + Details + vbCrLf + vbCrLf + If(Err IsNot Nothing, Err.ToString, ""), 0)
        End If
    End Sub

    Private Sub btnSuppress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSuppress.Click
        If MsgBox("This will suppress further errors for the next one minute.  The errors will still be saved in the log file.  Do you want to continue?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
            ' Suppression ends one minute after the click.
            SuppressErrorsUntilTime = Now.AddMinutes(1)
            Me.Close()
        Else
            ' Declining clears any earlier suppression time and leaves this window open.
            SuppressErrorsUntilTime = Nothing
        End If
    End Sub
End Class
