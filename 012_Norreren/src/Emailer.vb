Imports System.Net
Imports System.Net.Mail

''' <summary>
''' One email to send: addresses, text, one attachment and the SMTP server to send it through.
''' </summary>
Public Class EmailPackage
    Public Property From_Email As String
    Public Property From_Name As String
    Public Property To_Email As String
    Public Property To_Name As String
    Public Property CC_Email As String
    Public Property CC_Name As String
    Public Property Subject As String
    Public Property Body As String
    Public Property IsBodyHtml As Boolean
    Public Property Attachment As String
    Public Property SmtpHost As String
    Public Property SmtpPort As Integer = 25
    ''' <summary>Seconds.</summary>
    Public Property SmtpTimeout As Integer = 60
    Public Property SmtpUsername As String
    Public Property SmtpPassword As String
    Public Property UseAuth As Boolean
    Public Property UseSSL As Boolean
End Class

''' <summary>
''' Sends an EmailPackage over SMTP.
''' </summary>
Public Class Emailer

    ''' <summary>
    ''' Returns "" when the message was sent, else the error's text.
    ''' </summary>
    Public Function SendEmail(ByVal Package As EmailPackage) As String
        Try
            Using Message As New MailMessage()
                Message.From = New MailAddress(Package.From_Email, Package.From_Name)
                Message.To.Add(New MailAddress(Package.To_Email, Package.To_Name))
                If Not String.IsNullOrEmpty(Package.CC_Email) Then Message.CC.Add(New MailAddress(Package.CC_Email, Package.CC_Name))
                Message.Subject = Package.Subject
                Message.Body = Package.Body
                Message.IsBodyHtml = Package.IsBodyHtml
                If Not String.IsNullOrEmpty(Package.Attachment) Then Message.Attachments.Add(New Attachment(Package.Attachment))

                Using Client As New SmtpClient(Package.SmtpHost, Package.SmtpPort)
                    Client.Timeout = Package.SmtpTimeout * 1000
                    Client.EnableSsl = Package.UseSSL
                    If Package.UseAuth Then
                        Client.UseDefaultCredentials = False
                        Client.Credentials = New NetworkCredential(Package.SmtpUsername, Package.SmtpPassword)
                    End If
                    Client.Send(Message)
                End Using
            End Using
            Return ""
        Catch ex As Exception
            Logging.WriteToLog("Could not send e-mail.", Logging.DiagnosticLevel.WarningLog, ex)
            Return ex.Message & If(ex.InnerException Is Nothing, "", " " & ex.InnerException.Message)
        End Try
    End Function

End Class
