using AlnoTro.MAUI7;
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
}
