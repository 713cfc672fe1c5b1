using AlnoTro.MAUI7;
using AlnoTro.MAUI7.MergeAdmin;
using Champ.Core;
using CommunityToolkit.Maui.Storage;
using Newtonsoft.Json.Linq;
using Xunit;
using Contacts = AlnoTro.MAUI7.Contacts;
using Layout = AlnoTro.MAUI7.Layout;

namespace AlnoTro.Tests;

/// <summary>The rules and error paths of Merge Admin's matching, the sync's push, logging, layouts and export.</summary>
[Collection("app")]
public class RuleTests
{
    private readonly FakeActApi api = new();

    public RuleTests()
    {
        TestApp.Act.Handler = api.Handle;
    }

    [Fact]
    public void CriteriaQueriesQuoteTheirValuesAndRefuseWhatTheyCannotBuild()
    {
        var contact = new Contact { lastName = "O'Neil", company = "" };
        Criteria By(OperatorEnum op, string property) => new() { LogicalOperator = op, PropertyName = property, ColumnName = "Column" };

        var equal = By(OperatorEnum.EqualTo, nameof(Contact.lastName)).ToQuery(contact);
        Assert.True(equal);
        Assert.Equal("lastName='O''Neil'", equal.Query);
        Assert.Equal("Instr(lastName,'O''Neil') > 0", By(OperatorEnum.Contains, nameof(Contact.lastName)).ToQuery(contact).Query);
        Assert.False(By(OperatorEnum.None, nameof(Contact.lastName)).ToQuery(contact));
        Assert.False(By(OperatorEnum.EqualTo, nameof(Contact.company)).ToQuery(contact));
        Assert.Contains("no property 'nickName'", By(OperatorEnum.EqualTo, "nickName").ToQuery(contact).ErrorMessage);
        Assert.False(new Criteria { LogicalOperator = OperatorEnum.EqualTo, PropertyName = nameof(Contact.lastName) }.IsValid());
    }

    [Fact]
    public void ACriterionOnAWholeNumberBecomesAFilter()
    {
        var criteria = new Criteria { LogicalOperator = OperatorEnum.GreaterThan, PropertyName = nameof(Opportunity.status), ColumnName = "Status" };

        var filter = criteria.ToFilter(new Opportunity { status = 2 });

        Assert.True(filter, filter.ErrorMessage);
    }

    [Fact]
    public async Task AMatchWithAFailingCriterionSendsNoSearch()
    {
        var before = TestApp.Act.Requests.Count;
        var record = new FileRecord<Contact, ContactShort>(new Contact { lastName = "Smith" },
            new ImportDefinition { EndPoint = "contacts", Criterias = [new Criteria { LogicalOperator = OperatorEnum.EqualTo, PropertyName = nameof(Contact.lastName), ColumnName = "Last" }, new Criteria { LogicalOperator = OperatorEnum.EqualTo, PropertyName = nameof(Contact.emailAddress), ColumnName = "E-mail" }] },
            TestApp.Get<Contacts>());

        var match = await new CriteriasMatcher<Contact, ContactShort>(record).Match();

        Assert.False(match);
        Assert.Contains("1", match.ErrorMessage);
        Assert.Equal(before, TestApp.Act.Requests.Count);
    }

    [Fact]
    public async Task AFailedPushKeepsTheChangeQueuedWithTheServersReply()
    {
        var groups = TestApp.Get<Groups>();
        TestApp.Act.Handler = (m, p, q, b) => m == "POST" ? (400, "{\"message\":\"name is required\"}") : api.Handle(m, p, q, b);
        var group = new Group { name = "" };

        var pushed = await groups.CreateAndPush(group);

        Assert.False(pushed);
        var queued = Assert.IsType<QueuedItem<Group>>(group.Queue);
        Assert.Contains("400", queued.ErrorMessage);
        Assert.Contains("\"message\": \"name is required\"", queued.RawServerResponse);
        Assert.NotNull(queued.ErrorAt);
        Assert.Equal(QueueStatuses.Queued, (await groups.Get(group.Id)).Data.QueueStatus);

        group.name = "Renamed";
        await groups.UpdateAndPush(group);
        Assert.Equal(QueueTypes.Create, group.QueueType);
        await group.Dequeue();
        await groups.Delete(group);

        TestApp.Act.Handler = api.Handle;
        var neverPushed = new Group { name = "Local only" };
        TestApp.Act.Handler = (m, p, q, b) => (503, "down");
        await groups.CreateAndPush(neverPushed);
        var requests = TestApp.Act.Requests.Count;
        Assert.True(await groups.DeleteAndPush(neverPushed));
        Assert.Equal(requests, TestApp.Act.Requests.Count);
        Assert.False(await groups.Get(neverPushed.Id));
        TestApp.Act.Handler = api.Handle;
    }

    [Fact]
    public async Task LogsAreShippedOnlyWhenServerLoggingIsOnAndOldOnesAreCleaned()
    {
        var logs = TestApp.Get<Logs>();
        foreach (var old in (await logs.All()).Data) await logs.Delete(old);
        using var server = new FakeServer { Handler = (m, p, q, b) => (500, "down") };
        PELTERIAServerSettings.Url = server.Url;
        await logs.Insert(new Log("Sync", "recent"));
        await logs.Insert(new Log("Sync", "old") { Day = DateTime.Today.AddDays(-20).Ticks });

        PELTERIAServerSettings.UsePELTERIALogging = false;
        var off = await logs.Ship();
        Assert.True(off);
        Assert.Equal(0, off.Data);
        Assert.Empty(server.Requests);

        PELTERIAServerSettings.UsePELTERIALogging = true;
        Assert.False(await logs.Ship());

        await logs.Clean();
        Assert.Equal(["recent"], (await logs.All()).Data.Where(l => l.Category == "Sync").Select(l => l.Text));
    }

    [Fact]
    public async Task LayoutRepliesThatFailOrHoldAnInvalidLayoutAreFailures()
    {
        using var server = new FakeServer();
        ServerInfo.SetServer(MAUI.Runtime, server.Url, "key-1");
        TestApp.Get<NorrerenRestService>();
        var layouts = TestApp.Get<LayoutsRestService>();
        var layout = new Layout { GlobalId = "L9", Name = "Broken", ItemType = nameof(Contact) };

        server.Handler = (m, p, q, b) => (200, new JObject { ["status"] = Localization.StringTable.ErrorStatus(), ["message"] = "layout locked" }.ToString());
        var locked = await layouts.Update(layout);
        Assert.False(locked);
        Assert.Equal("layout locked", locked.ErrorMessage);

        server.Handler = (m, p, q, b) => (200, new JObject { ["status"] = "ok", ["data"] = new JObject { ["Layout"] = new JObject { ["Name"] = "No type" } } }.ToString());
        var invalid = await layouts.Update(layout);
        Assert.False(invalid);
        Assert.Equal(XF.Resources.ERROR_MISSING_LAYOUT, invalid.ErrorMessage);
    }

    [Fact]
    public async Task AnExportWithNoFolderPickedWritesNothing()
    {
        FolderPicker.PickedFolder = null;

        var export = await new ContactsExporter(new ItemFiltersRequest<Contact>()).Export();

        Assert.False(export);
        Assert.Equal(SAM.AdminPanel.Resources.Strings.AppResources_Common_FileSelectionNoneSelected_Error, export.ErrorMessage);
    }
}
