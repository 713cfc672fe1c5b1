/*
 * Builds a card view in code: a styled Border holding a two-column grid, with a bound font-glyph
 * icon on the left and two stacked bound text labels on the right. The 졣 method returns the root
 * border. Style and color come from application resources by key through FindResource. Binding
 * paths come from aa.aop, so they resolve against whatever binding context the border later
 * receives.
 */
namespace __XamlGeneratedCode__ {
public partial class __Type7AE0F22F89C7085F : global::Microsoft.Maui.Controls.ResourceDictionary {
private sealed partial class 젽
{
	internal object 졣()
	{
		var fontFamily = aa.aop.졏쟽();
		var border = new global::Microsoft.Maui.Controls.Border();
		// Gives each returned border its own name scope.
		global::Microsoft.Maui.Controls.Internals.NameScope.SetNameScope(border, new global::Microsoft.Maui.Controls.Internals.NameScope());
		// A missing key yields null here, leaving no style; a resource of another type makes the
		// cast throw.
		border.Style = (global::Microsoft.Maui.Controls.Style)FindResource(aa.aop.젩전());
		var grid = new global::Microsoft.Maui.Controls.Grid()
		{
			ColumnDefinitions = new global::Microsoft.Maui.Controls.ColumnDefinitionCollection()
			{
				// A fixed 60-unit column around the 50-unit icon leaves 10 units of gap; the star
				// column takes all remaining width.
				new global::Microsoft.Maui.Controls.ColumnDefinition(new global::Microsoft.Maui.GridLength(60, global::Microsoft.Maui.GridUnitType.Absolute)),
				new global::Microsoft.Maui.Controls.ColumnDefinition(new global::Microsoft.Maui.GridLength(1, global::Microsoft.Maui.GridUnitType.Star))
			},
			RowDefinitions = new global::Microsoft.Maui.Controls.RowDefinitionCollection()
			{
				// The single Auto row sizes to its tallest child, here at least the 50-unit icon.
				new global::Microsoft.Maui.Controls.RowDefinition(new global::Microsoft.Maui.GridLength(1, global::Microsoft.Maui.GridUnitType.Auto))
			},
			ColumnSpacing = 0D,
			RowSpacing = 0D,
			Margin = new global::Microsoft.Maui.Thickness(0D),
			Padding = new global::Microsoft.Maui.Thickness(0D)
		};
		var fontImage = new global::Microsoft.Maui.Controls.Image()
		{
			WidthRequest = 50D,
			HeightRequest = 50D,
			HorizontalOptions = global::Microsoft.Maui.Controls.LayoutOptions.Start,
			VerticalOptions = global::Microsoft.Maui.Controls.LayoutOptions.Start
		};
		global::Microsoft.Maui.Controls.Grid.SetColumn(fontImage, 0);
		var fontImageSource = new global::Microsoft.Maui.Controls.FontImageSource()
		{
			FontFamily = fontFamily
		};
		fontImageSource.SetBinding(global::Microsoft.Maui.Controls.FontImageSource.GlyphProperty, new global::Microsoft.Maui.Controls.Binding(aa.aop.쟸쟷()));
		fontImageSource.Color = (global::Microsoft.Maui.Graphics.Color)FindResource(aa.aop.졑());
		// The glyph size matches the image's 50 by 50 request.
		fontImageSource.Size = 50D;
		fontImage.Source = fontImageSource;
		grid.Children.Add(fontImage);
		var verticalStackLayout = new global::Microsoft.Maui.Controls.VerticalStackLayout()
		{
			Margin = new global::Microsoft.Maui.Thickness(0D),
			Padding = new global::Microsoft.Maui.Thickness(0D),
			VerticalOptions = global::Microsoft.Maui.Controls.LayoutOptions.Center
		};
		global::Microsoft.Maui.Controls.Grid.SetColumn(verticalStackLayout, 1);
		var titleLabel = new global::Microsoft.Maui.Controls.Label()
		{
			FontSize = 12D
		};
		var detailLabel = new global::Microsoft.Maui.Controls.Label()
		{
			FontSize = 9D
		};
		titleLabel.SetBinding(global::Microsoft.Maui.Controls.Label.TextProperty, new global::Microsoft.Maui.Controls.Binding(aa.aop.젌젍()));
		detailLabel.SetBinding(global::Microsoft.Maui.Controls.Label.TextProperty, new global::Microsoft.Maui.Controls.Binding(aa.aop.젌젭()));
		verticalStackLayout.Children.Add(titleLabel);
		verticalStackLayout.Children.Add(detailLabel);
		grid.Children.Add(verticalStackLayout);
		border.Content = grid;
		return border;
	}
	private static object FindResource(string key)
	{
		object value = null;
		// With no current application, or no such key, value stays null.
		global::Microsoft.Maui.Controls.Application.Current?.Resources.TryGetValue(key, out value);
		return value;
	}
}	}
}
