/*
 * Builds a one-row header layout in code and returns it as an untyped object: a back button, a
 * small state image and a bold title side by side on white. The glyph and the shared text and icon
 * color are read from application-wide resources by key. The image source and title text are
 * bindings, so they resolve against whatever binding context the returned grid later receives.
 */
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Graphics;

namespace __XamlGeneratedCode__
{
    public partial class __TypeF0CBCE1B5A3FF770
    {
        private sealed partial class 졫
        {
            internal object 졣()
            {
                // Fixed widths of 50 and 25 size the button and image cells, and the star column
                // gives the title all remaining width.
                var grid = new Grid
                {
                    RowDefinitions =
                    {
                        new RowDefinition(new GridLength(50))
                    },
                    ColumnDefinitions =
                    {
                        new ColumnDefinition(new GridLength(50)),
                        new ColumnDefinition(new GridLength(25)),
                        new ColumnDefinition(GridLength.Star)
                    },
                    Margin = new Thickness(0),
                    Padding = new Thickness(0),
                    HorizontalOptions = LayoutOptions.FillAndExpand,
                    BackgroundColor = Colors.White
                };

                var backButton = new ImageButton
                {
                    Aspect = Aspect.AspectFit,
                    WidthRequest = 20,
                    Source = new FontImageSource
                    {
                        FontFamily = aa.aop.font2,
                        Glyph = (string)FindResource(aa.aop.s60),
                        Size = 20,
                        Color = (Color)FindResource(aa.aop.s60365911df5d176d46c0a54913f242ec5ae4)
                    }
                };
                // SelfPath with an explicit source binds Command to the command object itself,
                // independent of the grid's binding context.
                backButton.SetBinding(ImageButton.CommandProperty,
                    new Binding(Binding.SelfPath, source: global::AlnoTro.MAUI7.Commands.BackButtonCommand));
                // Add takes column then row, so the three views fill columns 0, 1 and 2 of the
                // single row.
                grid.Add(backButton, 0, 0);

                var stateImage = new Image
                {
                    VerticalOptions = LayoutOptions.Center,
                    WidthRequest = 20,
                    HeightRequest = 20
                };
                stateImage.SetBinding(Image.SourceProperty, aa.aop.untokens);
                grid.Add(stateImage, 1, 0);

                var titleLabel = new Label
                {
                    VerticalOptions = LayoutOptions.Center,
                    TextColor = (Color)FindResource(aa.aop.s60365911df5d176d46c0a54913f242ec5ae4),
                    FontSize = 20,
                    FontAttributes = FontAttributes.Bold
                };
                titleLabel.SetBinding(Label.TextProperty, aa.aop.unnames);
                grid.Add(titleLabel, 2, 0);

                return grid;
            }

            private static object FindResource(string key)
            {
                // Application.Current must be set before this runs, and a missing key makes the
                // indexer throw.
                return Application.Current.Resources[key];
            }
        }
    }
}
