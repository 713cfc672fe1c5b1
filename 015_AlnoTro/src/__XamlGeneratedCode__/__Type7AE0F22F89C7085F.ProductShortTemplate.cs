/*
 * Builds, in code, one view for showing a single item: a styled border around a two-column grid
 * with a font-glyph icon on the left and two stacked text labels on the right. The icon glyph and
 * both label texts come from bindings, so the same layout shows whatever object becomes its
 * binding context. The style and icon colour are looked up in the current application's resources,
 * so those entries must exist before this runs.
 */
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Graphics;

namespace __XamlGeneratedCode__
{
    public partial class @__Type7AE0F22F89C7085F : ResourceDictionary
    {
        private sealed partial class ProductShortTemplate
        {
            internal object CreateProductShortView()
            {
                var border = new Border();
                // The cast throws if the resource found is not a Style.
                border.Style = (Style)Application.Current.Resources[global::aa.aop.젩전()];

                // Column 0 is fixed at 60 units, which leaves 10 units between the 50-unit image
                // and the text. The Auto row takes the height of the taller of the two.
                var grid = new Grid
                {
                    ColumnDefinitions = new ColumnDefinitionCollection(
                        new ColumnDefinition(new GridLength(60)),
                        new ColumnDefinition(GridLength.Star)),
                    RowDefinitions = new RowDefinitionCollection(
                        new RowDefinition(GridLength.Auto)),
                    ColumnSpacing = 0,
                    RowSpacing = 0,
                    Margin = new Thickness(0),
                    Padding = new Thickness(0),
                };

                var image = new Image
                {
                    WidthRequest = 50,
                    HeightRequest = 50,
                    HorizontalOptions = LayoutOptions.Start,
                    VerticalOptions = LayoutOptions.Start,
                };
                Grid.SetColumn(image, 0);

                var icon = new FontImageSource();
                icon.FontFamily = global::aa.aop.졏쟽();
                // The glyph is bound rather than fixed, so each item can show its own icon.
                icon.SetBinding(FontImageSource.GlyphProperty, global::aa.aop.쟸쟷());
                icon.Color = (Color)Application.Current.Resources[global::aa.aop.졑()];
                // Matches the image's 50 by 50 request, so the glyph fills it.
                icon.Size = 50;
                image.Source = icon;
                grid.Children.Add(image);

                var details = new VerticalStackLayout
                {
                    Margin = new Thickness(0),
                    Padding = new Thickness(0),
                    VerticalOptions = LayoutOptions.Center,
                };
                Grid.SetColumn(details, 1);

                var productText = new Label();
                productText.SetBinding(Label.TextProperty, global::aa.aop.졏젍());
                productText.FontSize = 12;
                details.Children.Add(productText);

                // A 9-point secondary line under the 12-point main text.
                var productDetail = new Label();
                productDetail.SetBinding(Label.TextProperty, global::aa.aop.젌젍());
                productDetail.FontSize = 9;
                details.Children.Add(productDetail);

                grid.Children.Add(details);
                border.Content = grid;
                // Typed as object, so callers must cast to use it as a view.
                return border;
            }
        }
    }
}
