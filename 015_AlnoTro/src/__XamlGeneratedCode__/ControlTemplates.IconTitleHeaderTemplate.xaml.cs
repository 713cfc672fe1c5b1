/*
 * Builds a 50-unit-tall white header row with a 20×20 image in a fixed 25-unit column and a bold
 * title label filling the rest. The image source and label text are bound to paths from aa.aop,
 * resolved against the nearest ancestor whose binding context is AlnoTro.MAUI7.ViewModel.
 */
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Graphics;

namespace __XamlGeneratedCode__
{
    public partial class __TypeF0CBCE1B5A3FF770 : global::Microsoft.Maui.Controls.ResourceDictionary
    {
        private sealed partial class 젌
        {
            internal object 졣()
            {
                // Column 0 is fixed at 25 units, leaving 5 units of slack beside the 20-unit
                // image; the Star column takes all remaining width for the label.
                var grid = new Grid
                {
                    RowDefinitions = new RowDefinitionCollection(new RowDefinition(new GridLength(50d))),
                    ColumnDefinitions = new ColumnDefinitionCollection(new ColumnDefinition(new GridLength(25d)), new ColumnDefinition(GridLength.Star)),
                    Margin = new Thickness(0d),
                    Padding = new Thickness(0d),
                    HorizontalOptions = LayoutOptions.FillAndExpand,
                    BackgroundColor = Colors.White
                };

                var image = new Image
                {
                    VerticalOptions = LayoutOptions.Center,
                    WidthRequest = 20d,
                    HeightRequest = 20d
                };
                Grid.SetColumn(image, 0);
                Grid.SetRow(image, 0);
                // Until the grid sits under an element whose BindingContext is a ViewModel, the
                // source stays unresolved and no image shows.
                image.SetBinding(Image.SourceProperty, new Binding(aa.aop.졠젫(), source: CreateViewModelSource()));
                grid.Children.Add(image);

                var label = new Label
                {
                    VerticalOptions = LayoutOptions.Center
                };
                Grid.SetColumn(label, 1);
                Grid.SetRow(label, 0);
                // The resource is read once here, so a later change to it does not update the
                // label; a missing key or a non-Color value throws.
                label.TextColor = (Color)Application.Current.Resources[aa.aop.졤()];
                label.FontSize = 20d;
                label.FontAttributes = FontAttributes.Bold;
                label.SetBinding(Label.TextProperty, new Binding(aa.aop.졫젝(), source: CreateViewModelSource()));
                grid.Children.Add(label);

                return grid;
            }

            private static RelativeBindingSource CreateViewModelSource()
            {
                // Each call returns a new source, so each binding gets its own instance.
                return new RelativeBindingSource(RelativeBindingSourceMode.FindAncestorBindingContext, typeof(AlnoTro.MAUI7.ViewModel));
            }
        }
    }
}
