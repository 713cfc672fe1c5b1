using AlnoTro.MAUI7;
using Champ.Module.Do;
using CommunityToolkit.Maui.Alerts;
using CommunityToolkit.Mvvm.Input;
using Newtonsoft.Json.Linq;
using Xunit;

namespace AlnoTro.Tests;

[Collection("app")]
public class ListPageTests
{
    private static async Task<Opportunities> Deals(int count)
    {
        var deals = TestApp.Get<Opportunities>();
        foreach (var old in (await deals.All()).Data) await deals.Delete(old);
        await deals.InsertMany(Enumerable.Range(0, count).Select(i => new Opportunity { name = $"Deal {i:0000}" + (i % 100 == 7 ? " golf" : "") }).ToArray());
        return deals;
    }

    [Fact]
    public async Task TheListIsShownPageByPageAndFilteredBySearch()
    {
        var page = new OpportunitiesTilePageViewModel(await Deals(1001));

        await page.OnAppearing();

        Assert.Equal(1001, page.NumberOfRecords);
        Assert.Equal(3, page.NumberOfPages);
        Assert.Equal(500, page.ItemsSource.Count);
        Assert.True(page.IsFirstPage);
        await Next(page);
        await Next(page);
        Assert.Equal(2, page.CurrentPage);
        Assert.Equal("Deal 1000", Assert.Single(page.ItemsSource.Cast<OpportunityShort>()).Name);
        Assert.True(page.IsLastPage);
        await Next(page);
        Assert.Equal(2, page.CurrentPage);

        await page.WithExhaustiveSearch("golf");

        Assert.Equal(0, page.CurrentPage);
        Assert.Equal(10, page.NumberOfRecords);
        Assert.All(page.ItemsSource.Cast<OpportunityShort>(), o => Assert.EndsWith("golf", o.Name));
        var search = Assert.Single(page.SelectedFilters);
        await ((IAsyncRelayCommand)page.RemoveFilterCommand).ExecuteAsync(search);
        Assert.Equal(1001, page.NumberOfRecords);
        Assert.Empty(page.SelectedFilters);
    }

    [Fact]
    public async Task TheFiltersOfAListAreSavedUnderAName()
    {
        var page = new OpportunitiesTilePageViewModel(await Deals(20));
        await page.OnAppearing();
        await page.WithExhaustiveSearch("golf");
        Input.Asker = input => Task.FromResult(new Dictionary<string, string> { ["Name"] = "Golf deals" });

        await page.SaveFilter();

        var saved = Assert.Single((await TestApp.Get<SavedFilters>().AllFor<Opportunity>()).Data, f => f.Name == "Golf deals");
        Assert.Equal("golf", Assert.Single(saved.Filters).Value);
        Assert.Contains("Filter 'Golf deals' saved.", Toast.Shown);
        Assert.True(page.ContainsSavedFilters);
    }

    [Fact]
    public async Task TheMenusSearchListsTheContactsHoldingTheWords()
    {
        var api = new FakeActApi();
        api.Of("contacts").AddRange([new JObject { ["id"] = "s1", ["fullName"] = "Zelda Quist" }, new JObject { ["id"] = "s2", ["fullName"] = "Bob Plain" }]);
        TestApp.Act.Handler = api.Handle;
        Assert.True(await TestApp.Get<ActSyncServiceViewModel>().Sync());
        var menu = TestApp.Get<MainFlyoutPage>().ViewModel;

        menu.CurrentSearch = "Quist";
        await ((IAsyncRelayCommand)menu.SearchCommand).ExecuteAsync(null);
        var shown = (IMasterViewModel)menu.NavigationPage.CurrentPage.BindingContext;
        // With no platform the page does not appear by itself: the test tells its view model, as the host does.
        await ((ContentViewModel)shown).OnAppearing();

        Assert.Equal("Zelda Quist", Assert.Single(shown.ItemsSource.Cast<ContactShort>()).Name);
    }

    /// <summary>A list whose first load fails, as when its store cannot be read for a moment.</summary>
    private sealed class DealsFailingOnce(Opportunities master) : OpportunitiesTilePageViewModel(master)
    {
        private bool failed;

        protected override async Task DelayRefresh()
        {
            await base.DelayRefresh();
            if (failed) return;
            failed = true;
            throw new IOException("The store is busy.");
        }
    }

    [Fact]
    public async Task AListWhoseLoadFailedLoadsOnTheNextRefresh()
    {
        var page = new DealsFailingOnce(await Deals(3));
        await Assert.ThrowsAsync<IOException>(() => page.OnAppearing());

        await page.Refresh();

        Assert.Equal(3, page.ItemsSource.Count);
        Assert.False(page.IsLoading);
    }

    [Fact]
    public async Task AfterManyRecordsAreRemovedThePagerMovesToTheLastPage()
    {
        var deals = await Deals(1001);
        var page = new OpportunitiesTilePageViewModel(deals);
        await page.OnAppearing();
        await Next(page);
        await Next(page);
        foreach (var deal in (await deals.All()).Data.Take(600)) await deals.Delete(deal);
        await page.Refresh();

        await page.CorrectPagerAsync();

        Assert.Equal(0, page.CurrentPage);
        Assert.Equal(401, page.ItemsSource.Count);
    }

    private static Task Next(OpportunitiesTilePageViewModel page) => ((IAsyncRelayCommand)page.NextPageCommand).ExecuteAsync(null);
}
