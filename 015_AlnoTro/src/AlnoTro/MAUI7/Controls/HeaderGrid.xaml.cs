/*
 * Code-behind for a MAUI view whose content is defined in compiled XAML.
 */
using Microsoft.Maui.Controls.Xaml;
namespace AlnoTro.MAUI7.Controls
{
    [XamlCompilation(XamlCompilationOptions.Compile)]
    public partial class HeaderGrid : ContentView
    {
        public HeaderGrid()
        {
            // Builds the XAML-declared children; without this call the view stays empty.
            InitializeComponent();
        }
    }
}
