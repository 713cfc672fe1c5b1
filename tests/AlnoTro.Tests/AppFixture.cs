using AlnoTro.MAUI7;
using Microsoft.Extensions.DependencyInjection;
using Microsoft.Maui.Dispatching;

namespace AlnoTro.Tests;

/// <summary>The app (MauiProgram.CreateMauiApp), once for the test run, with its store in a folder of its own
/// and the Act! server setting pointed at a server on this machine.</summary>
public static class TestApp
{
    private static readonly Lazy<IServiceProvider> services = new(Build);

    public static FakeServer Act { get; } = new();

    public static IServiceProvider Services => services.Value;

    public static T Get<T>() where T : class => Services.GetRequiredService<T>();

    private static IServiceProvider Build()
    {
        DispatcherProvider.SetCurrent(new TestDispatcherProvider());
        DatabaseAbstract.Folder = Path.Combine(Path.GetTempPath(), "alnotro-tests-" + Guid.NewGuid().ToString("N"));
        var app = MauiProgram.CreateMauiApp();
        // The app hands its services to its code when it is made.
        app.Services.GetRequiredService<IApplication>();
        var provider = app.Services;
        var act = provider.GetRequiredService<ActServerSettingsAll>();
        act.Url = Act.Url;
        act.Database = "Demo";
        act.UserName = "chris";
        act.Password = "secret";
        return provider;
    }
}
