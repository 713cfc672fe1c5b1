/*
 * Builds the shared Google components once: a logger factory, a layered configuration and an auth
 * service. On first run it copies the packaged secrets JSON into the app data directory. It then
 * combines the packaged config stream and that secrets file into one configuration, and also
 * builds a secrets-only one. Both go into ConfigProvider, which AuthService receives, so
 * ConfigProvider must be set first.
 */
using System;
using Google.Apis.Util.Store;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.FileProviders;
using Microsoft.Extensions.Logging;

namespace AlnoTro.MAUI7.PlatformServices.Google
{
    public class ComponentFactory
    {
        public AuthService AuthService { get; }

        public ConfigProvider ConfigProvider { get; }
        public ILoggerFactory LoggerFactory { get; }

        public ComponentFactory()
        {
            // No providers are added, so loggers created from this factory write nowhere.
            LoggerFactory = Microsoft.Extensions.Logging.LoggerFactory.Create(builder =>
            {
            });

            var secretsDir = FileSystem.Current.AppDataDirectory;
            var secretsFile = Path.Combine(secretsDir, "gsSecrets.json");

            // The copy happens only when the file is absent, so later launches reuse the stored
            // copy; .Result blocks until the package file opens.
            if (!File.Exists(secretsFile))
            {
                using Stream s = FileSystem.Current.OpenAppPackageFileAsync("gsSecrets.json").Result;
                using var fs = File.OpenWrite(secretsFile);
                s.CopyTo(fs);
            }

            var configBuilder = new ConfigurationBuilder();
            var secrets = new ConfigurationBuilder().AddJsonFile(secretsFile, optional: false, reloadOnChange: false).Build();

            using Stream configStream = FileSystem.Current.OpenAppPackageFileAsync("gsConfig.json").Result;
            configBuilder.AddJsonStream(configStream);
            // Added after the packaged config, so any key present in both sources takes its value
            // from the secrets file.
            configBuilder.AddJsonFile(secretsFile, optional: false, reloadOnChange: false);

            var config = configBuilder.Build();

            ConfigProvider = new ConfigProvider(config, secrets);

            AuthService = new AuthService(ConfigProvider);
        }
    }
}
