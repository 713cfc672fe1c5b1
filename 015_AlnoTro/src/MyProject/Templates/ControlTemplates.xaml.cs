/*
 * Builds a page header in code as a one-row grid with columns of 50 and 25 units plus a star
 * column, holding a back image button, an icon and a bold title. The button's command comes from a
 * static source, while the icon and title bind to the nearest ancestor binding context of type
 * ViewModel.
 */
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Xaml;
using Microsoft.Maui.Controls.Shapes;
using Microsoft.Maui.Graphics;

using AlnoTro.MAUI7;
using System.Runtime.CompilerServices;
namespace MyProject.Templates
{
	public partial class ControlTemplates : ResourceDictionary
	{
		private sealed partial class PageHeaderTemplate
		{
			internal object CreateContent()
			{
				var header = new Grid
				{
					RowDefinitions = new RowDefinitionCollection(new RowDefinition(new GridLength(50))),
					ColumnDefinitions = new ColumnDefinitionCollection(
						new ColumnDefinition(new GridLength(50)),
						new ColumnDefinition(new GridLength(25)),
						new ColumnDefinition(GridLength.Star)),
					Margin = new Thickness(0),
					Padding = new Thickness(0),
					HorizontalOptions = LayoutOptions.FillAndExpand,
					BackgroundColor = Colors.White,
					ColumnSpacing = 5
				};

				var backButton = new ImageButton
				{
					Aspect = Aspect.AspectFit,
					WidthRequest = 20
				};
				Grid.SetColumn(backButton, 0);
				Grid.SetRow(backButton, 0);
				// Path "." binds to the source object itself, so the command property receives
				// that object rather than one of its members.
				backButton.SetBinding(ImageButton.CommandProperty, new Binding(".", source: Commands.BackButtonCommand));
				backButton.Source = new FontImageSource
				{
					FontFamily = "",
					Glyph = (string)Application.Current.Resources[""],
					Size = 20,
					Color = (Color)Application.Current.Resources[""]
				};
				header.Children.Add(backButton);

				var icon = new Image
				{
					VerticalOptions = LayoutOptions.Center,
					WidthRequest = 20,
					HeightRequest = 20
				};
				Grid.SetColumn(icon, 1);
				Grid.SetRow(icon, 0);
				// FindAncestorBindingContext walks up the visual tree for a ViewModel binding
				// context, so this binding resolves only once the header is placed under one.
				icon.SetBinding(Image.SourceProperty, new Binding
				{
					Source = new RelativeBindingSource(RelativeBindingSourceMode.FindAncestorBindingContext, typeof(ViewModel)),
					Path = ""
				});
				header.Children.Add(icon);

				var title = new Label
				{
					VerticalOptions = LayoutOptions.Center,
					TextColor = (Color)Application.Current.Resources[""],
					FontSize = 20,
					FontAttributes = FontAttributes.Bold
				};
				Grid.SetColumn(title, 2);
				Grid.SetRow(title, 0);
				title.SetBinding(Label.TextProperty, new Binding
				{
					Source = new RelativeBindingSource(RelativeBindingSourceMode.FindAncestorBindingContext, typeof(ViewModel)),
					Path = ""
				});
				header.Children.Add(title);

				return header;
			}
		}
	}
}
