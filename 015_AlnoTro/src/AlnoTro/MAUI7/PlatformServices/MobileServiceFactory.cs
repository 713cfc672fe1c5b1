/*
 * Mobile version of the platform service factory. It builds one ComponentFactory and wraps it in a
 * ServiceFactory. Every Drive or Gmail session gets that same ServiceFactory, so all sessions
 * share one configuration and auth setup.
 */
using AlnoTro.MAUI7.PlatformServices.Google;
using AlnoTro.MAUI7.PlatformServices.Google.Services.Drive;
using AlnoTro.MAUI7.PlatformServices.Google.Services.Gmail;

namespace AlnoTro.MAUI7.PlatformServices;

public class MobileServiceFactory : PlatformServiceFactory
{
    public ComponentFactory ComponentFactory { get; } 

    ServiceFactory serviceFactory;

    public MobileServiceFactory()
    {
        ComponentFactory = new ComponentFactory();
        serviceFactory = new ServiceFactory(ComponentFactory);
        ExportUtility = new MobileExportUtility();
    }

    public override DriveSession GetDriveSession() => new DriveSession(serviceFactory);

    public override GmailSession GetGmailSession() => new GmailSession(serviceFactory);

}
