/*
 * Builds, in code, the visual tree for one item: a Border holding a three-column Grid, with a
 * 50-unit font glyph on the left, two stacked labels in the middle and an empty 100-unit right
 * column. The glyph, name and text come from bindings to IType, IName and IText on each item's
 * binding context. The style and glyph color come from application resources and are left unset
 * when a key is absent.
 */
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Graphics;

namespace __XamlGeneratedCode__ {

	public partial class __Type7AE0F22F89C7085F : global::Microsoft.Maui.Controls.ResourceDictionary {
		
		private sealed partial class GroupShortTemplate
		{
			internal object CreateContent()
			{
				var border = new Border();
				if (TryFindResource("COGlyph", out var styleValue) && styleValue is Style borderStyle)
					border.Style = borderStyle;

				// Column widths are 60, star and 100, so a 300-wide cell gives the middle column
				// 300 − 60 − 100 = 140.
				var grid = new Grid
				{
					ColumnDefinitions = new ColumnDefinitionCollection(
						new ColumnDefinition(new GridLength(60d)),
						new ColumnDefinition(GridLength.Star),
						new ColumnDefinition(new GridLength(100d))),
					ColumnSpacing = 0d,
					RowSpacing = 0d,
					Margin = new Thickness(0d),
					Padding = new Thickness(0d)
				};

				var image = new Image
				{
					WidthRequest = 50d,
					HeightRequest = 50d,
					HorizontalOptions = LayoutOptions.Start,
					VerticalOptions = LayoutOptions.Start
				};
				Grid.SetColumn(image, 0);

				var glyphSource = new FontImageSource
				{
					FontFamily = "COGlyph"
				};
				// The bound IType value is used as the glyph character drawn in the COGlyph font.
				glyphSource.SetBinding(FontImageSource.GlyphProperty, new Binding("IType"));
				if (TryFindResource("colorDarkSilver", out var colorValue) && colorValue is Color glyphColor)
					glyphSource.Color = glyphColor;
				glyphSource.Size = 50d;
				image.Source = glyphSource;
				grid.Children.Add(image);

				var textStack = new VerticalStackLayout
				{
					Margin = new Thickness(0d),
					Padding = new Thickness(0d),
					VerticalOptions = LayoutOptions.Center
				};
				Grid.SetColumn(textStack, 1);

				var nameLabel = new Label
				{
					FontSize = 14d
				};
				nameLabel.SetBinding(Label.TextProperty, new Binding("IName"));
				textStack.Children.Add(nameLabel);

				var textLabel = new Label
				{
					FontSize = 11d
				};
				textLabel.SetBinding(Label.TextProperty, new Binding("IText"));
				textStack.Children.Add(textLabel);

				grid.Children.Add(textStack);
				border.Content = grid;
				return border;
			}

			private static bool TryFindResource(string key, out object value)
			{
				value = null;
				var application = Application.Current;
				// Returns false, with value left null, when Application.Current is null, so
				// callers skip the resource.
				return application != null && application.Resources.TryGetValue(key, out value);
			}
		}
	}
}
