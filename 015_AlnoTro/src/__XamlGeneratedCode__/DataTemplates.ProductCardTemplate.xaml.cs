/*
 * Builds a product card view in code: a styled Border wrapping a one-row Grid whose fixed first
 * column holds a 50×50 font-glyph icon and whose star column stacks two bound labels. Style, icon
 * color and icon font come from the application's resources through FindResource, while the glyph
 * and both label texts come from bindings against the BindingContext the card inherits.
 */
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Graphics;

namespace __XamlGeneratedCode__ {

    public partial class __Type7AE0F22F89C7085F : global::Microsoft.Maui.Controls.ResourceDictionary {

        private sealed partial class TemplateContent {

            internal object CreateProductCard() {
                Border border = new Border();
                // A missing key or absent application yields a null Style, which leaves the Border
                // with its default look.
                border.Style = (Style)FindResource(aa.aop.젩전());

                Grid grid = new Grid();
                // Column 0 is 60 wide, so the 50-wide image anchored at Start leaves a 10-unit gap
                // before the text column.
                grid.ColumnDefinitions = new ColumnDefinitionCollection(
                    new ColumnDefinition(new GridLength(60.0)),
                    new ColumnDefinition(GridLength.Star));
                grid.RowDefinitions = new RowDefinitionCollection(
                    new RowDefinition(GridLength.Auto));
                // Zero spacing, margin and padding keep that 10-unit gap as the only separation
                // between icon and text.
                grid.ColumnSpacing = 0.0;
                grid.RowSpacing = 0.0;
                grid.Margin = new Thickness(0.0);
                grid.Padding = new Thickness(0.0);

                Image image = new Image();
                Grid.SetColumn(image, 0);
                image.WidthRequest = 50.0;
                image.HeightRequest = 50.0;
                image.HorizontalOptions = LayoutOptions.Start;
                image.VerticalOptions = LayoutOptions.Start;

                FontImageSource icon = new FontImageSource();
                icon.FontFamily = aa.aop.졏쟽();
                // Only the glyph is bound, so each item picks its own icon while font, color and
                // size are shared by every card.
                icon.SetBinding(FontImageSource.GlyphProperty, aa.aop.쟸쟷());
                icon.Color = (Color)FindResource(aa.aop.졑());
                icon.Size = 50.0;
                image.Source = icon;
                grid.Children.Add(image);

                VerticalStackLayout details = new VerticalStackLayout();
                Grid.SetColumn(details, 1);
                details.Margin = new Thickness(0.0);
                details.Padding = new Thickness(0.0);
                // With an Auto row sized by the 50-high icon, centering places the two lines
                // beside the icon's middle.
                details.VerticalOptions = LayoutOptions.Center;

                Label title = new Label();
                title.SetBinding(Label.TextProperty, aa.aop.졏젍());
                title.FontSize = 12.0;
                details.Children.Add(title);

                Label subtitle = new Label();
                subtitle.SetBinding(Label.TextProperty, aa.aop.젌젍());
                subtitle.FontSize = 9.0;
                details.Children.Add(subtitle);

                grid.Children.Add(details);
                border.Content = grid;
                return border;
            }

            /// <summary>
            /// Returns null instead of throwing when Application.Current is null or the key is
            /// absent.
            /// </summary>
            private static object FindResource(string key) {
                object value = null;
                Application.Current?.Resources.TryGetValue(key, out value);
                return value;
            }
        }
    }
}
