using AlnoTro.MAUI7;
using AlnoTro.MAUI7.Views;
using CommunityToolkit.Mvvm.Input;
using Newtonsoft.Json.Linq;
using Xunit;
using Contacts = AlnoTro.MAUI7.Contacts;

namespace AlnoTro.Tests;

[Collection("app")]
public class SyncTests
{
    private readonly FakeActApi api = new();

    public SyncTests()
    {
        TestApp.Act.Handler = api.Handle;
    }

    private void AddContacts(int count)
    {
        for (int i = 0; i < count; i++)
            api.Of("contacts").Add(new JObject { ["id"] = "c" + i, ["fullName"] = "Contact " + i });
    }

    [Fact]
    public async Task MultiContactsSyncPullsEveryPageAndCachesGroupLinksWhileItRuns()
    {
        AddContacts(5);
        var links = TestApp.Get<GroupsContacts>();
        var cachingSeen = new List<bool>();
        TestApp.Act.Handler = (m, p, q, b) =>
        {
            if (p == "/api/contacts") cachingSeen.Add(links.IsCaching);
            return api.Handle(m, p, q, b);
        };
        var contacts = TestApp.Get<Contacts>();
        var sync = new MultiContactsSync { PageSize = 2 };

        var run = await sync.Run();
        Assert.True(run, run.ErrorMessage);

        foreach (var i in Enumerable.Range(0, 5))
            Assert.True(await contacts.GetByActId("c" + i));
        Assert.Equal(5, sync.Done);
        Assert.Equal(1, sync.Progress);
        Assert.All(cachingSeen, Assert.True);
        Assert.False(links.IsCaching);
    }

    [Fact]
    public async Task TheAppOpensOnTheSplashWhoseSyncNowPullsFromActAndContinueOpensTheMainPage()
    {
        AddContacts(3);
        api.Of("groups").Add(new JObject { ["id"] = "g1", ["name"] = "Golfers" });
        var window = (Window)TestApp.Get<IApplication>().CreateWindow(null);
        var splash = (SplashPageViewModel)Assert.IsType<SplashPage>(window.Page).BindingContext;
        var titles = new List<string>();
        splash.PropertyChanged += (s, e) =>
        {
            if (e.PropertyName == nameof(SplashPageViewModel.CurrentMessage) && splash.CurrentMessage != null)
                titles.Add(splash.CurrentMessage);
        };

        await ((IAsyncRelayCommand)splash.SyncNowCommand).ExecuteAsync(null);

        Assert.Equal(1, splash.Progress);
        Assert.Equal(["Contact", "Group", "Opportunity", "Note", "Activity"], titles);
        Assert.Null(splash.CurrentMessage);
        Assert.True(await TestApp.Get<Groups>().GetByActId("g1"));
        splash.ContinueCommand.Execute(null);
        Assert.IsType<MainFlyoutPage>(window.Page);
    }

    [Fact]
    public async Task TheSyncPullsNotesAndActivities()
    {
        api.Of("notes").Add(new JObject { ["id"] = "n1", ["noteText"] = "Asked for a quote" });
        api.Of("activities").Add(new JObject { ["id"] = "a1", ["subject"] = "Lunch with Zelda" });

        Assert.True(await TestApp.Get<ActSyncServiceViewModel>().Sync());

        var notesPage = TestApp.Get<NotesTilePageViewModel>();
        await notesPage.OnAppearing();
        Assert.Contains("Asked for a quote", notesPage.ItemsSource.Cast<NoteShort>().Select(n => n.Name));
        Assert.Equal("Lunch with Zelda", (await TestApp.Get<Activities>().GetByActId("a1")).Data.subject);
    }

    [Fact]
    public async Task TheSyncSendsQueuedChangesFirstAndARecordWithAChangeStillQueuedKeepsIt()
    {
        api.Of("groups").Add(new JObject { ["id"] = "g3", ["name"] = "Chess club" });
        var sync = TestApp.Get<ActSyncServiceViewModel>();
        var groups = TestApp.Get<Groups>();
        await sync.Sync();
        var group = (await groups.GetByActId("g3")).Data;
        group.description = "Mondays";
        TestApp.Act.Handler = (m, p, q, b) => m == "PATCH" ? (500, "refused") : api.Handle(m, p, q, b);
        await groups.UpdateAndPush(group);

        await sync.Sync();
        Assert.Equal("Mondays", (await groups.GetByActId("g3")).Data.description);

        TestApp.Act.Handler = api.Handle;
        await sync.Sync();
        Assert.Equal("Mondays", (string)api.Of("groups").Single(g => (string)g["id"] == "g3")["description"]);
    }

    [Fact]
    public async Task SyncNowSendsQueuedCompaniesAndNewActivitiesToo()
    {
        api.IsDown = true;
        await TestApp.Get<Companies>().CreateAndPush(new Company { name = "Initech" });
        var activities = TestApp.Get<CreatableActivities>();
        var activity = await activities.GetCreatorItem();
        activity.subject = "Demo at Initech";
        await activities.CreateAndPush(activity);
        api.IsDown = false;

        Assert.True(await TestApp.Get<ActSyncServiceViewModel>().Sync());

        Assert.Contains("Initech", api.Of("companies").Select(c => (string)c["name"]));
        Assert.Contains("Demo at Initech", api.Of("activities").Select(a => (string)a["subject"]));
    }

    [Fact]
    public async Task AFailedPullIsShownAndTheOtherPartsStillRun()
    {
        api.Of("groups").Add(new JObject { ["id"] = "g2", ["name"] = "Bowlers" });
        TestApp.Act.Handler = (m, p, q, b) => p == "/api/contacts" ? (500, "broken") : api.Handle(m, p, q, b);
        var sync = TestApp.Get<ActSyncServiceViewModel>();

        Assert.False(await sync.Sync());

        Assert.Contains("500", sync.CurrentMessage);
        Assert.Contains("500", sync.Items[0].ErrorMessage);
        Assert.True(await TestApp.Get<Groups>().GetByActId("g2"));
    }
}
