''' <summary>
''' Shows an error to the user: the constructor fills the message and details boxes, appends the
''' full exception text when one is given, stamps the current time, and keeps the three inputs in
''' fields. Those fields, not the text boxes, feed the email body built when sending is confirmed.
''' </summary>
Public Class ErrorWindow
    Dim Message As String
    Dim Details As String
    Dim Err As Exception

#Region "Ctor"
    Sub New(ByVal Message As String, ByVal Details As String, ByVal Err As Exception)
        InitializeComponent()

        Me.txtErrorMessage.Text = Message
        ' With a Nothing exception the box gets Details alone; otherwise a blank line, a header
        ' line and Err.ToString follow it.
        Me.txtDetails.Text = Details & If(Err IsNot Nothing, vbNewLine & vbNewLine & "****Full Exception Text****" & vbNewLine & Err.ToString, "").ToString
        ' Now converts implicitly to text in the current culture's date format.
        lblDateTime.Text = Now
        Me.ShowCancelButton = False

        Me.Message = Message
        Me.Details = Details
        Me.Err = Err
    End Sub

#End Region

#Region "Form Events"

    Private Sub btnDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDetails.Click
        ' The details button only enlarges the form to 400 pixels high; nothing here shrinks it
        ' again.
        Me.Height = 400
    End Sub
#End Region

    Private Sub btnSendEmail_Click(sender As Object, e As EventArgs) Handles btnSendEmail.Click
        ' Only a Yes answer sends. The body leaves blank lines at the top for the user's own text,
        ' then lists the two version numbers, the time, message, details and exception text.
        If MsgBox("This will send the error to Norreren via email.  You may add additional information to the email message if you feel it is necessary.  Are you sure you want to send?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Globals.SendEmailViaOutlook("support@vendor.example",
                                        "Norreren Designer v" & Globals.Version,
                                        "Add your own comments below." & vbNewLine & vbNewLine & vbNewLine & vbNewLine & "**********************************" & vbNewLine &
                                        "Norreren Designer v" & Globals.Version & vbNewLine &
                                        "Act! v" & GetType(Act.Framework.ActFramework).Assembly.GetName.Version.ToString & vbNewLine &
                                        "Please see error details below: " & vbNewLine & vbNewLine &
                                            Now & vbNewLine & vbNewLine &
                                            Message & vbNewLine & vbNewLine &
                                            Details & vbNewLine & vbNewLine & If(Err IsNot Nothing, Err.ToString, ""), 0)
        End If

    End Sub
End Class
