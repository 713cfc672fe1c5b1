/*
 * A MAUI page that gets its setup wizard view model from a service lookup and binds its XAML to
 * it.
 */
using Microsoft.Maui.Controls;

namespace AlnoTro.MAUI7
{
    public partial class SetupWizardPageMenu : ContentPage
    {
        private readonly SetupWizardViewModel viewModel;

        public SetupWizardPageMenu()
        {
            InitializeComponent();
            viewModel = Champ.Core.Services.Get<SetupWizardViewModel>();
            // Runs after the field is assigned, so the XAML bindings receive the fetched view
            // model.
            BindingContext = ViewModel;
        }
        public SetupWizardViewModel ViewModel => viewModel;
    }
}
