/*
 * Builds the visual tree for one pick-list row: a styled Border holding a two-column Grid, with a
 * font-glyph icon on the left and three stacked text labels on the right. LoadTemplate creates
 * each element and returns the Border. The glyph and label texts come from bindings against the
 * row's data at run time. The border style and icon colour are looked up once, when the row is
 * built, through FindResource.
 */
namespace __XamlGeneratedCode__ {
    public partial class __Type7AE0F22F89C7085F : global::Microsoft.Maui.Controls.ResourceDictionary {

        private sealed partial class PickListItemTemplate {

            internal object LoadTemplate() {
                // Read once and reused as the icon's font family.
                string iconFontFamily = XamlStrings.IconFontFamily();

                global::Microsoft.Maui.Controls.Border border = new global::Microsoft.Maui.Controls.Border();
                // If the application or the key is missing, FindResource returns null and the
                // border keeps no explicit style.
                border.Style = FindResource<global::Microsoft.Maui.Controls.Style>(XamlStrings.PickListBorderStyleKey());

                global::Microsoft.Maui.Controls.Grid grid = new global::Microsoft.Maui.Controls.Grid();
                // The fixed 60-unit first column holds the 50-unit icon with 10 units to spare.
                // The star column takes the remaining width for the text.
                grid.ColumnDefinitions = new global::Microsoft.Maui.Controls.ColumnDefinitionCollection(
                    new global::Microsoft.Maui.Controls.ColumnDefinition(new global::Microsoft.Maui.GridLength(60d)),
                    new global::Microsoft.Maui.Controls.ColumnDefinition(global::Microsoft.Maui.GridLength.Star));
                // A single Auto row takes the height of the taller child, either the 50-unit icon
                // or the text stack.
                grid.RowDefinitions = new global::Microsoft.Maui.Controls.RowDefinitionCollection(
                    new global::Microsoft.Maui.Controls.RowDefinition(global::Microsoft.Maui.GridLength.Auto));
                // Zero spacing, margin and padding leave the border's style as the only source of
                // insets.
                grid.ColumnSpacing = 0d;
                grid.RowSpacing = 0d;
                grid.Margin = new global::Microsoft.Maui.Thickness(0d);
                grid.Padding = new global::Microsoft.Maui.Thickness(0d);

                global::Microsoft.Maui.Controls.Image icon = new global::Microsoft.Maui.Controls.Image();
                global::Microsoft.Maui.Controls.Grid.SetColumn(icon, 0);
                icon.WidthRequest = 50d;
                icon.HeightRequest = 50d;
                // Start alignment pins the icon to the top-left of its cell instead of stretching
                // it.
                icon.HorizontalOptions = global::Microsoft.Maui.Controls.LayoutOptions.Start;
                icon.VerticalOptions = global::Microsoft.Maui.Controls.LayoutOptions.Start;

                global::Microsoft.Maui.Controls.FontImageSource iconSource = new global::Microsoft.Maui.Controls.FontImageSource();
                iconSource.FontFamily = iconFontFamily;
                // The binding has no explicit source, so it resolves against the inherited
                // BindingContext, giving each row its own glyph.
                iconSource.SetBinding(global::Microsoft.Maui.Controls.FontImageSource.GlyphProperty,
                    new global::Microsoft.Maui.Controls.Binding(XamlStrings.GlyphPath()));
                // Resolved when the row is built. A missing key yields a null colour.
                iconSource.Color = FindResource<global::Microsoft.Maui.Graphics.Color>(XamlStrings.IconColorKey());
                iconSource.Size = 50d;
                icon.Source = iconSource;
                grid.Children.Add(icon);

                global::Microsoft.Maui.Controls.VerticalStackLayout textStack = new global::Microsoft.Maui.Controls.VerticalStackLayout();
                global::Microsoft.Maui.Controls.Grid.SetColumn(textStack, 1);
                textStack.Margin = new global::Microsoft.Maui.Thickness(0d);
                textStack.Padding = new global::Microsoft.Maui.Thickness(0d);
                // Centres the text vertically when the icon is taller than the three labels.
                textStack.VerticalOptions = global::Microsoft.Maui.Controls.LayoutOptions.Center;

                // Labels stack in the order they are added: title at size 14, then detail and
                // number at size 11.
                global::Microsoft.Maui.Controls.Label titleLabel = new global::Microsoft.Maui.Controls.Label();
                titleLabel.SetBinding(global::Microsoft.Maui.Controls.Label.TextProperty,
                    new global::Microsoft.Maui.Controls.Binding(XamlStrings.TitlePath()));
                titleLabel.FontSize = 14d;
                textStack.Children.Add(titleLabel);

                global::Microsoft.Maui.Controls.Label detailLabel = new global::Microsoft.Maui.Controls.Label();
                detailLabel.SetBinding(global::Microsoft.Maui.Controls.Label.TextProperty,
                    new global::Microsoft.Maui.Controls.Binding(XamlStrings.DetailPath()));
                detailLabel.FontSize = 11d;
                textStack.Children.Add(detailLabel);

                global::Microsoft.Maui.Controls.Label valueLabel = new global::Microsoft.Maui.Controls.Label();
                valueLabel.SetBinding(global::Microsoft.Maui.Controls.Label.TextProperty,
                    new global::Microsoft.Maui.Controls.Binding(XamlStrings.NumberPath()));
                valueLabel.FontSize = 11d;
                textStack.Children.Add(valueLabel);

                grid.Children.Add(textStack);
                border.Content = grid;
                return border;
            }

            private static T FindResource<T>(string key) {
                global::Microsoft.Maui.Controls.Application application = global::Microsoft.Maui.Controls.Application.Current;
                // A value is returned only if all three checks pass: an application exists, the
                // key is found, and the value is a T. For example, a key holding a Color requested
                // as a Style falls through to default.
                if (application != null && application.Resources.TryGetValue(key, out object value) && value is T typed) {
                    return typed;
                }
                return default(T);
            }
        }
    }
}
