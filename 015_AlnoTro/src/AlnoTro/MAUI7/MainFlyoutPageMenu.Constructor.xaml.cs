/*
 * Builds the menu page from its compiled XAML markup when constructed.
 */
namespace AlnoTro.MAUI7;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class MainFlyoutPageMenu : ContentPage
{
    public MainFlyoutPageMenu()
    {
        InitializeComponent();
    }
}
