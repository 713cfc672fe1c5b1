/*
 * Builds the visual for one contact row: a bordered grid with a filled circle showing the
 * contact's initials on the left and a label with the name and phone number on the right. The
 * single method creates each element, sets its size and styling, attaches bindings by property
 * path, nests everything into the grid and then the border, and returns the border. Styles and
 * colors are read from Application.Current.Resources at call time, so the application and the keys
 * TimelineItemStyle, PrimaryColor and WhiteColor must exist before it runs.
 */
using System;

namespace __XamlGeneratedCode__ {
    public partial class __Type7AE0F22F89C7085F : global::Microsoft.Maui.Controls.ResourceDictionary {

        private sealed partial class ContactTemplate {
            /// <summary>
            /// Each call returns a new, unshared tree. The bindings set below have no explicit
            /// source, so their text comes from the BindingContext the returned border is given by
            /// whatever hosts it.
            /// </summary>
            internal object CreateContactItem() {
                var border = new global::Microsoft.Maui.Controls.Border {
                    // A height request of 60 minus 5 + 5 of vertical padding leaves 50 units for
                    // content, which matches the 50-unit grid row and circle.
                    Padding = new global::Microsoft.Maui.Thickness(10, 5), 
                    Margin = new global::Microsoft.Maui.Thickness(7, 1), 
                    HeightRequest = 60, 
                    Style = (global::Microsoft.Maui.Controls.Style)global::Microsoft.Maui.Controls.Application.Current.Resources["TimelineItemStyle"]
                };

                // Column 0 is fixed at 50 units to fit the circle, and the Star column takes all
                // remaining width for the text. The single row is 50 high.
                var grid = new global::Microsoft.Maui.Controls.Grid {
                    ColumnDefinitions = {
                        (new global::Microsoft.Maui.Controls.ColumnDefinition(new global::Microsoft.Maui.GridLength(50))), 
                        (new global::Microsoft.Maui.Controls.ColumnDefinition(global::Microsoft.Maui.GridLength.Star))
                    }, 
                    
                    RowDefinitions = {
                        (new global::Microsoft.Maui.Controls.RowDefinition(new global::Microsoft.Maui.GridLength(50)))
                    }, ColumnSpacing = 0, HorizontalOptions = global::Microsoft.Maui.Controls.LayoutOptions.FillAndExpand, Padding = new global::Microsoft.Maui.Thickness(0), Margin = new global::Microsoft.Maui.Thickness(0)
                };

                var initialsCircle = new global::Microsoft.Maui.Controls.Shapes.Ellipse {
                    // The PrimaryColor resource may be a Color or a Brush, while
                    // WhiteColor below must be a Color.
                    Fill = global::Microsoft.Maui.Controls.Application.Current.Resources["PrimaryColor"] is global::Microsoft.Maui.Controls.Brush primaryBrush
                        ? primaryBrush
                        : new global::Microsoft.Maui.Controls.SolidColorBrush((global::Microsoft.Maui.Graphics.Color)global::Microsoft.Maui.Controls.Application.Current.Resources["PrimaryColor"]), 
                    WidthRequest = 50, 
                    HeightRequest = 50
                };
                // The circle and the initials label share column 0 and the default row 0. The
                // label is added after the circle, so it is drawn on top of it and the initials
                // show over the fill.
                global::Microsoft.Maui.Controls.Grid.SetColumn(initialsCircle, 0);
                grid.Children.Add(initialsCircle);

                var initialsLabel = new global::Microsoft.Maui.Controls.Label {
                    WidthRequest = 50, 
                    HeightRequest = 50, 
                    TextColor = (global::Microsoft.Maui.Graphics.Color)global::Microsoft.Maui.Controls.Application.Current.Resources["WhiteColor"], 
                    FontSize = 16, 
                    HorizontalTextAlignment = global::Microsoft.Maui.TextAlignment.Center, 
                    VerticalTextAlignment = global::Microsoft.Maui.TextAlignment.Center
                };
                global::Microsoft.Maui.Controls.Grid.SetColumn(initialsLabel, 0);
                // If the bound object has no Initials property, the binding fails without throwing
                // and the label simply stays empty.
                initialsLabel.SetBinding(global::Microsoft.Maui.Controls.Label.TextProperty, "Initials");
                grid.Children.Add(initialsLabel);

                var nameSpan = new global::Microsoft.Maui.Controls.Span {
                    FontAttributes = global::Microsoft.Maui.Controls.FontAttributes.Bold, 
                    FontSize = 18
                };
                nameSpan.SetBinding(global::Microsoft.Maui.Controls.Span.TextProperty, "DisplayName");

                var phoneSpan = new global::Microsoft.Maui.Controls.Span {
                    FontSize = 12
                };
                phoneSpan.SetBinding(global::Microsoft.Maui.Controls.Span.TextProperty, "PhoneNumber");

                // Both spans render inline in one label with no separator, so any gap between name
                // and phone must come from the bound values. The left margin of 15 keeps the text
                // clear of the circle.
                var detailsLabel = new global::Microsoft.Maui.Controls.Label {
                    Margin = new global::Microsoft.Maui.Thickness(15, 0, 0, 0), 
                    FormattedText = new global::Microsoft.Maui.Controls.FormattedString {
                        Spans = {
                            nameSpan, 
                            phoneSpan
                        }
                    }
                };
                global::Microsoft.Maui.Controls.Grid.SetColumn(detailsLabel, 1);
                grid.Children.Add(detailsLabel);

                // The grid becomes the border's only content, and the border is the root handed
                // back to the caller.
                border.Content = grid;
                return border;
            }
        }
    }
}
