using System;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Security;
using System.Net.Sockets;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using Norreren.SalesCloser.ConfigurationManager;
using Norreren.SalesCloser.WinUI.Forms;
using Xunit;

namespace Norreren.SalesCloser.Tests
{
    public class SettingsFormsTests : ActHostFixture
    {
        [Fact]
        public void SettingsFromTheAdminConsoleSaveTheLogSizeAndDaysKept()
        {
            using (DialogCloser closer = LogOn(DialogResult.Yes))
            {
                bool adminSeen = false;
                closer.Handle = f =>
                {
                    if (f is AdminForm)
                    {
                        if (adminSeen) return true;
                        adminSeen = true;
                        f.BeginInvoke((MethodInvoker)delegate
                        {
                            ToolStrip bar = Ui.Field<ToolStrip>(f, "tsToolbar");
                            bar.Items["toolStripBtnSettings"].PerformClick();
                            f.Close();
                        });
                        return true;
                    }
                    if (f is OptionsForm)
                    {
                        Ui.Field<NumericUpDown>(f, "nudLogFileSize").Value = 4;
                        Ui.Field<NumericUpDown>(f, "nudKeepNDays").Value = 12;
                        Ui.Field<Button>(f, "btnOKNext").PerformClick();
                        return true;
                    }
                    return false;
                };
                ToolsMenuItem("SalesCloser").PerformClick();
            }

            AppSettings saved = ConfigurationMgr.loadConfigurationFromXML().AppSettings;
            Assert.Equal(4, saved.LogFileSize);
            Assert.Equal(12, saved.KeepFilesNDays);
        }

        [Fact]
        public void ProxyTestGoesThroughTheProxyOnThisMachineAndThenOKKeepsTheSettings()
        {
            TestTheProxyThenOK(20000);
        }

        [Fact]
        public void AProxyOnAPortAbove32767PassesTheTestAndOKKeepsIt()
        {
            TestTheProxyThenOK(40000);
        }

        /// <summary>A proxy on this machine, on a port from the one given up, typed in, tested, then OK clicked.</summary>
        void TestTheProxyThenOK(int firstPort)
        {
            using (LocalProxy proxy = new LocalProxy(Dir, firstPort))
            {
                ProxySettings settings = new ProxySettings();
                ProxySettingsForm form = new ProxySettingsForm(settings);
                string testResult = null;
                bool okEnabledAfterTest = false;
                using (DialogCloser closer = new DialogCloser())
                {
                    bool formSeen = false;
                    closer.Handle = f =>
                    {
                        if (f != form) return false;
                        if (formSeen) return true;
                        formSeen = true;
                        Ui.Field<CheckBox>(f, "cbUseProxy").Checked = true;
                        Ui.Field<TextBox>(f, "tbAddress").Text = "127.0.0.1";
                        Ui.Field<TextBox>(f, "tbPort").Text = proxy.Port.ToString();
                        Ui.Field<CheckBox>(f, "cbAuthenticationRequired").Checked = true;
                        Ui.Field<TextBox>(f, "tbUserName").Text = "scuser";
                        Ui.Field<TextBox>(f, "tbPassword").Text = "pw-of-proxy";
                        f.BeginInvoke((MethodInvoker)delegate
                        {
                            Ui.Field<Button>(f, "btnTestProxy").PerformClick();
                            testResult = Ui.Field<TextBox>(f, "tbTestResult").Text;
                            Button ok = Ui.Field<Button>(f, "btnOKNext");
                            okEnabledAfterTest = ok.Enabled;
                            ok.PerformClick();
                            if (f.Visible)
                            {
                                typeof(Norreren.SalesCloser.WinUI.BaseForms.BaseDialogForm).GetField("m_isFormDirty", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).SetValue(f, false);
                                f.Close();
                            }
                        });
                        return true;
                    };
                    ServicePointManager.ServerCertificateValidationCallback = proxy.AcceptOwnCertificate;
                    try { Assert.Equal(DialogResult.OK, form.ShowDialog()); }
                    finally { ServicePointManager.ServerCertificateValidationCallback = null; }
                    Assert.True(closer.Closed.TrueForAll(c => c.StartsWith("ProxySettingsForm")), string.Join("|", closer.Closed));
                }

                Assert.StartsWith("CONNECT www.secure-server.example:443", proxy.Request);
                Assert.Equal("OK", testResult);
                Assert.Equal(2, proxy.Requests);
                Assert.True(okEnabledAfterTest);
                Assert.True(settings.Enabled);
                Assert.Equal(proxy.Port.ToString(), settings.Port);
                Assert.Equal("pw-of-proxy", settings.ProxyPassword.getDecryptedText());
            }
        }
    }

