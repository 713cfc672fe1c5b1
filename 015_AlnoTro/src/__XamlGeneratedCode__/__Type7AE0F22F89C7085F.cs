/*
 * Builds a contact row view: a bordered two-column grid with a 50-unit circle on the left, topped
 * by bound initials, and a bold name over a smaller company line on the right. Style and colors
 * are looked up by key in the current application's resources each time a row is built. A missing
 * key, or no running application, gives null for that property. The bindings resolve against
 * whatever BindingContext the returned Border receives where it is placed.
 */
#pragma warning disable
namespace __XamlGeneratedCode__ {
    using Microsoft.Maui;
    using Microsoft.Maui.Controls;
    using Microsoft.Maui.Controls.Shapes;
    using Microsoft.Maui.Graphics;
    
    
    public partial class __Type7AE0F22F89C7085F : ResourceDictionary {
        private sealed partial class ContactShortTemplate {
            
            /// <summary>
            /// Each call creates a new set of controls, so rows never share views.
            /// </summary>
            internal object LoadTemplate()
            {
                Border border = new Border();
                border.Style = FindResource("LightGrayWithCircleAvatar") as Style;

                Grid grid = new Grid();
                // The fixed 50-unit first column matches the circle's size, and the star column
                // takes the remaining width for the text.
                grid.ColumnDefinitions = new ColumnDefinitionCollection(new ColumnDefinition(new GridLength(50.0)), new ColumnDefinition(GridLength.Star));
                grid.RowDefinitions = new RowDefinitionCollection(new RowDefinition(GridLength.Auto));
                grid.ColumnSpacing = 0.0;
                grid.HorizontalOptions = LayoutOptions.FillAndExpand;
                grid.Padding = new Thickness(0.0);
                grid.Margin = new Thickness(0.0);

                Ellipse avatar = new Ellipse();
                Grid.SetColumn(avatar, 0);
                avatar.Fill = ToBrush(FindResource("BlueNorreren"));
                avatar.WidthRequest = 50.0;
                avatar.HeightRequest = 50.0;
                avatar.HorizontalOptions = LayoutOptions.Center;
                avatar.VerticalOptions = LayoutOptions.Center;
                grid.Children.Add(avatar);

                Label initials = new Label();
                // The label shares column 0 with the circle and is added after it, so it draws on
                // top, centered.
                Grid.SetColumn(initials, 0);
                initials.SetBinding(Label.TextProperty, new Binding("Initials"));
                initials.TextColor = FindResource("WhiteColor") as Color;
                initials.HorizontalOptions = LayoutOptions.Center;
                initials.VerticalOptions = LayoutOptions.Center;
                initials.FontSize = 16.0;
                initials.HorizontalTextAlignment = TextAlignment.Center;
                initials.VerticalTextAlignment = TextAlignment.Center;
                grid.Children.Add(initials);

                StackLayout details = new StackLayout();
                Grid.SetColumn(details, 1);
                details.Spacing = 0.0;
                details.VerticalOptions = LayoutOptions.Center;
                // The 15-unit left margin keeps the text clear of the circle's column.
                details.Margin = new Thickness(15.0, 0.0, 0.0, 0.0);

                Label name = new Label();
                name.SetBinding(Label.TextProperty, new Binding("FirstAndLast"));
                name.FontAttributes = FontAttributes.Bold;
                name.FontSize = 18.0;
                name.Margin = new Thickness(0.0);
                name.Padding = new Thickness(0.0);
                details.Children.Add(name);

                Label company = new Label();
                company.SetBinding(Label.TextProperty, new Binding("Company"));
                company.FontSize = 12.0;
                details.Children.Add(company);

                grid.Children.Add(details);
                border.Content = grid;
                return border;
            }

            /// <summary>
            /// Only application-level resources are searched; TryGetValue leaves value null on a
            /// miss.
            /// </summary>
            private static object FindResource(string key)
            {
                object value = null;
                Application.Current?.Resources.TryGetValue(key, out value);
                return value;
            }

            /// <summary>
            /// A Brush is returned as is and a Color is wrapped in a SolidColorBrush; any other
            /// value, including null, yields null, leaving the circle unfilled.
            /// </summary>
            private static Brush ToBrush(object value)
            {
                if (value is Brush brush)
                    return brush;
                if (value is Color color)
                    return new SolidColorBrush(color);
                return null;
            }
            
        }
    }
}
#pragma warning restore
