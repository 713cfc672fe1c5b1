/*
 * Wraps an async action on an item with a label and icon, and turns it into a MAUI button, a MAUI
 * toolbar item or a Telerik toolbar item whose command runs that action. The button takes its
 * context up front and awaits the context's completion callback after the action. The toolbar
 * variants fetch a fresh context through a getter on each click and skip that callback.
 * ItemCommandExecutionContext carries the loader plus optional completion and delete callbacks,
 * each a no-op when unset.
 */
using CommunityToolkit.Mvvm.Input;
using AlnoTro.MAUI7.Controls;

namespace AlnoTro.MAUI7;

public class ItemCommand<T> where T : Item
{
    public ItemCommand(string label, ImageSource icon, Func<T, ItemCommandExecutionContext<T>, Task> execute)
    {
        Label = label;
        Execute = execute;
        Icon = icon;
    }

    public string Label { get; }

    public ImageSource Icon { get; }
    public string? Tooltip { get; private set; }

    public Func<T, ItemCommandExecutionContext<T>, Task> Execute { get; }

    /// <summary>
    /// Starts as Primary, and only AsSecondary changes it here; both toolbar conversions read it.
    /// </summary>
    public ToolbarItemOrder ToolbarOrder { get; protected set; } = ToolbarItemOrder.Primary;

    public Button ToButton(T item, ItemCommandExecutionContext<T> context)
    {
        Button button = new() { Text = Label, MinimumHeightRequest = 10, BorderWidth = 1, ImageSource = this.Icon };
        button.Command = new AsyncRelayCommand(async () =>
        {
            await Execute(item, context);
            // Reached only after Execute completes, so if Execute throws, the completion callback
            // does not run.
            await context.OnComplete();
        });
        button.Style = Styles.WhiteButtonStyle;
        return button;
    }

    public ToolbarItem ToToolbarItem(T item, Func<ItemCommandExecutionContext<T>> contextGetter)
    {
        var toolbarItem = new ToolbarItem
        {
            Text = Label,
            Order = ToolbarOrder,
            IconImageSource = Icon,
            Command = new AsyncRelayCommand(async () => await Execute(item, contextGetter()))
        };

        return toolbarItem;
    }

    public Telerik.Maui.Controls.ToolbarItem ToTelerikToolbarItem(T item, Func<ItemCommandExecutionContext<T>> contextGetter)
    {
        var toolbarItem = new Telerik.Maui.Controls.ButtonToolbarItem

        {
            Text = Label,
            ImageSource = Icon,
            Command = new AsyncRelayCommand(async () => await Execute(item, contextGetter())),
        };
        toolbarItem.Style = Styles.ImageAndTextButtonStyle;
        // Primary maps to Toolbar placement; any other order, such as Secondary, lands in
        // Overflow.
        toolbarItem.PlacementOptions = this.ToolbarOrder == ToolbarItemOrder.Primary ? Telerik.Maui.Controls.ToolbarItemPlacementOptions.Toolbar : Telerik.Maui.Controls.ToolbarItemPlacementOptions.Overflow;

        return toolbarItem;

    }

    /// <summary>
    /// Mutates and returns this same instance, so it can be chained after the constructor.
    /// </summary>
    public ItemCommand<T> AsSecondary()
    {
        ToolbarOrder = ToolbarItemOrder.Secondary;
        return this;
    }

    public ItemCommand<T> WithTooltip(string text)
    {
        this.Tooltip = text;
        return this;
    }
}

public class ItemCommandExecutionContext<T> where T : Item
{
    public ItemCommandExecutionContext(ILoaderViewModel loader, Func<Task> onComplete) : this(loader)
    {
        this.onComplete = onComplete;
    }

    public ItemCommandExecutionContext(ILoaderViewModel loader)
    {
        this.Loader = loader;
    }

    public ILoaderViewModel Loader { get; }

    public Task<string> StartLoader(string text) => this.Loader.LoaderStart(text);

    /// <summary>
    /// The loaderId argument is not forwarded; LoaderFinish is called without it.
    /// </summary>
    public Task FinishLoader(string loaderId) => this.Loader.LoaderFinish();

    private readonly Func<Task>? onComplete;

    /// <summary>
    /// Not readonly because WithOnDelete assigns it after construction; a second call replaces the
    /// first handler.
    /// </summary>
    private Func<T, Task>? onDelete;

    public async Task OnComplete()
    {
        if (onComplete != null)
        {
            await onComplete();
        }
    }

    public async Task OnDelete(T item)
    {
        if (onDelete != null)
        {
            await onDelete(item);
        }
    }

    public ItemCommandExecutionContext<T> WithOnDelete(Func<T, Task> onDelete)
    {
        this.onDelete = onDelete;
        return this;
    }
}
