/*
 * Builds the command menu for a single item. MenuItemsGetter yields the list of ItemCommand
 * objects; by default that is only a secondary delete command, added when the master's views allow
 * deletion. Show turns that list into popup buttons, GetToolbarItems into MAUI toolbar items and
 * GetTelerikToolbarItems into Telerik toolbar items. Subclasses change the commands by overriding
 * MenuItemsGetter, IsDeletable, Delete and GetTitle. Deleting goes through a confirmation alert, a
 * context loader and the master's Delete, then either context.OnDelete or an error alert.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Layouts;
using Microsoft.Maui.Storage;
using Telerik.Maui.Controls;
using CommunityToolkit.Maui.Alerts;
using CommunityToolkit.Maui.Markup;
using Champ.Core;
using Localization;
using Button = Microsoft.Maui.Controls.Button;
using ToolbarItem = Microsoft.Maui.Controls.ToolbarItem;

namespace AlnoTro.MAUI7;

/// <summary>
/// Both the collection and the item the commands act on are fixed at construction.
/// </summary>
public class ItemCommandMenu<T> where T : Item {
    readonly IItems<T> master;
    readonly T item;

    public ItemCommandMenu(IItems<T> master, T item) {
        this.master = master;
        this.item = item;
    }
    
    virtual protected string GetTitle()
    {
        return StringTable.ITEMCOMMANDMENU_GETTITLE_OPTIONS();
    }

    protected T Item { get {return this.item;}}
    
    /// <summary>
    /// Returns all the menu items.
    /// </summary>
    virtual protected Task<ItemCommand<T>[]> MenuItemsGetter() 
    {
        // The list starts empty, so with deletion disabled there are no commands and Show passes
        // an empty button array to DisplayMenu.
        List<ItemCommand<T>> returnvalue = new List<ItemCommand<T>>();

        // The lambda receives the item the command is invoked with, together with the execution
        // context, and forwards both to the confirm-then-delete flow.
        if (this.IsDeletable())
            returnvalue.Add( new ItemCommand<T>(StringTable.ITEMCOMMANDMENU_MENUITEMSGETTER_DELETE(), Images.ToolbarIcons.Delete, 
                (item, context) => this.ConfirmAndDelete(item, context)
                    ).AsSecondary()
                );
        
        return Task.FromResult(returnvalue.ToArray());
    }

    virtual protected bool IsDeletable()
    {
        // Whether delete is offered comes from the master's view settings, not from the item
        // itself.
        return this.master.Views.IsDeleteEnabled;
    }
    virtual protected Task<AsyncResult> Delete(T item)
    {
        return this.master.Delete(item);
    }

    /// <summary>
    /// Asks for confirmation, then deletes the item while showing a loader.
    /// </summary>
    private async Task ConfirmAndDelete(T item, ItemCommandExecutionContext<T> context)
    {
        // The title and the message both embed the singular title from the master's views, and
        // DisplayAlert returns true only when the yes button is chosen.
        bool confirmed = await Application.Current.MainPage.DisplayAlert(
            StringTable.ITEMCOMMANDMENU_DELETE_TITLE() + this.master.Views.GetTitleSingle(),
            StringTable.ITEMCOMMANDMENU_DELETE_MESSAGE_PREFIX() + this.master.Views.GetTitleSingle() + StringTable.ITEMCOMMANDMENU_DELETE_MESSAGE_SUFFIX(),
            StringTable.ITEMCOMMANDMENU_DELETE_YES(),
            StringTable.ITEMCOMMANDMENU_DELETE_NO());
        if (!confirmed)
            return;

        // The loader starts only after confirmation, and its returned handle is later passed to
        // FinishLoader.
        string loader = await context.StartLoader(StringTable.ITEMCOMMANDMENU_DELETE_LOADER_PREFIX() + this.master.Views.GetTitleSingle() + StringTable.ITEMCOMMANDMENU_DELETE_LOADER_SUFFIX());

        AsyncResult result = await this.Delete(item);
        // The explicit bool conversion of the result decides success: on success the context is
        // told of the removal, otherwise the result's ErrorMessage is shown.
        if ((bool)result)
            await context.OnDelete(item);
        else
            this.DisplayErrorMessage(result.ErrorMessage);

        // This runs after both the success and the failure branch, so the loader is closed either
        // way.
        await context.FinishLoader(loader);
    }

    /// <summary>
    /// Shows the additional commands.
    /// </summary>
    public async Task Show(ItemCommandExecutionContext<T> context)
    {
        if (item.Id == 0)
            return;     //Occurs if this gets called when we're capturing a new record

        List<Button> buttons = new List<Button>();

        // Commands are fetched again on every call, so an override can return a different set each
        // time.
        var menuitems = await this.MenuItemsGetter();
        foreach (ItemCommand<T> command in menuitems)
        {
            // Each button is bound to this menu's item and the given context.
            Button button = command.ToButton(this.item, context);
            buttons.Add(button);
        }

        await ControlExtensions.DisplayMenu(this.GetTitle(), buttons.ToArray());
    }
    
    /// <summary>
    /// Gets the additional menus for this item.
    /// </summary>
    public async Task<ToolbarItem[]> GetToolbarItems(Func<ItemCommandExecutionContext<T>> contextGetter)
    {
        // An item whose Id is 0 gets no toolbar items, matching the early return in Show.
        if (item.Id == 0)
            return new ToolbarItem[0];
        
        List<ToolbarItem> toolbarItems = new List<ToolbarItem>();

        var menuItems = await this.MenuItemsGetter();
        foreach (ItemCommand<T> command in menuItems)
        {
            // Each command is handed a context getter rather than a context.
            ToolbarItem? toolbarItem = command.ToToolbarItem(this.item, contextGetter);
            toolbarItems.Add(toolbarItem);
        }

        return toolbarItems.ToArray();
    }
    /// <summary>
    /// This follows the same steps as GetToolbarItems but builds Telerik toolbar items, and unlike
    /// that method it can be overridden.
    /// </summary>
    virtual public async Task<Telerik.Maui.Controls.ToolbarItem[]> GetTelerikToolbarItems (Func<ItemCommandExecutionContext<T>> contextGetter)
    {
        if (item.Id == 0)
            return new Telerik.Maui.Controls.ToolbarItem[0];
        
        List<Telerik.Maui.Controls.ToolbarItem> toolbarItems = new List<Telerik.Maui.Controls.ToolbarItem>();

        var menuItems = await this.MenuItemsGetter();
        foreach (ItemCommand<T> command in menuItems)
        {
            Telerik.Maui.Controls.ToolbarItem toolbarItem = command.ToTelerikToolbarItem(this.item, contextGetter);
            toolbarItems.Add(toolbarItem);
        }

        return toolbarItems.ToArray();
    }

    protected AsyncResult DisplayErrorMessage (string errorMessage)
    {
        // The alert is not awaited, so the method returns at once with a failed result that
        // carries the message.
        Application.Current.MainPage?.DisplayAlert(StringTable.ITEMCOMMANDMENU_DISPLAYERRORMESSAGE_ERROR(), errorMessage, StringTable.ITEMCOMMANDMENU_DISPLAYERRORMESSAGE_OK());
        return new AsyncResult(errorMessage);
    }

    protected async Task<AsyncResult> OpenPage(Page page)
    {
        // A null page yields a failed result with a localized message instead of navigating.
        if (page == null)
            return new AsyncResult(StringTable.ITEMCOMMANDMENU_OPENPAGE_NOREFERENCE());

        //And launch...
        await this.NavigateTo(page);
        return new AsyncResult(true);
    }
}
