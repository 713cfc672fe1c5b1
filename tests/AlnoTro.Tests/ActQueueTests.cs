using AlnoTro.MAUI7;
using Champ.Core;
using CommunityToolkit.Mvvm.Input;
using Newtonsoft.Json.Linq;
using Xunit;

namespace AlnoTro.Tests;

[Collection("app")]
public class ActQueueTests
{
    private readonly FakeActApi api = new();

    public ActQueueTests()
    {
        TestApp.Act.Handler = api.Handle;
    }

    [Fact]
    public async Task ChangesMadeOfflineAreQueuedAndReplayedAgainstTheActWebApi()
    {
        var groups = TestApp.Get<Groups>();
        api.IsDown = true;
        var group = new Group { name = "Golfers" };

        var create = await groups.CreateAndPush(group);

        Assert.False(create);
        Assert.Equal(QueueStatuses.Queued, group.QueueStatus);
        Assert.Equal(QueueTypes.Create, group.QueueType);
        Assert.Equal(1, groups.Queues.Stats.Queued);
        var note = Assert.Single(await groups.GetNotifications());
        Assert.Contains("503", note.Text);

        api.IsDown = false;
        await groups.PushQueues();

        var stored = (await groups.Get(group.Id)).Data;
        var remote = Assert.Single(api.Of("groups"));
        Assert.Equal((string)remote["id"], stored.id);
        Assert.Equal(QueueStatuses.Pushed, stored.QueueStatus);
        Assert.Equal(0, groups.Queues.Stats.Queued);

        stored.description = "Thursday league";
        Assert.True(await groups.UpdateAndPush(stored));
        Assert.Equal("Thursday league", (string)remote["description"]);

        Assert.True(await groups.DeleteAndPush(stored));
        Assert.Empty(api.Of("groups"));
        Assert.False(await groups.Get(group.Id));
    }

    [Fact]
    public async Task AChangeOfARecordReadFromTheStoreReplacesItsQueuedChange()
    {
        var groups = TestApp.Get<Groups>();
        var group = new Group { name = "Darts" };
        await groups.CreateAndPush(group);
        api.IsDown = true;
        Func<Task<AsyncResult<Group>>>[] reads = [() => groups.GetByActId(group.id), () => groups.Get(group.Id), () => groups.GetByActId(group.id)];
        foreach (var read in reads)
        {
            var stored = (await read()).Data;
            stored.description += "+";
            await groups.UpdateAndPush(stored);
        }
        Task<List<QueuedItem<Group>>> Rows() => groups.Database.Query<QueuedItem<Group>>("ItemType = ? AND ItemId = ?", "Group", group.Id);

        Assert.Single(await Rows());
        api.IsDown = false;
        await groups.PushQueues();
        Assert.Empty(await Rows());
        Assert.Equal("+++", (string)api.Of("groups").Single()["description"]);
        await groups.DeleteAndPush((await groups.Get(group.Id)).Data);
    }

    [Fact]
    public async Task AQueuedContactAndAQueuedCompanyOfOneStoreKeepTheirOwnChanges()
    {
        var contacts = TestApp.Get<Contacts>();
        var companies = TestApp.Get<Companies>();
        TestApp.Act.Handler = (m, p, q, b) => (500, "refused");
        var contact = new Contact { fullName = "Ann Lee" };
        await contacts.CreateAndPush(contact);
        api.IsDown = true;
        TestApp.Act.Handler = api.Handle;
        // Both stores number their records from one: a company queued with the contact's number.
        Company company;
        do await companies.CreateAndPush(company = new Company { name = "Acme" });
        while (company.Id < contact.Id);

        var note = (await contacts.GetNotifications()).Single(n => n.Text.StartsWith("Ann Lee"));

        Assert.Contains("500", note.Text);
    }

    [Fact]
    public async Task AFailedChangeIsRetriedOrClearedFromItsNotification()
    {
        var groups = TestApp.Get<Groups>();
        api.IsDown = true;
        var retried = new Group { name = "Retry me" };
        var cleared = new Group { name = "Clear me" };
        await groups.CreateAndPush(retried);
        await groups.CreateAndPush(cleared);
        api.IsDown = false;
        var notes = (await groups.GetNotifications()).Cast<ActQueuedItemNotification<Group>>().ToList();
        var cleaned = 0;
        foreach (var note in notes) note.OnCleared = () => { cleaned++; return Task.CompletedTask; };
        AsyncRelayCommand Action(INotification note, string text) => (AsyncRelayCommand)note.Menu.Single(m => m.Text == text).Command;

        await Action(notes.Single(n => n.Text.StartsWith("Retry me")), "Retry").ExecuteAsync(null);
        await Action(notes.Single(n => n.Text.StartsWith("Clear me")), "Clear").ExecuteAsync(null);

        Assert.Equal("Retry me", (string)Assert.Single(api.Of("groups"))["name"]);
        Assert.False(await groups.Get(cleared.Id));
        Assert.Equal(2, cleaned);
        Assert.Empty(await groups.GetNotifications());
        await groups.DeleteAndPush((await groups.Get(retried.Id)).Data);
    }
}
