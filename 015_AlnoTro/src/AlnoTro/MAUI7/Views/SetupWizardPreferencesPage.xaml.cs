using AlnoTro.MAUI7.Mobile;
using Microsoft.Extensions.Logging;

namespace AlnoTro.MAUI7.Views;

public partial class SetupWizardPreferencesPage : ContentPage
{
	public SetupWizardPreferencesPage()
	{
		InitializeComponent();

        // Set after InitializeComponent so these override any XAML layout options.
        VerticalOptions = LayoutOptions.Center;
        HorizontalOptions = LayoutOptions.Center;
    }
}
