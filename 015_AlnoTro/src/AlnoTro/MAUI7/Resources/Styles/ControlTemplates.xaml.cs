namespace AlnoTro.MAUI7.Resources.Styles
{
    using global::Microsoft.Maui;
    using global::Microsoft.Maui.Controls;
    using global::Microsoft.Maui.Graphics;

	public partial class ControlTemplates : global::Microsoft.Maui.Controls.ResourceDictionary {

		private object CreateCustomDownloadPageTemplateContent () {
			var __g = new Grid () {
				ColumnDefinitions = { new ColumnDefinition (GridLength.Star) },
				RowDefinitions = { new RowDefinition (GridLength.Star) },
				VerticalOptions = LayoutOptions.Center,
				HorizontalOptions = LayoutOptions.FillAndExpand
			};
			// The grid's context is taken from the templated parent's Parent, so the bindings
			// below resolve against the page's download state rather than the control hosting the
			// template.
			__g.SetBinding (BindableObject.BindingContextProperty, new Binding ("Parent.BindingContext", source: RelativeBindingSource.TemplatedParent));

			var __a = new VerticalStackLayout () {HorizontalOptions = LayoutOptions.Center, WidthRequest = 500D, Spacing = 15D};

			var __c = new Label () {Text = "Download Complete ...", FontSize = 20D, HorizontalOptions = LayoutOptions.Fill, HorizontalTextAlignment = TextAlignment.Center};
			__a.Children.Add (__c);

			var __d = new Label ();
			__d.SetBinding (Label.TextProperty, new Binding ("DownloadSize"));
			__d.FontSize = 14D;
			__d.HorizontalOptions = LayoutOptions.Fill;
			__d.HorizontalTextAlignment = TextAlignment.Center;
			__a.Children.Add (__d);

			var __b = new Button () {Text = "OK"};
			// Returns null when the key exists in neither dictionary, and "as Style" also yields
			// null for a non-Style value, leaving the button unstyled instead of throwing.
			__b.Style = FindResource ("ButtonStyle") as Style;
			__b.SetBinding (Button.CommandProperty, new Binding ("DownloadCommand"));
			// The OK button is shown only while IsDownloading is true.
			__b.SetBinding (VisualElement.IsVisibleProperty, new Binding ("IsDownloading"));
			__a.Children.Add (__b);

			var __p = new ProgressBar () {HorizontalOptions = LayoutOptions.FillAndExpand};
			__p.ProgressColor = FindResource ("ProgressColor") as Color;
			__p.SetBinding (ProgressBar.ProgressProperty, new Binding ("DownloadProgress"));
			__a.Children.Add (__p);

			__g.Children.Add (__a);
			return __g;
		}

		/// <summary>
		/// Entries in this dictionary take precedence over the application's resources. Null comes
		/// back when neither dictionary has the key or Application.Current is null.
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