    /// <summary>
    /// A proxy on this machine that opens the tunnel a CONNECT asks for and answers inside it
    /// itself, over TLS with a certificate of its own made by openssl.
    /// </summary>
    sealed class LocalProxy : IDisposable
    {
        readonly TcpListener listener;
        readonly X509Certificate2 certificate;
        readonly Thread thread;
        public string Request = "";
        public int Requests;

        public LocalProxy(string dir, int firstPort)
        {
            string key = Path.Combine(dir, "proxy.key"), pem = Path.Combine(dir, "proxy.pem"), pfx = Path.Combine(dir, "proxy.pfx");
            Run("req -x509 -newkey rsa:2048 -nodes -days 1 -subj /CN=www.secure-server.example -keyout " + key + " -out " + pem);
            Run("pkcs12 -export -certpbe PBE-SHA1-3DES -keypbe PBE-SHA1-3DES -macalg sha1 -passout pass:test -inkey " + key + " -in " + pem + " -out " + pfx);
            certificate = new X509Certificate2(pfx, "test");
            for (int port = firstPort + new Random().Next(10000); ; port++)
            {
                listener = new TcpListener(IPAddress.Loopback, port);
                try { listener.Start(); break; }
                catch (SocketException) { }
            }
            thread = new Thread(Serve) { IsBackground = true };
            thread.Start();
        }

        public int Port { get { return ((IPEndPoint)listener.LocalEndpoint).Port; } }

        public bool AcceptOwnCertificate(object sender, X509Certificate cert, X509Chain chain, SslPolicyErrors errors)
        {
            return cert != null && cert.GetCertHashString() == certificate.GetCertHashString();
        }

        static void Run(string args)
        {
            using (Process p = Process.Start(new ProcessStartInfo("openssl", args) { UseShellExecute = false, RedirectStandardError = true }))
            {
                p.StandardError.ReadToEnd();
                p.WaitForExit();
            }
        }

        /// <summary>
        /// Serves every connection; the first request's head is kept.
        /// </summary>
        void Serve()
        {
            while (true)
            {
                TcpClient client;
                try { client = listener.AcceptTcpClient(); }
                catch (SocketException) { return; }
                catch (ObjectDisposedException) { return; }
                try
                {
                    using (client)
                    {
                        NetworkStream net = client.GetStream();
                        string head = ReadHead(net);
                        if (Requests++ == 0) Request = head;
                        byte[] established = Encoding.ASCII.GetBytes("HTTP/1.0 200 Connection established\r\n\r\n");
                        net.Write(established, 0, established.Length);
                        using (SslStream tls = new SslStream(net))
                        {
                            tls.AuthenticateAsServer(certificate);
                            ReadHead(tls);
                            byte[] answer = Encoding.ASCII.GetBytes("HTTP/1.0 200 OK\r\nContent-Length: 2\r\nConnection: close\r\n\r\nok");
                            tls.Write(answer, 0, answer.Length);
                            tls.Flush();
                        }
                    }
                }
                catch (Exception e)
                {
                    Request += "\n" + e;
                }
            }
        }

        static string ReadHead(Stream s)
        {
            StringBuilder head = new StringBuilder();
            while (!head.ToString().EndsWith("\r\n\r\n"))
            {
                int b = s.ReadByte();
                if (b < 0) break;
                head.Append((char)b);
            }
            return head.ToString();
        }

        public void Dispose()
        {
            listener.Stop();
        }
    }
}
