/*
 * Hands out Google API clients built from a shared ComponentFactory: a Gmail wrapper that receives
 * the whole factory, and a Drive client.
 */
using Google.Apis.Auth.OAuth2;
using Google.Apis.Drive.v3;
using Google.Apis.Gmail.v1;
using Google.Apis.Services;
using Google.Apis.Util.Store;
using AlnoTro.MAUI7.PlatformServices.Google.Services;
using AlnoTro.MAUI7.PlatformServices.Google.Services.Drive;
using AlnoTro.MAUI7.PlatformServices.Google.Services.Gmail;
using Microsoft.Extensions.Configuration;

namespace AlnoTro.MAUI7.PlatformServices.Google
{
    public class ServiceFactory
    {
        private ComponentFactory ComponentFactory { get; }

        public ServiceFactory(ComponentFactory componentFactory)
        {
            ComponentFactory = componentFactory;
        }

        /// <summary>
        /// Each call returns a new wrapper; nothing is cached between calls.
        /// </summary>
        public GService<GmailService, PersonalizationTokenLocal> GetGmailService()
        {
            return new GService<GmailService, PersonalizationTokenLocal>(ComponentFactory);
        }

        /// <summary>
        /// The client's application name comes from the provider's "driveAppName" entry, and the
        /// initializer sets nothing else.
        /// </summary>
        public DriveService GetDriveService(DataStore dataStore, ConfigProvider configProvider)
        {
            return new DriveService(new BaseClientService.Initializer()
            {
                ApplicationName = configProvider["driveAppName"],
            });
        }
    }
}
