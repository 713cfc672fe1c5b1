/*
 * Code-behind for the control templates, which builds a label that follows a license message and
 * sends taps to a license-error page.
 */
using AlnoTro.MAUI7.Views;

namespace AlnoTro.MAUI8.Resources.Styles;

public partial class ControlTemplates
{
	public ControlTemplates()
	{
		InitializeComponent();
	}

	static Label CreateLicenseMessageLabel()
	{
		var label = new Label();
		// These bindings name LicenseMessage properties as strings, so they resolve against
		// whatever BindingContext the label is given.
		label.SetBinding(Label.TextProperty, new Binding(nameof(LicenseMessage.Text)));
		label.SetBinding(Label.TextColorProperty, new Binding(nameof(LicenseMessage.TextColor)));
		label.SetBinding(Label.FontAttributesProperty, new Binding(nameof(LicenseMessage.FontAttributes)));
		return label;
	}

	void MessageRouter_Tapped(object? sender, TappedEventArgs e)
	{
		MessageRouter
			.FlyoutRequested
			.Publish
				(
					action: FlyoutAction.NavigatePush,
					pageName: MessageRouter.MessageSubject.LicenseError.ToString()
				);
	}
}
