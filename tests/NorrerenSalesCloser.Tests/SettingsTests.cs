using System.IO;
using Norreren.SalesCloser.ConfigurationManager;
using Norreren.SalesCloser.DomainModel;
using Norreren.SalesCloser.Shared;
using Xunit;

namespace Norreren.SalesCloser.Tests
{
    public class SettingsTests : SalesCloserFixture
    {
        static ConfigurationMgr Sample(int steps)
        {
            ConfigurationMgr config = ConfigurationMgr.Create("1.0");
            SMStage stage = new SMStage { ID = "stage-1", StageName = "Qualify", StageNumber = 1 };
            SMStep[] list = new SMStep[steps];
            for (int i = 0; i < steps; i++)
                list[i] = new SMStep { ID = "step-" + i, StepTitle = "Call the buyer " + i, IsRequired = i == 0, StepOrderNumber = i };
            stage.StageStepsList = list;
            config.DataSettings.ProcessList = new[] { new SMProcess { ID = "proc-1", ProcessName = "Sales", ProcessStages = new[] { stage } } };
            config.AppSettings.KeepFilesNDays = 9;
            config.AppSettings.Proxy = new ProxySettings(true, "127.0.0.1", "3128", true, "proxyuser", "s3cret-word", HttpProtocolVersion.Http10);
            return config;
        }

        [Fact]
        public void SettingsRoundTripKeepsTheStepsAndTheProxyPasswordOnlyEncrypted()
        {
            Sample(2).SaveConfiguration();

            string file = ConfigurationMgr.GetSettingsFileName();
            Assert.Equal(Path.Combine(Dir, "settings.scl"), file.Replace('\\', Path.DirectorySeparatorChar));
            Assert.DoesNotContain("s3cret-word", File.ReadAllText(file));

            ConfigurationMgr loaded = ConfigurationMgr.loadConfigurationFromXML();
            Assert.Equal("s3cret-word", loaded.AppSettings.Proxy.ProxyPassword.getDecryptedText());
            Assert.Equal("proxyuser", loaded.AppSettings.Proxy.ProxyUserName);
            Assert.Equal(9, loaded.AppSettings.KeepFilesNDays);
            SMStep[] steps = loaded.DataSettings.ProcessList[0].ProcessStages[0].StageStepsList;
            Assert.Equal(new[] { "Call the buyer 0", "Call the buyer 1" }, new[] { steps[0].StepTitle, steps[1].StepTitle });
            Assert.True(steps[0].IsRequired);
        }

        [Fact]
        public void ALargeSettingsFileIsBackedUpAndTheBackupReplacesItWhenItIsDamaged()
        {
            Sample(60).SaveConfiguration();
            string file = ConfigurationMgr.GetSettingsFileName();
            Assert.True(new FileInfo(file).Length > 8600);

            ConfigurationMgr.loadConfigurationFromXML();
            Assert.True(File.Exists(Path.Combine(Dir, "settings.scl.bkp")));

            File.WriteAllText(file, "<ConfigurationMgr><broken");
            ConfigurationMgr loaded = ConfigurationMgr.loadConfigurationFromXML();
            Assert.Equal(60, loaded.DataSettings.ProcessList[0].ProcessStages[0].StageStepsList.Length);

            File.Delete(file);
            File.Delete(Path.Combine(Dir, "settings.scl.bkp"));
            Assert.Throws<Norreren.SalesCloser.Shared.Exceptions.ConfigFileNotFoundException>(() => ConfigurationMgr.loadConfigurationFromXML());
        }

        [Fact]
        public void WhenTheSettingsFileAndItsBackupAreBothDamagedLoadingFailsWithAnError()
        {
            Sample(60).SaveConfiguration();
            string file = ConfigurationMgr.GetSettingsFileName();
            ConfigurationMgr.loadConfigurationFromXML();
            string backup = Path.Combine(Dir, "settings.scl.bkp");
            Assert.True(File.Exists(backup));

            File.WriteAllText(file, "<ConfigurationMgr><broken");
            File.WriteAllText(backup, "<ConfigurationMgr><broken");
            Assert.Throws<Norreren.SalesCloser.Shared.Exceptions.ConfigLoadingFailedException>(() => ConfigurationMgr.loadConfigurationFromXML());
        }
    }
}
