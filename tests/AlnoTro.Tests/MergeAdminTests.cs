using System.IO.Compression;
using AlnoTro.MAUI7;
using AlnoTro.MAUI7.MergeAdmin;
using CommunityToolkit.Maui.Storage;
using Newtonsoft.Json.Linq;
using Xunit;
using Contacts = AlnoTro.MAUI7.Contacts;

namespace AlnoTro.Tests;

[Collection("app")]
public class MergeAdminTests
{
    private readonly FakeActApi api = new();

    public MergeAdminTests()
    {
        TestApp.Act.Handler = api.Handle;
    }

    private static FileRecord<Contact, ContactShort> Record(Contact item, params Criteria[] criterias) =>
        new(item, new ImportDefinition { Criterias = criterias, EndPoint = "contacts", MatchingOrderBy = "fullName" }, TestApp.Get<Contacts>());

    [Fact]
    public async Task AnImportedRecordIsMatchedWithActRecordsAndLocalCopiesWin()
    {
        var contacts = TestApp.Get<Contacts>();
        await contacts.Insert(new Contact { id = "m1", fullName = "Local Copy", emailAddress = "pat@example.org" });
        api.Of("contacts").Add(new JObject { ["id"] = "m1", ["fullName"] = "Remote", ["emailAddress"] = "pat@example.org" });
        api.Of("contacts").Add(new JObject { ["id"] = "m2", ["fullName"] = "Other", ["emailAddress"] = "pat@example.org" });
        var imported = new Contact { emailAddress = "pat@example.org" };
        var matcher = new CriteriasMatcher<Contact, ContactShort>(Record(imported,
            new Criteria { LogicalOperator = OperatorEnum.EqualTo, PropertyName = nameof(Contact.emailAddress), ColumnName = "E-mail" }));

        var match = await matcher.Match();

        Assert.True(match, match.ErrorMessage);
        Assert.Equal(["Local Copy", "Other"], match.Data.Select(c => c.fullName).OrderBy(n => n));
        var get = TestApp.Act.Requests.Last(r => r.Path == "/api/contacts");
        Assert.Contains("emailAddress='pat@example.org'", get.Query);
        Assert.Contains("$top=50", get.Query);
    }

    [Fact]
    public async Task MatchedRecordsAreExportedToAWorkbookInThePickedFolder()
    {
        var contacts = TestApp.Get<Contacts>();
        await contacts.Insert(new Contact { id = "x1", fullName = "Export Me", company = "Acme" });
        var folder = Directory.CreateTempSubdirectory().FullName;
        FolderPicker.PickedFolder = folder;
        var request = new ItemFiltersRequest<Contact>(perPage: 1000)
            .WithDownstreamFilter(new PropertySearchFilter<Contact>(typeof(Contact).GetProperty(nameof(Contact.company)), "company", "Acme", Telerik.Maui.Data.TextOperator.IsEqualTo));

        var export = await new ContactsExporter(request).Export();

        Assert.True(export, export.ErrorMessage);
        var file = Assert.Single(Directory.GetFiles(folder));
        using var zip = ZipFile.OpenRead(file);
        using var reader = new StreamReader(zip.GetEntry("xl/worksheets/sheet1.xml")!.Open());
        var sheet = reader.ReadToEnd();
        Assert.Contains(">fullName<", sheet);
        Assert.Contains(">Export Me<", sheet);
        Assert.Equal(2, sheet.Split("<row ").Length - 1);
    }

    [Fact]
    public async Task ExportingAgainReplacesALargerEarlierWorkbook()
    {
        var contacts = TestApp.Get<Contacts>();
        await contacts.Insert(new Contact { id = "x2", fullName = "Export Again", company = "Initech" });
        var folder = Directory.CreateTempSubdirectory().FullName;
        FolderPicker.PickedFolder = folder;
        IItemFiltersRequest<Contact> Request() => new ItemFiltersRequest<Contact>(perPage: 1000)
            .WithDownstreamFilter(new PropertySearchFilter<Contact>(typeof(Contact).GetProperty(nameof(Contact.company)), "company", "Initech", Telerik.Maui.Data.TextOperator.IsEqualTo));
        Assert.True(await new ContactsExporter(Request()).Export());
        var file = Assert.Single(Directory.GetFiles(folder));
        var length = new FileInfo(file).Length;
        File.AppendAllText(file, new string('x', 100_000));

        var export = await new ContactsExporter(Request()).Export();

        Assert.True(export, export.ErrorMessage);
        Assert.Equal(length, new FileInfo(file).Length);
        using var zip = ZipFile.OpenRead(file);
        using var reader = new StreamReader(zip.GetEntry("xl/worksheets/sheet1.xml")!.Open());
        Assert.Contains(">Export Again<", reader.ReadToEnd());
    }
}
