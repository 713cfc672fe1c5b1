/*
 * Builds the visual tree for one task-priority item in code: a styled Border holding a two-column
 * Grid, with a 50-unit font-glyph icon on the left and a title and description stacked on the
 * right. The style and icon color are looked up by key in the application resources. The glyph,
 * title and description are bound to properties of the item's binding context.
 */
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Graphics;

namespace AlnoTro.MAUI8.Resources.Styles;

public partial class DataTemplates : ResourceDictionary
{
    private sealed partial class TaskPriorityTemplate
    {
        internal object CreateContent()
        {
            Border border = new Border();
            // A missing key or absent application makes FindResource return null, so the cast
            // succeeds and the border simply keeps no style.
            border.Style = (Style)FindResource(aa.aop.젩전());

            // The fixed 60-unit first column leaves 10 units of spacing beside the 50-unit icon,
            // and the star column gives the rest of the width to the text.
            Grid grid = new Grid
            {
                ColumnDefinitions = { new ColumnDefinition(new GridLength(60)), new ColumnDefinition(GridLength.Star) },
                RowDefinitions = { new RowDefinition(GridLength.Auto) },
                ColumnSpacing = 0d,
                RowSpacing = 0d,
                Margin = new Thickness(0d),
                Padding = new Thickness(0d)
            };

            Image icon = new Image
            {
                WidthRequest = 50d,
                HeightRequest = 50d,
                HorizontalOptions = LayoutOptions.Start,
                VerticalOptions = LayoutOptions.Start
            };
            Grid.SetColumn(icon, 0);

            FontImageSource iconSource = new FontImageSource();
            iconSource.FontFamily = aa.aop.졏쟽();
            // The glyph comes from the data item, so each item can show a different icon while
            // sharing the same font and color.
            iconSource.SetBinding(FontImageSource.GlyphProperty, new Binding(aa.aop.쟸쟷()));
            iconSource.Color = (Color)FindResource(aa.aop.졑());
            iconSource.Size = 50d;
            icon.Source = iconSource;
            grid.Children.Add(icon);

            VerticalStackLayout textStack = new VerticalStackLayout
            {
                Margin = new Thickness(0d),
                Padding = new Thickness(0d),
                VerticalOptions = LayoutOptions.Center
            };
            // The stack is centered vertically, but the icon is pinned to the top, so short text
            // sits level with the middle of the icon.
            Grid.SetColumn(textStack, 1);

            Label titleLabel = new Label();
            titleLabel.SetBinding(Label.TextProperty, new Binding(aa.aop.젌젍()));
            titleLabel.FontSize = 14d;
            textStack.Children.Add(titleLabel);

            Label descriptionLabel = new Label();
            descriptionLabel.SetBinding(Label.TextProperty, new Binding(aa.aop.젌젭()));
            descriptionLabel.FontSize = 11d;
            textStack.Children.Add(descriptionLabel);

            grid.Children.Add(textStack);
            border.Content = grid;
            return border;
        }

        private static object FindResource(string key)
        {
            object value = null;
            // The null-conditional call avoids an exception when no Application is running, and
            // value stays null in that case.
            Application.Current?.Resources.TryGetValue(key, out value);
            return value;
        }
    }
}
