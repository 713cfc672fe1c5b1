/*
 * Builds the view for one person entry: a styled border holding a two-column grid, with a 50-unit
 * circle and a centered names label stacked in the first column and a bold last name over a
 * smaller state line in the second. Style, brush and colors are looked up by key in the running
 * application's resources, and all text comes from bindings resolved against the view's inherited
 * binding context.
 */
namespace __XamlGeneratedCode__ {
    using Microsoft.Maui;
    using Microsoft.Maui.Controls;
    using Microsoft.Maui.Controls.Shapes;
    using Microsoft.Maui.Graphics;

    // View class for "Resources\Styles\DataTemplates.xaml" path.
    public partial class __Type7AE0F22F89C7085F : global::Microsoft.Maui.Controls.ResourceDictionary {
        private sealed partial class UserShortTemplate {

            /// <summary>
            /// Builds a new, unshared view tree on every call, so each item that uses the template
            /// gets its own controls.
            /// </summary>
            internal object LoadTemplate() {
                var border = new Border();
                border.Style = FindResource<Style>("LeadTemplate");

                var grid = new Grid();
                // The first column is fixed at 50 to match the circle's 50 by 50 size; the second
                // takes all remaining width.
                grid.ColumnDefinitions = new ColumnDefinitionCollection(new ColumnDefinition(new GridLength(50D)), new ColumnDefinition(GridLength.Star));
                grid.RowDefinitions = new RowDefinitionCollection(new RowDefinition(GridLength.Auto));
                grid.ColumnSpacing = 0D;
                grid.HorizontalOptions = LayoutOptions.FillAndExpand;
                grid.Padding = new Thickness(0D);
                grid.Margin = new Thickness(0D);

                var circle = new Ellipse();
                Grid.SetColumn(circle, 0);
                circle.Fill = FindResource<Brush>("LightBlue");
                circle.WidthRequest = 50D;
                circle.HeightRequest = 50D;
                circle.HorizontalOptions = LayoutOptions.Center;
                circle.VerticalOptions = LayoutOptions.Center;
                grid.Children.Add(circle);

                var namesLabel = new Label();
                // Shares column 0 with the circle and is added after it, so the text is drawn over
                // the circle's center.
                Grid.SetColumn(namesLabel, 0);
                // No source is given, so Names is read from whatever binding context the returned
                // border receives.
                namesLabel.SetBinding(Label.TextProperty, new Binding("Names"));
                namesLabel.TextColor = FindResource<Color>("DarkBlue");
                namesLabel.HorizontalOptions = LayoutOptions.Center;
                namesLabel.VerticalOptions = LayoutOptions.Center;
                namesLabel.FontSize = 16D;
                namesLabel.HorizontalTextAlignment = TextAlignment.Center;
                namesLabel.VerticalTextAlignment = TextAlignment.Center;
                grid.Children.Add(namesLabel);

                var details = new StackLayout();
                Grid.SetColumn(details, 1);
                details.Spacing = 0D;
                details.VerticalOptions = LayoutOptions.Center;
                // The 15-unit left margin keeps the text off the circle column.
                details.Margin = new Thickness(15D, 0D, 0D, 0D);

                var lastNameLabel = new Label();
                lastNameLabel.SetBinding(Label.TextProperty, new Binding("LastName"));
                lastNameLabel.FontAttributes = FontAttributes.Bold;
                lastNameLabel.FontSize = 18D;
                lastNameLabel.Margin = new Thickness(0D);
                lastNameLabel.Padding = new Thickness(0D);
                details.Children.Add(lastNameLabel);

                var stateLabel = new Label();
                stateLabel.SetBinding(Label.TextProperty, new Binding("State"));
                stateLabel.FontSize = 12D;
                details.Children.Add(stateLabel);

                grid.Children.Add(details);
                border.Content = grid;
                return border;
            }

            /// <summary>
            /// Looks only in the current application's resources and returns null when there is no
            /// application, the key is missing, or the value is not of type T.
            /// </summary>
            private static T FindResource<T>(string key) where T : class {
                if (Application.Current != null && Application.Current.Resources.TryGetValue(key, out var value))
                    return value as T;
                return null;
            }
        }
    }
}
