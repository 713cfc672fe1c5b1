using AlnoTro.MAUI7;
using Champ.Core;
using Newtonsoft.Json.Linq;
using Norreren.ContactManager.ObjectModel;
using AlnoTro.MAUI7.Controls;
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
    public async Task LinesLoggedAtOnceIntoANewStoreAreAllKept()
    {
        var folder = Path.GetDirectoryName(TestApp.Get<LogsDatabase>().Connection.DatabasePath);
        DatabaseAbstract.Folder = Path.Combine(folder, "new-store");
        var logs = new Logs(new LogsDatabase());
        _ = logs.Database.Connection;
        DatabaseAbstract.Folder = folder;

        // The app logs without waiting (Extensions.Log), so two lines are written at the same time.
        var written = await Task.Run(() => Task.WhenAll(logs.Insert(new Log("Sync", "first")), logs.Insert(new Log("Sync", "second"))));

        Assert.All(written, w => Assert.True(w, w.ErrorMessage));
        Assert.Equal(2, (await logs.All()).Data.Count);
    }

    [Fact]
    public async Task ALayoutEditedInTheLayoutEditorIsSavedOnTheServerAndKept()
    {
        using var server = new FakeServer();
        server.Handler = (m, p, q, b) =>
        {
            var layout = (JObject)JObject.Parse(b)["Layout"];
            layout["GlobalId"] = "L-" + layout["Name"];
            return (200, new JObject { ["status"] = "ok", ["data"] = new JObject { ["Layout"] = layout } }.ToString());
        };
        ServerInfo.SetServer(MAUI.Runtime, server.Url, "key-1");
        TestApp.Get<NorrerenRestService>();
        var layout = new Layout { Name = "Contact detail", ItemType = nameof(Contact) };
        var model = new ItemFormLayoutEditorModel(layout, [new FormLayoutCategory("General") { Fields = [new FormLayoutField("fullName")] }], TestApp.Get<LayoutsRestService>(), TestApp.Get<Layouts>());
        var editor = new ItemFormLayoutEditor3(model);
        Telerik.Maui.Controls.ToolbarItem Button(string text) =>
            editor.GetVisualTreeDescendants().OfType<Telerik.Maui.Controls.ButtonToolbarItem>().Single(b => b.Text == text);

        Button("Add Category").Tap();
        Button("Save Changes").Tap();
        for (int i = 0; i < 100 && layout.IsNew(); i++) await Task.Delay(20);

        Assert.Equal("L-Contact detail", layout.GlobalId);
        var request = Assert.Single(server.Requests);
        Assert.Contains(Norreren.ContactManager.ObjectModel.Requests.CreateLayout.HOOK, request.Path);
        Assert.Contains("key-1", request.Headers.AllKeys.Select(k => request.Headers[k]));
        var stored = (await TestApp.Get<Layouts>().Get(layout.Id)).Data;
        Assert.Contains("Category 2", stored.Json);
    }
}
