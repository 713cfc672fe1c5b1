/*
 * Takes a MauiAppBuilder and returns one, so a platform step can be chained into app setup.
 */
using Microsoft.Maui.Hosting;

namespace AlnoTro.MAUI7
{
    public interface IMauiProgramPlatformBuilder
    {
        MauiAppBuilder Use(MauiAppBuilder builder);
    }
}
