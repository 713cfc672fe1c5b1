/*
 * Builds a content view from its XAML layout, then centers it both vertically and horizontally in
 * its parent.
 */
using Microsoft.Extensions.Logging;

namespace AlnoTro.MAUI7.Views;

public partial class SetupWizardPreferencesPage : ContentView
{
	public SetupWizardPreferencesPage()
	{
		InitializeComponent();

        // These assignments run after InitializeComponent, so they replace any alignment the XAML
        // sets on this view.
        VerticalOptions = LayoutOptions.Center;
        HorizontalOptions = LayoutOptions.Center;
    }
}
