/*
 * Builds one list item's visual tree in code: a bordered grid with a 50×50 font-glyph icon on the
 * left and three stacked labels on the right. The icon glyph and the label texts are bound to
 * paths returned by aa.aop, so they resolve against each item's binding context. The border style
 * and icon color are looked up by key through FindResource at the moment the content is created.
 */
namespace __XamlGeneratedCode__ {
    public partial class __Type7AE0F22F89C7085F : global::Microsoft.Maui.Controls.ResourceDictionary {
        private sealed partial class HistoryTypeShortTemplate {
            internal object CreateContent()
            {
                global::Microsoft.Maui.Controls.Border border = new global::Microsoft.Maui.Controls.Border();
                // If the key is missing or holds something other than a Style, the as-cast yields
                // null and the border keeps no explicit style.
                border.Style = FindResource(aa.aop.젩전()) as global::Microsoft.Maui.Controls.Style;

                global::Microsoft.Maui.Controls.Grid grid = new global::Microsoft.Maui.Controls.Grid
                {
                    // The fixed 60-unit first column leaves 10 units beside the 50-unit icon, and
                    // the second column takes all remaining width. The single Auto row takes the
                    // height of the taller child, either the icon or the text stack.
                    ColumnDefinitions = new global::Microsoft.Maui.Controls.ColumnDefinitionCollection(
                        new global::Microsoft.Maui.Controls.ColumnDefinition(new global::Microsoft.Maui.GridLength(60d)),
                        new global::Microsoft.Maui.Controls.ColumnDefinition(global::Microsoft.Maui.GridLength.Star)),
                    RowDefinitions = new global::Microsoft.Maui.Controls.RowDefinitionCollection(
                        new global::Microsoft.Maui.Controls.RowDefinition(global::Microsoft.Maui.GridLength.Auto)),
                    ColumnSpacing = 0d,
                    RowSpacing = 0d,
                    Margin = new global::Microsoft.Maui.Thickness(0d),
                    Padding = new global::Microsoft.Maui.Thickness(0d)
                };

                global::Microsoft.Maui.Controls.FontImageSource icon = new global::Microsoft.Maui.Controls.FontImageSource
                {
                    // A missing color resource leaves Color null rather than throwing.
                    FontFamily = aa.aop.졏쟽(),
                    Color = FindResource(aa.aop.졑()) as global::Microsoft.Maui.Graphics.Color,
                    Size = 50d
                };
                // Binding the glyph lets each item show its own character from the icon font.
                icon.SetBinding(global::Microsoft.Maui.Controls.FontImageSource.GlyphProperty, new global::Microsoft.Maui.Controls.Binding(aa.aop.쟸쟷()));

                global::Microsoft.Maui.Controls.Image image = new global::Microsoft.Maui.Controls.Image
                {
                    WidthRequest = 50d,
                    HeightRequest = 50d,
                    HorizontalOptions = global::Microsoft.Maui.Controls.LayoutOptions.Start,
                    VerticalOptions = global::Microsoft.Maui.Controls.LayoutOptions.Start,
                    Source = icon
                };
                global::Microsoft.Maui.Controls.Grid.SetColumn(image, 0);
                grid.Children.Add(image);

                global::Microsoft.Maui.Controls.VerticalStackLayout textStack = new global::Microsoft.Maui.Controls.VerticalStackLayout
                {
                    Margin = new global::Microsoft.Maui.Thickness(0d),
                    Padding = new global::Microsoft.Maui.Thickness(0d),
                    VerticalOptions = global::Microsoft.Maui.Controls.LayoutOptions.Center
                };
                global::Microsoft.Maui.Controls.Grid.SetColumn(textStack, 1);

                // The title is drawn at 14 and the two detail lines at 11, so the first line
                // stands out.
                global::Microsoft.Maui.Controls.Label titleLabel = new global::Microsoft.Maui.Controls.Label { FontSize = 14d };
                titleLabel.SetBinding(global::Microsoft.Maui.Controls.Label.TextProperty, new global::Microsoft.Maui.Controls.Binding(aa.aop.젌젍()));
                textStack.Children.Add(titleLabel);

                global::Microsoft.Maui.Controls.Label secondLabel = new global::Microsoft.Maui.Controls.Label { FontSize = 11d };
                secondLabel.SetBinding(global::Microsoft.Maui.Controls.Label.TextProperty, new global::Microsoft.Maui.Controls.Binding(aa.aop.젌젭()));
                textStack.Children.Add(secondLabel);

                global::Microsoft.Maui.Controls.Label thirdLabel = new global::Microsoft.Maui.Controls.Label { FontSize = 11d };
                thirdLabel.SetBinding(global::Microsoft.Maui.Controls.Label.TextProperty, new global::Microsoft.Maui.Controls.Binding(aa.aop.졡젚()));
                textStack.Children.Add(thirdLabel);

                grid.Children.Add(textStack);
                border.Content = grid;
                // Each call returns a fresh tree, so items never share controls.
                return border;
            }

            private static object FindResource(string key)
            {
                object value = null;
                // This searches only the application's resource dictionary. When
                // Application.Current is null, the null-conditional skips the lookup and null is
                // returned.
                global::Microsoft.Maui.Controls.Application.Current?.Resources.TryGetValue(key, out value);
                return value;
            }
        }
    }
}
