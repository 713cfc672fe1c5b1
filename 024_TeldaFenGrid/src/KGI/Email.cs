using System;
using System.Collections.Generic;
using System.IO;
using MailKit.Net.Smtp;
using MailKit.Security;
using MimeKit;

// The maker's e-mail library as this part calls it: a package of the message and the account settings, and a
// sender that delivers it over SMTP (password, or an OAuth token for Office 365 and Gmail).
namespace KGI.Email
{
    public enum EmailSendMode
    {
        Smtp,
        Office365,
        Gmail
    }

    public class EmailPackage
    {
        public EmailPackage(bool isBodyHtml)
        {
            IsBodyHtml = isBodyHtml;
        }

        public bool IsBodyHtml { get; set; }
        public string FromAddress { get; set; }
        public string FromName { get; set; }
        public string ReplyTo { get; set; }
        public string SenderAddress { get; set; }
        public string Host { get; set; }
        public int Port { get; set; } = 25;
        public int Timeout { get; set; } = 100;
        public bool UseDefaultCredentials { get; set; }
        public string User { get; set; }
        public string Pwd { get; set; }
        public bool UseSSl { get; set; }
        public bool UseNtlm { get; set; }
        public string Subject { get; set; }
        public string AlternateView { get; set; }
        public string ToAddress { get; set; }
        public string ToName { get; set; }
        public List<string> Attachments { get; set; } = new List<string>();
        public EmailSendMode SendMode { get; set; } = EmailSendMode.Smtp;
        public string Office365AccessToken { get; set; }
        public string Office365RefreshToken { get; set; }
        public DateTime Office365TokenExpiry { get; set; }
        public string Office365TenantId { get; set; }
        public string GmailAccessToken { get; set; }
        public string GmailRefreshToken { get; set; }
        public DateTime GmailTokenExpiry { get; set; }
    }

    public class Emailer
    {
        /// <summary>Sends the package; returns "" when sent, else the reason it was not.</summary>
        public string SendEmail(EmailPackage package)
        {
            try
            {
                var message = BuildMessage(package);
                using (var client = new SmtpClient())
                {
                    client.Timeout = package.Timeout * 1000;
                    var security = package.UseSSl ? SecureSocketOptions.Auto : SecureSocketOptions.None;
                    string host = package.Host;
                    if (package.SendMode == EmailSendMode.Gmail && string.IsNullOrEmpty(host)) host = "smtp.gmail.com";
                    if (package.SendMode == EmailSendMode.Office365 && string.IsNullOrEmpty(host)) host = "smtp.office365.com";
                    client.Connect(host, package.Port, package.SendMode == EmailSendMode.Smtp ? security : SecureSocketOptions.StartTls);
                    switch (package.SendMode)
                    {
                        case EmailSendMode.Office365:
                            client.Authenticate(new SaslMechanismOAuth2(package.User, package.Office365AccessToken));
                            break;
                        case EmailSendMode.Gmail:
                            client.Authenticate(new SaslMechanismOAuth2(package.User, package.GmailAccessToken));
                            break;
                        default:
                            if (!package.UseDefaultCredentials && !string.IsNullOrEmpty(package.User))
                            {
                                if (!package.UseNtlm) client.AuthenticationMechanisms.Remove("NTLM");
                                client.Authenticate(package.User, package.Pwd ?? "");
                            }
                            break;
                    }
                    client.Send(message);
                    client.Disconnect(true);
                }
                return "";
            }
            catch (Exception ex)
            {
                return ex.Message;
            }
        }

        internal static MimeMessage BuildMessage(EmailPackage package)
        {
            var message = new MimeMessage();
            message.From.Add(new MailboxAddress(package.FromName ?? "", package.FromAddress));
            if (!string.IsNullOrEmpty(package.SenderAddress)) message.Sender = new MailboxAddress("", package.SenderAddress);
            if (!string.IsNullOrEmpty(package.ReplyTo)) message.ReplyTo.Add(new MailboxAddress("", package.ReplyTo));
            message.To.Add(new MailboxAddress(package.ToName ?? "", package.ToAddress));
            message.Subject = package.Subject ?? "";
            var body = new BodyBuilder();
            if (package.IsBodyHtml) body.HtmlBody = package.AlternateView ?? ""; else body.TextBody = package.AlternateView ?? "";
            foreach (string file in package.Attachments ?? new List<string>())
                if (File.Exists(file)) body.Attachments.Add(file);
            message.Body = body.ToMessageBody();
            return message;
        }
    }
}
