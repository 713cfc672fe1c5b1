using System;
using System.Collections;
using System.IO;
using System.Reflection;
using Microsoft.Win32;
using Norreren.SalesCloser.ConfigurationManager;
using Norreren.SalesCloser.Shared;
using Xunit;

namespace Norreren.SalesCloser.Tests
{
    public class InstallAndLogTests : SalesCloserFixture
    {
        const string ActKey = @"Software\ACT\Install";
        const string OwnKey = @"Software\Norreren\SalesCloser";
        readonly bool hadActKey = Registry.CurrentUser.OpenSubKey(ActKey) != null;

        public InstallAndLogTests()
        {
            Dispose();
        }

        public override void Dispose()
        {
            try { Registry.LocalMachine.DeleteSubKeyTree(OwnKey); } catch (ArgumentException) { }
            try { Registry.CurrentUser.DeleteSubKeyTree(OwnKey); } catch (ArgumentException) { }
            if (!hadActKey)
                try { Registry.CurrentUser.DeleteSubKeyTree(ActKey); } catch (ArgumentException) { }
        }

        [Fact]
        public void InstallerWritesTheInstallFolderAndBothModes()
        {
            if (!hadActKey)
                using (RegistryKey act = Registry.CurrentUser.CreateSubKey(ActKey))
                    act.SetValue("InstallPath", Dir + Path.DirectorySeparatorChar);
            string actPath = (string)GlobalUtils.getRegistryValue(ActKey, "InstallPath", "");

            // Mono's Installer.Install raises no events, so the step it ends with is run directly.
            using (SalesCloserInstaller installer = new SalesCloserInstaller())
                typeof(System.Configuration.Install.Installer).GetMethod("OnAfterInstall", BindingFlags.NonPublic | BindingFlags.Instance)
                    .Invoke(installer, new object[] { new Hashtable() });

            Assert.Equal(actPath + "Plugins\\SalesCloser\\", GlobalUtils.getRegistryValue(OwnKey, "InstallDir", ""));
            Assert.Equal(0, GlobalUtils.getRegistryValue(OwnKey, "UserMode", ""));
            Assert.Equal(0, GlobalUtils.getRegistryValue(OwnKey, "AppMode", ""));
        }

        [Fact]
        public void StartingRemovesOnlyRolledLogsOlderThanTheDaysKept()
        {
            string logDir = Path.Combine(Dir, "install") + Path.DirectorySeparatorChar;
            Directory.CreateDirectory(logDir);
            using (RegistryKey own = Registry.CurrentUser.CreateSubKey(OwnKey))
                own.SetValue("InstallDir", logDir);
            string old = logDir + "salesCloser.log.3", recent = logDir + "salesCloser.log.1", other = logDir + "other.log.1";
            foreach (string f in new[] { old, recent, other }) File.WriteAllText(f, "x");
            File.SetLastWriteTime(old, DateTime.Now.AddDays(-6));
            File.SetLastWriteTime(recent, DateTime.Now.AddDays(-4));
            File.SetLastWriteTime(other, DateTime.Now.AddDays(-30));

            ConfigurationMgr config = ConfigurationMgr.Create("1.0");
            config.AppSettings.KeepFilesNDays = 5;
            ACTAddon addon = AddonPastLicenceCheck(config);
            using (DialogCloser closer = new DialogCloser())
            {
                try { addon.initSalesCloser(); } catch (Exception) { }
                Assert.True(closer.Closed.Count == 0, string.Join("|", closer.Closed));
            }
            ACTAddon.log.Info("started in test");
            log4net.LogManager.GetRepository().Shutdown();

            Assert.False(File.Exists(old));
            Assert.True(File.Exists(recent));
            Assert.True(File.Exists(other));
            Assert.Contains("started in test", File.ReadAllText(logDir + "salesCloser.log"));
        }

        [Fact]
        public void StartingWithoutTheLogConfigurationSaysSoAndGoesOn()
        {
            string config = Path.Combine(Path.GetDirectoryName(new Uri(typeof(ACTAddon).Assembly.CodeBase).LocalPath), "SalesCloser.log4net.config");
            File.Move(config, config + ".away");
            try
            {
                ACTAddon.log = null;
                ACTAddon addon = AddonPastLicenceCheck(ConfigurationMgr.Create("1.0"));
                using (DialogCloser closer = new DialogCloser())
                {
                    addon.initSalesCloser();
                    Assert.Contains(closer.Closed, c => c.Contains("InitializeLogging failed"));
                }
                ACTAddon.log.Info("started without a log configuration");
            }
            finally { File.Move(config + ".away", config); }
        }
    }
}
