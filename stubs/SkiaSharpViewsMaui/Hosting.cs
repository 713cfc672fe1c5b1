// Stands in for SkiaSharp.Views.Maui.Controls.Hosting (not served by NuGet): the app registers the
// SkiaSharp views; there are no SkiaSharp views to register here.
namespace SkiaSharp.Views.Maui.Controls.Hosting
{
    public static partial class AppHostBuilderExtensions
    {
        public static MauiAppBuilder UseSkiaSharp(this MauiAppBuilder builder) => builder;
    }
}
