using AlnoTro.MAUI7;
using Contacts = AlnoTro.MAUI7.Contacts;
using Microsoft.Extensions.DependencyInjection;

namespace AlnoTro.Tests;

/// <summary>The app's services, once for the test run, with its store in a folder of its own
/// and the Act! server setting pointed at a server on this machine.</summary>
public static class TestApp
{
    private static readonly Lazy<IServiceProvider> services = new(Build);

    public static FakeServer Act { get; } = new();

    public static IServiceProvider Services => services.Value;

    public static T Get<T>() where T : class => Services.GetRequiredService<T>();

    private static IServiceProvider Build()
    {
        DatabaseAbstract.Folder = Path.Combine(Path.GetTempPath(), "alnotro-tests-" + Guid.NewGuid().ToString("N"));
        var collection = new ServiceCollection();
        collection.AddSingleton<Database>();
        collection.AddSingleton<ContactsDatabase>();
        collection.AddSingleton<GroupsDatabase>();
        collection.AddSingleton<OpportunitiesDatabase>();
        collection.AddSingleton<LogsDatabase>();
        collection.AddSingleton<NorrerenRestService>();
        collection.AddSingleton<LayoutsRestService>();
        collection.AddSingleton<IActAPIRestService, ActAPIRestService>();
        collection.AddSingleton<SupportRestService>();
        collection.AddSingleton<ActSyncService>();
        collection.AddSingleton<ActSyncServiceViewModel>();
        collection.AddSingleton<Settings>();
        collection.AddSingleton<PreferencesAll>();
        collection.AddSingleton<ActServerSettingsAll>();
        collection.AddSingleton<Contacts>();
        collection.AddSingleton<Groups>();
        collection.AddSingleton<GroupsContacts>();
        collection.AddSingleton<Opportunities>();
        collection.AddSingleton<Products>();
        collection.AddSingleton<Buckets>();
        collection.AddSingleton<SavedFilters>();
        collection.AddSingleton<OpportunitiesProducts>();
        collection.AddSingleton<Logs>();
        collection.AddSingleton<Layouts>();
        var provider = collection.BuildServiceProvider();
        Champ.Core.Services.Use(provider);
        var act = provider.GetRequiredService<ActServerSettingsAll>();
        act.Url = Act.Url;
        act.Database = "Demo";
        act.UserName = "chris";
        act.Password = "secret";
        return provider;
    }
}
