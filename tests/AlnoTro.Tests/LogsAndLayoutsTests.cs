using AlnoTro.MAUI7;
using Champ.Core;
using Newtonsoft.Json.Linq;
using Norreren.ContactManager.ObjectModel;
using Xunit;
using Layout = AlnoTro.MAUI7.Layout;

namespace AlnoTro.Tests;

[Collection("app")]
public class LogsAndLayoutsTests
{
    [Fact]
    public async Task LogsAreKeptInTheLogTableAndShippedInDateOrder()
    {
        var logs = TestApp.Get<Logs>();
        using var server = new FakeServer { Handler = (m, p, q, b) => (200, "\"ok\"") };
        PELTERIAServerSettings.Url = server.Url;
        PELTERIAServerSettings.UsePELTERIALogging = true;
        foreach (var old in (await logs.All()).Data) await logs.Delete(old);
        await logs.Insert(new Log("Sync", "second") { Date = new DateTime(2026, 1, 2) });
        await logs.Insert(new Log("Sync", "first") { Date = new DateTime(2026, 1, 1) });

        var shipped = await logs.Ship();

        Assert.True(shipped, shipped.ErrorMessage);
        Assert.Equal(2, shipped.Data);
        var request = Assert.Single(server.Requests);
        Assert.EndsWith(SubscriberShipLogsRequest.Action, request.Path);
        var sent = (JArray)JObject.Parse(request.Body)["Logs"];
        Assert.Equal(["first", "second"], sent.Select(l => (string)l["Text"]));
    }

    [Fact]
    public async Task LayoutsAreSavedOnTheServerThroughTheirHooks()
    {
        using var server = new FakeServer();
        server.Handler = (m, p, q, b) =>
        {
            var layout = JObject.Parse(b)["Layout"];
            return (200, new JObject { ["status"] = "ok", ["data"] = new JObject { ["Layout"] = layout } }.ToString());
        };
        ServerInfo.SetServer(MAUI.Runtime, server.Url, "key-1");
        TestApp.Get<NorrerenRestService>();
        var layout = new Layout { GlobalId = "L1", Name = "Contact detail", ItemType = nameof(Contact), Json = "[]" };

        var created = await TestApp.Get<LayoutsRestService>().Create(layout);

        Assert.True(created, created.ErrorMessage);
        Assert.Equal("Contact detail", created.Data.Layout.Name);
        var request = Assert.Single(server.Requests);
        Assert.Contains(Norreren.ContactManager.ObjectModel.Requests.CreateLayout.HOOK, request.Path);
        Assert.Contains("key-1", request.Headers.AllKeys.Select(k => request.Headers[k]));
    }
}
