/*
 * Hosts the flyout shell around an injected view model, which becomes the binding context,
 * supplies the detail page and handles appearing work.
 */
using System.Diagnostics.CodeAnalysis;

namespace AlnoTro.MAUI7;

public partial class MainFlyoutPage : FlyoutPage
{
    public MainFlyoutPageViewModel ViewModel => viewModel;
	private readonly MainFlyoutPageViewModel viewModel;

	public MainFlyoutPage(MainFlyoutPageViewModel viewModel)
	{
		this.viewModel = viewModel;
		this.BindingContext = ViewModel;
		// The detail pane is the view model's own navigation page, assigned before
		// InitializeComponent runs.
		Detail = ViewModel.NavigationPage;

		InitializeComponent();
	}

	protected override async void OnAppearing()
	{
		base.OnAppearing();
		await ViewModel.OnAppearing();
	}

	protected override void OnDisappearing()
	{
		base.OnDisappearing();
	}
}
