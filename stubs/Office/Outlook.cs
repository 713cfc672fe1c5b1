// Stand-in for Microsoft Outlook driven through Microsoft.Office.Interop.Outlook: the application and
// the mail item with its attachments that 014 Globals.SendEmailViaOutlook (and the Word stand-in's
// e-mail merge) use. Display shows the message in a plain window where it can be changed and sent;
// Send writes it as a MIME message (.eml, with its attachments) into the Outbox folder, where a mail
// program or a pickup service takes it.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;
using System.Windows.Forms;

namespace Microsoft.Office.Interop.Outlook
{
    public enum OlItemType { olMailItem = 0, olAppointmentItem = 1, olContactItem = 2, olTaskItem = 3 }
    public enum OlBodyFormat { olFormatUnspecified = 0, olFormatPlain = 1, olFormatHTML = 2, olFormatRichText = 3 }

    [ProgId("Outlook.Application")]
    [Guid("0006F03A-0000-0000-C000-000000000046")]
    public partial class Application
    {
        public object CreateItem(OlItemType ItemType)
        {
            if (ItemType != OlItemType.olMailItem) throw new COMException("Only mail items can be created.");
            return new MailItem();
        }
    }

    public partial class Attachment
    {
        internal Attachment(string path, string displayName) { PathName = path; DisplayName = displayName ?? System.IO.Path.GetFileName(path); }
        public string PathName { get; }
        public string FileName { get { return System.IO.Path.GetFileName(PathName); } }
        public string DisplayName { get; set; }
    }

    public partial class Attachments : IEnumerable
    {
        private readonly List<Attachment> _items = new List<Attachment>();
        public int Count { get { return _items.Count; } }
        public Attachment this[int Index] { get { return _items[Index - 1]; } }

        public Attachment Add(object Source, object Type = null, object Position = null, object DisplayName = null)
        {
            string path = System.IO.Path.GetFullPath(Convert.ToString(Source));
            if (!File.Exists(path)) throw new COMException("Cannot find this file: " + path);
            var a = new Attachment(path, DisplayName as string);
            _items.Add(a);
            return a;
        }

        public IEnumerator GetEnumerator() { return _items.GetEnumerator(); }
    }

    public partial class MailItem
    {
        /// <summary>Where sent messages go: the Outbox folder under the user's local application data.</summary>
        public static string OutboxFolder
        {
            get { return System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Outlook", "Outbox"); }
        }

        public string To { get; set; } = "";
        public string CC { get; set; } = "";
        public string BCC { get; set; } = "";
        public string Subject { get; set; } = "";
        public string Body { get; set; } = "";
        public string HTMLBody { get; set; } = "";
        public OlBodyFormat BodyFormat { get; set; } = OlBodyFormat.olFormatPlain;
        public Attachments Attachments { get; } = new Attachments();
        public bool Sent { get; private set; }
        /// <summary>The file the message was written to by Send.</summary>
        public string SavedPath { get; private set; } = "";

        /// <summary>Shows the message; the user can change it and send it.</summary>
        public void Display(object Modal = null)
        {
            var f = new Form { Text = (Subject == "" ? "Untitled" : Subject) + " - Message", Width = 600, Height = 450 };
            var layout = new TableLayoutPanel { Dock = DockStyle.Fill, ColumnCount = 2 };
            layout.ColumnStyles.Add(new ColumnStyle(SizeType.AutoSize));
            layout.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100));
            TextBox to = Line(layout, "To:", To), cc = Line(layout, "Cc:", CC), subject = Line(layout, "Subject:", Subject);
            var names = new List<string>();
            foreach (Attachment a in Attachments) names.Add(a.DisplayName);
            Line(layout, "Attached:", string.Join("; ", names.ToArray())).ReadOnly = true;
            var body = new TextBox { Multiline = true, ScrollBars = ScrollBars.Both, Dock = DockStyle.Fill, Text = (BodyFormat == OlBodyFormat.olFormatHTML && Body == "" ? HTMLBody : Body).Replace("\r\n", "\n").Replace("\n", "\r\n") };
            layout.RowStyles.Add(new RowStyle(SizeType.Percent, 100));
            layout.Controls.Add(body, 0, 4);
            layout.SetColumnSpan(body, 2);
            var send = new Button { Text = "Send", Dock = DockStyle.Bottom };
            send.Click += (s, e) =>
            {
                To = to.Text; CC = cc.Text; Subject = subject.Text; Body = body.Text;
                Send();
                f.Close();
            };
            f.Controls.Add(layout);
            f.Controls.Add(send);
            if (Modal is bool modal && modal) f.ShowDialog(); else f.Show();
        }

