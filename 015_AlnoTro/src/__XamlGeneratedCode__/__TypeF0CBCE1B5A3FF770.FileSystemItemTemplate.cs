/*
 * Builds a two-column item view: a 50-unit icon column whose glyph is data-bound, and a star-width
 * column stacking a bold bound label over a smaller bound label. Each color is looked up by key in
 * the running application's resources whenever content is built.
 */
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Graphics;

namespace __XamlGeneratedCode__
{
	public partial class __TypeF0CBCE1B5A3FF770 : ResourceDictionary
	{
		private sealed partial class FileSystemItemTemplate
		{
			/// <summary>
			/// Each call builds a fresh view tree, so templated items never share controls.
			/// </summary>
			internal object CreateContent()
			{
				Grid grid = new Grid
				{
					ColumnDefinitions = new ColumnDefinitionCollection(new ColumnDefinition[]
					{
						new ColumnDefinition(new GridLength(50.0)),
						new ColumnDefinition(GridLength.Star)
					}),
					HorizontalOptions = LayoutOptions.FillAndExpand
				};

				FontImageSource icon = new FontImageSource
				{
					FontFamily = aa.aop.졏쟽()
				};
				icon.SetBinding(FontImageSource.GlyphProperty, aa.aop.쟸쟷());
				icon.Color = FindColor(aa.aop.졍());
				icon.Size = 30.0;

				Image image = new Image
				{
					HorizontalOptions = LayoutOptions.Center,
					WidthRequest = 30.0,
					Source = icon
				};
				Grid.SetColumn(image, 0);
				grid.Children.Add(image);

				VerticalStackLayout details = new VerticalStackLayout
				{
					Spacing = 0.0
				};
				// Column placement comes from this attached value, not from the order children are
				// added to the grid.
				Grid.SetColumn(details, 1);

				Label nameLabel = new Label
				{
					FontSize = 14.0,
					FontAttributes = FontAttributes.Bold
				};
				nameLabel.SetBinding(Label.TextProperty, aa.aop.젉젌());
				nameLabel.TextColor = FindColor(aa.aop.젼());
				details.Children.Add(nameLabel);

				Label infoLabel = new Label
				{
					FontSize = 11.0
				};
				infoLabel.SetBinding(Label.TextProperty, aa.aop.젌젶());
				infoLabel.TextColor = FindColor(aa.aop.졧());
				details.Children.Add(infoLabel);

				grid.Children.Add(details);
				return grid;
			}

			private static Color FindColor(string key)
			{
				// Yields null when there is no current application or the key is missing; a
				// non-Color value under the key makes the cast throw.
				if (Application.Current != null && Application.Current.Resources.TryGetValue(key, out object value))
				{
					return (Color)value;
				}
				return null;
			}
		}
	}
}
