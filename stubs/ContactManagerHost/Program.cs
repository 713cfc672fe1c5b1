// Example host of the Contact Manager. MAUI has no Linux platform, so this does the host's part: it
// builds the app through MauiProgram.CreateMauiApp, lets the app create its window and splash page,
// taps the splash page's Sync now and Continue, and opens each page of the main menu, printing what it
// shows. A dispatcher for this thread stands in for the platform's UI thread.
using AlnoTro.MAUI7;
using AlnoTro.MAUI7.Views;
using CommunityToolkit.Mvvm.Input;
using Microsoft.Maui.Dispatching;

DispatcherProvider.SetCurrent(new HostDispatcherProvider());
if (args.Length > 0) DatabaseAbstract.Folder = args[0];

var mauiApp = MauiProgram.CreateMauiApp();
var app = mauiApp.Services.GetRequiredService<IApplication>();
if (args.Length > 4)
{
    var act = mauiApp.Services.GetRequiredService<ActServerSettingsAll>();
    (act.Url, act.Database, act.UserName, act.Password) = (args[1], args[2], args[3], args[4]);
}
var window = (Window)app.CreateWindow(null);
var splash = (SplashPageViewModel)window.Page.BindingContext;
Console.WriteLine($"Splash page: {splash.Text}");
await ((IAsyncRelayCommand)splash.SyncNowCommand).ExecuteAsync(null);
Console.WriteLine($"Sync now: {splash.Progress:P0}{(splash.CurrentMessage == null ? "" : ", " + splash.CurrentMessage)}");
foreach (var part in splash.ActSyncServiceViewModel.Items)
    Console.WriteLine($"  {part.Title}: {part.Done} of {part.Total}{(part.ErrorMessage == null ? "" : ", " + part.ErrorMessage)}");
splash.ContinueCommand.Execute(null);
var main = (MainFlyoutPage)window.Page;
Console.WriteLine($"Main page: {main.GetType().Name}, menu: {main.Flyout.Title}");

foreach (var item in main.ViewModel.MenuItems)
{
    await item.OnClicked();
    var shown = main.ViewModel.NavigationPage.CurrentPage;
    // The window shows the page, which starts its load; the host tells its view model it appears
    // (a refresh, where the store changed) and waits for the load to end.
    if (shown.BindingContext is ContentViewModel viewModel)
    {
        await viewModel.OnAppearing();
        while (viewModel.IsLoading) await Task.Delay(10);
    }
    var items = (shown.BindingContext as IMasterViewModel)?.ItemsSource.Count;
    Console.WriteLine($"Menu '{item.Title}' opened {shown.GetType().Name} ({shown.Title}){(items == null ? "" : $", {items} items")}");
    if (shown is AlnoTro.MAUI7.Views.Pages.Calendar.TelerikCalendar.CalendarPage calendar)
        foreach (var entry in calendar.ViewModel.Scheduler.LoadedAppointments) Console.WriteLine($"  {entry.Start:g}-{entry.End:t} {entry.Subject}");
}

/// <summary>Runs dispatched work on the calling thread (the host has one thread).</summary>
internal sealed class HostDispatcherProvider : IDispatcherProvider
{
    private readonly HostDispatcher dispatcher = new();

    public IDispatcher GetForCurrentThread() => dispatcher;
}

internal sealed class HostDispatcher : IDispatcher
{
    public bool IsDispatchRequired => false;

    public bool Dispatch(Action action)
    {
        action();
        return true;
    }

    public bool DispatchDelayed(TimeSpan delay, Action action)
    {
        Task.Delay(delay).ContinueWith(_ => action());
        return true;
    }

    public IDispatcherTimer CreateTimer() => throw new NotSupportedException("The host has no timers.");
}
