using System.Text.Json;
using Champ.Core;
using AlnoTro.MAUI7.ViewModel;
using AlnoTro.MAUI7.Views;
using AlnoTro.MAUI7.BusinessObjects;

namespace AlnoTro.MAUI7
{
    public static class WindowsUpdater
    {
        private const string __BASE_URL = "https://downloads.example/files/NorrerenContactManager/";
        private const string __BUILD_INFO =
            "https://downloads.example/files/NorrerenContactManager/NorrerenContactManager-latest.json";
        private const string __INSTALLER =
            "https://downloads.example/files/NorrerenContactManager/NorrerenContactManager-latest.msix";


        /// <summary>
        /// Windows only. Starts installing the package at the installer address, then relaunches.
        /// </summary>
        public static async Task<AsyncResult> Update()
        {
            Windows.Management.Deployment.PackageManager packageManager = new Windows.Management.Deployment.PackageManager();
            // The relaunch is started once the install has begun, because the install shuts this
            // process down; the new instance picks up the installed package.
            try
            {
                // ForceTargetApplicationShutdown lets the install proceed by closing the running
                // app, so code after this await may never run on success.
                var installOperation = packageManager.AddPackageAsync(new Uri(BusinessObjects.ApplicationPath.Instance.Get_InstallerUrl()), null, Windows.Management.Deployment.DeploymentOptions.ForceTargetApplicationShutdown);
                AlnoTro.MAUI7.Platforms.Windows.Updater.RelaunchHelper.LaunchSelfAndExit(null,
                                          AlnoTro.MAUI7.Platforms.Windows.Updater.RelaunchHelper.RelaunchMode.SplashThenWrapper);
                await installOperation;
                return new AsyncResult(true);
            }
            catch (Exception ex)
            {
                // Failures are not rethrown; the caller gets the exception message inside the
                // result.
                return new AsyncResult(ex.Message);
            }
        }

        public static string GetLatestBuildInfoUrl()
        {
            return BusinessObjects.ApplicationPath.Instance.Get_BuildInfoUrl();
        }
    }
}