        private static TextBox Line(TableLayoutPanel layout, string label, string value)
        {
            var box = new TextBox { Text = value, Dock = DockStyle.Fill };
            layout.Controls.Add(new Label { Text = label, AutoSize = true, Anchor = AnchorStyles.Left });
            layout.Controls.Add(box);
            return box;
        }

        /// <summary>Writes the message with its attachments as a .eml file into the Outbox folder.</summary>
        public void Send()
        {
            if (To.Trim() == "" && CC.Trim() == "" && BCC.Trim() == "") throw new COMException("Outlook does not recognize one or more names.");
            Directory.CreateDirectory(OutboxFolder);
            string boundary = "=_" + Guid.NewGuid().ToString("N");
            var sb = new StringBuilder();
            sb.Append("Date: ").Append(DateTime.Now.ToString("r")).Append("\r\n");
            sb.Append("From: ").Append(Environment.UserName).Append("@").Append(Environment.MachineName).Append("\r\n");
            sb.Append("To: ").Append(To).Append("\r\n");
            if (CC != "") sb.Append("Cc: ").Append(CC).Append("\r\n");
            if (BCC != "") sb.Append("Bcc: ").Append(BCC).Append("\r\n");
            sb.Append("Subject: =?utf-8?B?").Append(Convert.ToBase64String(Encoding.UTF8.GetBytes(Subject))).Append("?=\r\n");
            sb.Append("X-Unsent: 1\r\nMIME-Version: 1.0\r\n");
            sb.Append("Content-Type: multipart/mixed; boundary=\"").Append(boundary).Append("\"\r\n\r\n");
            bool html = BodyFormat == OlBodyFormat.olFormatHTML && HTMLBody != "";
            sb.Append("--").Append(boundary).Append("\r\n");
            sb.Append("Content-Type: text/").Append(html ? "html" : "plain").Append("; charset=utf-8\r\nContent-Transfer-Encoding: base64\r\n\r\n");
            sb.Append(Convert.ToBase64String(Encoding.UTF8.GetBytes(html ? HTMLBody : Body), Base64FormattingOptions.InsertLineBreaks)).Append("\r\n");
            foreach (Attachment a in Attachments)
            {
                sb.Append("--").Append(boundary).Append("\r\n");
                sb.Append("Content-Type: application/octet-stream; name=\"").Append(a.DisplayName).Append("\"\r\n");
                sb.Append("Content-Transfer-Encoding: base64\r\nContent-Disposition: attachment; filename=\"").Append(a.DisplayName).Append("\"\r\n\r\n");
                sb.Append(Convert.ToBase64String(File.ReadAllBytes(a.PathName), Base64FormattingOptions.InsertLineBreaks)).Append("\r\n");
            }
            sb.Append("--").Append(boundary).Append("--\r\n");
            SavedPath = System.IO.Path.Combine(OutboxFolder, DateTime.Now.ToString("yyyyMMdd-HHmmss-") + Guid.NewGuid().ToString("N").Substring(0, 8) + ".eml");
            File.WriteAllText(SavedPath, sb.ToString(), new UTF8Encoding(false));
            Sent = true;
        }
    }
}
