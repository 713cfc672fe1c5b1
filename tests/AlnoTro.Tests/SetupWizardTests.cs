using AlnoTro.MAUI7;

using AlnoTro.MAUI7.Views;
using Xunit;

namespace AlnoTro.Tests;

[Collection("app")]
public class SetupWizardTests
{
    [Fact]
    public async Task PreferencesEnteredInTheWizardAreSaved()
    {
        var viewModel = TestApp.Get<SetupWizardPreferencesPageViewModel>();
        var view = new SetupWizardPreferencesPage { BindingContext = viewModel };
        await viewModel.Load();
        var entries = view.GetVisualTreeDescendants().OfType<Entry>().ToList();

        entries[0].Text = "45";
        viewModel.IsDeveloperModeEnabled = true;
        var saved = await viewModel.Save();

        Assert.True(saved, saved.ErrorMessage);
        var preferences = await TestApp.Get<Settings>().Preferences();
        Assert.Equal(45, preferences.SyncIntervalMinutes);
        Assert.True(preferences.IsDeveloperModeEnabled);
    }

    [Fact]
    public async Task MinutesOfZeroAreRefusedAndNothingIsSaved()
    {
        var viewModel = TestApp.Get<SetupWizardPreferencesPageViewModel>();
        await viewModel.Load();
        var before = (await TestApp.Get<Settings>().Preferences()).DefaultActivityDurationMinutes;
        viewModel.DefaultActivityDurationMinutes = 0;

        Assert.False(await viewModel.Save());

        Assert.Equal(before, (await TestApp.Get<Settings>().Preferences()).DefaultActivityDurationMinutes);
    }
}
