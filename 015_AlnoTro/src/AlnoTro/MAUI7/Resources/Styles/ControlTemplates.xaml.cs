/*
 * Builds a download-status view in code: a centered grid holding a 500-wide vertical stack with a
 * title, a size label, an OK button and a progress bar. The grid's binding context comes from the
 * templated parent's Parent.BindingContext, so the child bindings resolve against that object.
 * Styles and colors are looked up first in this dictionary, then in application resources.
 */
namespace AlnoTro.MAUI7.Resources.Styles
{
    using global::Microsoft.Maui;
    using global::Microsoft.Maui.Controls;
    using global::Microsoft.Maui.Graphics;

	public partial class ControlTemplates : global::Microsoft.Maui.Controls.ResourceDictionary {

		private object CreateCustomDownloadPageTemplateContent () {
			var grid = new Grid () {
				ColumnDefinitions = { new ColumnDefinition (GridLength.Star) },
				RowDefinitions = { new RowDefinition (GridLength.Star) },
				VerticalOptions = LayoutOptions.Center,
				HorizontalOptions = LayoutOptions.FillAndExpand
			};
			// Children inherit this context, so paths like DownloadSize resolve on it.
			grid.SetBinding (BindableObject.BindingContextProperty, new Binding ("Parent.BindingContext", source: RelativeBindingSource.TemplatedParent));

			var stack = new VerticalStackLayout () {HorizontalOptions = LayoutOptions.Center, WidthRequest = 500D, Spacing = 15D};

			var title = new Label () {Text = "Download Complete ...", FontSize = 20D, HorizontalOptions = LayoutOptions.Fill, HorizontalTextAlignment = TextAlignment.Center};
			stack.Children.Add (title);

			var size = new Label ();
			size.SetBinding (Label.TextProperty, new Binding ("DownloadSize"));
			size.FontSize = 14D;
			size.HorizontalOptions = LayoutOptions.Fill;
			size.HorizontalTextAlignment = TextAlignment.Center;
			stack.Children.Add (size);

			var okButton = new Button () {Text = "OK"};
			// A missing key, or a value that is not a Style, gives null and leaves the default
			// look.
			okButton.Style = FindResource ("ButtonStyle") as Style;
			okButton.SetBinding (Button.CommandProperty, new Binding ("DownloadCommand"));
			okButton.SetBinding (VisualElement.IsVisibleProperty, new Binding ("IsDownloading"));
			stack.Children.Add (okButton);

			var progress = new ProgressBar () {HorizontalOptions = LayoutOptions.FillAndExpand};
			progress.ProgressColor = FindResource ("ProgressColor") as Color;
			progress.SetBinding (ProgressBar.ProgressProperty, new Binding ("DownloadProgress"));
			stack.Children.Add (progress);

			grid.Children.Add (stack);
			return grid;
		}

		/// <summary>
		/// Local keys shadow application keys; null when neither dictionary has the key or
		/// Application.Current is null.
		/// </summary>
		private object FindResource (string key) {
			if (TryGetValue (key, out var value))
				return value;
			if (Application.Current != null && Application.Current.Resources.TryGetValue (key, out value))
				return value;
			return null;
		}
	}
}
