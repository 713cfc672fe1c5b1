using AlnoTro.MAUI7;
using Champ.Core;
using Xunit;

namespace AlnoTro.Tests;

/// <summary>Deleting through the item menu. Its confirmation is a platform dialog, which has no
/// platform here: the tests take the menu's items and its delete past the dialog.</summary>
[Collection("app")]
public class ItemCommandMenuTests
{
    private sealed class Menu<T>(IItems<T> master, T item) : ItemCommandMenu<T>(master, item) where T : Item
    {
        public Task<ItemCommand<T>[]> Items() => MenuItemsGetter();
        public Task<AsyncResult> DeleteConfirmed(T item) => Delete(item);
    }

    [Fact]
    public async Task ARecordIsDeletedThroughItsMenu()
    {
        var deals = TestApp.Get<Opportunities>();
        var deal = (await deals.Insert(new Opportunity { name = "Old deal" })).Data;
        var menu = new Menu<Opportunity>(deals, deal);

        var delete = Assert.Single(await menu.Items());
        Assert.Equal(Localization.StringTable.ITEMCOMMANDMENU_MENUITEMSGETTER_DELETE(), delete.Label);
        Assert.Equal(ToolbarItemOrder.Secondary, delete.ToolbarOrder);
        Assert.True(await menu.DeleteConfirmed(deal));

        Assert.False(await deals.Get(deal.Id));
    }

    [Fact]
    public async Task NoDeleteIsOfferedWhereTheListForbidsItOrTheRecordIsNew()
    {
        var logs = TestApp.Get<Logs>();
        var log = (await logs.Insert(new Log("Test", "kept"))).Data;

        Assert.Empty(await new Menu<Log>(logs, log).Items());
        Assert.Empty(await new Menu<Opportunity>(TestApp.Get<Opportunities>(), new Opportunity()).GetToolbarItems(() => null));
    }
}
