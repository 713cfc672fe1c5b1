using AlnoTro.MAUI7;
using AlnoTro.MAUI7.Views;
using AlnoTro.MAUI7.Views.Pages.Calendar.TelerikCalendar;
using Xunit;

namespace AlnoTro.Tests;

[Collection("app")]
public class CalendarTests
{
    [Fact]
    public async Task TheCalendarOpensOnTodaysEntry()
    {
        var window = (Window)TestApp.Get<IApplication>().CreateWindow(null);
        ((SplashPageViewModel)window.Page.BindingContext).ContinueCommand.Execute(null);
        var menu = ((MainFlyoutPage)window.Page).ViewModel;

        await menu.MenuItems.Single(i => i.Title == "Calendar").OnClicked();

        var calendar = Assert.IsType<CalendarPage>(menu.NavigationPage.CurrentPage);
        var entry = Assert.Single(calendar.ViewModel.Scheduler.LoadedAppointments);
        Assert.Equal(DateTime.Today.AddHours(10), entry.Start);
    }
}
