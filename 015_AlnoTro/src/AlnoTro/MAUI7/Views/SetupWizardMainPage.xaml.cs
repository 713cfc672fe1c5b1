/*
 * Page for the setup wizard that binds to its view model and shows a localized title; the first
 * time it appears, it reads the stored preferences and, if developer mode is on, adds a button
 * that opens the logs page.
 */
using CommunityToolkit.Mvvm.Input;
using AlnoTro.MAUI7.Controls;
using AlnoTro.MAUI7.Tools;

namespace AlnoTro.MAUI7.Views;

public partial class SetupWizardMainPage : ContentPage
{
    readonly SetupWizardViewModel? ViewModel;

    /// <summary>
    /// Set on the first appearance so that later appearances never add a second logs button.
    /// </summary>
    private bool HasShownSetupWizard = false;

    public SetupWizardMainPage(SetupWizardViewModel viewModel)
    {
        ViewModel = viewModel;
        BindingContext = ViewModel;
        InitializeComponent();
        Title = LanguageManager.Instance["setup"];
    }

    protected override async void OnAppearing()
    {
        base.OnAppearing();
        if (HasShownSetupWizard) return;
        // The flag is set before the await, so an appearance during the preferences read also
        // returns early.
        HasShownSetupWizard = true;

        var devModePref = await Settings.Instance.Value.Preferences();
        var isDevModeEnabled = devModePref.IsDeveloperModeEnabled;

        if (isDevModeEnabled)
        {
            Container.Add(new Button
            {
                Text = LanguageManager.Instance["viewLogs"],
                Command = new AsyncRelayCommand(LogsPage.Show),
                Style = Styles.WhiteButtonStyle,
            });
        }
    }
}
