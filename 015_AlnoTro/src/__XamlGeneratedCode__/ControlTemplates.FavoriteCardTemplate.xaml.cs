/*
 * Builds a new card view on each call to 졣. The card is a rounded, bordered frame holding a
 * two-column grid, with a clickable image button on the left and a bold title label above a
 * smaller detail label on the right. No state is kept between calls, and the finished view is
 * returned as a plain object. The button's image and command and both label texts are bindings
 * whose paths come from aa.aop, so what the card shows depends on the binding context it is placed
 * under.
 */
namespace __XamlGeneratedCode__
{
    public partial class __TypeF0CBCE1B5A3FF770 : global::Microsoft.Maui.Controls.ResourceDictionary
    {
        private sealed partial class 제
        {
            internal object 졣()
            {
                global::Telerik.Maui.Controls.RadBorder border = new global::Telerik.Maui.Controls.RadBorder();
                // Row 0 only takes effect when the returned border is placed inside a parent Grid.
                global::Microsoft.Maui.Controls.Grid.SetRow(border, 0);
                border.BorderThickness = new global::Microsoft.Maui.Thickness(1d);
                // The border colour is read from the application-wide resources at call time, and
                // the cast throws if that entry is not a Color.
                border.BorderColor = (global::Microsoft.Maui.Graphics.Color)global::Microsoft.Maui.Controls.Application.Current.Resources[aa.aop.쟻()];
                border.CornerRadius = new global::Microsoft.Maui.Thickness(7d);
                border.Padding = new global::Microsoft.Maui.Thickness(15d);
                border.Margin = new global::Microsoft.Maui.Thickness(7d);

                global::Microsoft.Maui.Controls.Grid grid = new global::Microsoft.Maui.Controls.Grid
                {
                    // The fixed first column holds the button. The star column gives the text
                    // whatever is left, so a 300-wide grid leaves 240 for the labels.
                    ColumnDefinitions = new global::Microsoft.Maui.Controls.ColumnDefinitionCollection(
                        new global::Microsoft.Maui.Controls.ColumnDefinition(new global::Microsoft.Maui.GridLength(60d)),
                        new global::Microsoft.Maui.Controls.ColumnDefinition(global::Microsoft.Maui.GridLength.Star)),
                    RowDefinitions = new global::Microsoft.Maui.Controls.RowDefinitionCollection(
                        new global::Microsoft.Maui.Controls.RowDefinition(global::Microsoft.Maui.GridLength.Auto))
                };

                global::Microsoft.Maui.Controls.ImageButton favoriteButton = new global::Microsoft.Maui.Controls.ImageButton();
                global::Microsoft.Maui.Controls.Grid.SetColumn(favoriteButton, 0);
                global::Microsoft.Maui.Controls.Grid.SetRow(favoriteButton, 0);
                favoriteButton.SetBinding(global::Microsoft.Maui.Controls.ImageButton.SourceProperty, aa.aop.쟸점());
                favoriteButton.SetBinding(global::Microsoft.Maui.Controls.ImageButton.CommandProperty, aa.aop.쟸졬());
                // The hand cursor is set through the CursorBehavior attached property, so the
                // pointer shows a hand over the button.
                favoriteButton.SetValue(global::AlnoTro.MAUI7.CursorBehavior.CursorProperty, global::AlnoTro.MAUI7.CursorIcon.Hand);
                grid.Children.Add(favoriteButton);

                global::Microsoft.Maui.Controls.StackLayout textStack = new global::Microsoft.Maui.Controls.StackLayout();
                global::Microsoft.Maui.Controls.Grid.SetColumn(textStack, 1);
                global::Microsoft.Maui.Controls.Grid.SetRow(textStack, 0);

                global::Microsoft.Maui.Controls.Label nameLabel = new global::Microsoft.Maui.Controls.Label
                {
                    FontSize = 20d,
                    FontAttributes = global::Microsoft.Maui.Controls.FontAttributes.Bold,
                    Margin = new global::Microsoft.Maui.Thickness(0d)
                };
                nameLabel.SetBinding(global::Microsoft.Maui.Controls.Label.TextProperty, aa.aop.쟸젩());
                textStack.Children.Add(nameLabel);

                global::Microsoft.Maui.Controls.Label detailLabel = new global::Microsoft.Maui.Controls.Label
                {
                    FontSize = 14d,
                    Margin = new global::Microsoft.Maui.Thickness(0d)
                };
                detailLabel.SetBinding(global::Microsoft.Maui.Controls.Label.TextProperty, aa.aop.쟸젃());
                textStack.Children.Add(detailLabel);

                grid.Children.Add(textStack);

                global::Microsoft.Maui.Controls.VerticalStackLayout content = new global::Microsoft.Maui.Controls.VerticalStackLayout();
                // The grid is wrapped in a vertical stack before it becomes the border's content.
                content.Children.Add(grid);

                border.Content = content;
                return border;
            }
        }
    }
}
