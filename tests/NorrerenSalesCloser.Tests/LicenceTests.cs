using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using Act.UI;
using Norreren.SalesCloser.Loader;
using Xunit;

namespace Norreren.SalesCloser.Tests
{
    public class LicenceTests : SalesCloserFixture
    {
        /// <summary>
        /// The example host's start with SalesCloser, on its own thread: the licence stand-in refuses,
        /// the box is answered, and SalesCloser's Application.Exit must end the host.
        /// </summary>
        [Fact]
        public void WithoutALicenceSalesCloserEndsTheActHostAtLogon()
        {
            string bin = Path.GetDirectoryName(new Uri(typeof(LicenceTests).Assembly.CodeBase).LocalPath);
            string dataFile = Path.Combine(Dir, "Licence.pad");
            File.Copy(Path.Combine(bin, "Sample.pad"), dataFile, true);
            typeof(ACTAddon).GetField("smSingleInstance", BindingFlags.NonPublic | BindingFlags.Static).SetValue(null, null);

            object exitCode = null;
            List<string> closed = null;
            Thread host = new Thread(() =>
            {
                using (DialogCloser closer = new DialogCloser())
                {
                    // Only the licence box is answered: a box opened after the exit must close by itself.
                    closer.Handle = f => f is ActApplication || !DialogCloser.MessageText(f).Contains("NoLicenseException");
                    closed = closer.Closed;
                    exitCode = Assembly.Load("ActHost").EntryPoint.Invoke(null, new object[] { new[] { dataFile, typeof(Connect).Assembly.Location } });
                }
            });
            host.IsBackground = true;
            host.SetApartmentState(ApartmentState.STA);
            host.Start();

            Assert.True(host.Join(TimeSpan.FromSeconds(60)), "the host did not end: " + string.Join("|", closed));
            Assert.Equal(0, exitCode);
            Assert.Contains("MessageBoxForm::license NoLicenseException:No valid licence was found for Norreren.SalesCloser.ACTAddon.", closed);
        }
    }
}
