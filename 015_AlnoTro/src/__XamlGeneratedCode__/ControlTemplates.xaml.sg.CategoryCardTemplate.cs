/*
 * Builds the visual tree for a category card control template and returns its root. CreateContent
 * wraps a two-row grid in a bordered card. The top row holds a label bound to the templated
 * control's Level, and the bottom row holds a presenter for that control's content. Colors and the
 * visibility converter come from application-level resources through FindResource.
 */
#pragma warning disable
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Internals;
using Microsoft.Maui.Graphics;
using Telerik.Maui.Controls;

namespace __XamlGeneratedCode__
{
    public partial class __TypeF0CBCE1B5A3FF770 : Microsoft.Maui.Controls.ResourceDictionary
    {
        private sealed partial class CategoryCardTemplate
        {
            internal object CreateContent()
            {
                var border = new RadBorder();
                // The card gets its own name scope, so element names inside one card stay separate
                // from names in other cards.
                NameScope.SetNameScope(border, new NameScope());
                border.BorderColor = (Color)FindResource("RadBorderColor");
                border.BackgroundColor = (Color)FindResource("RadBackgroundLightColor");
                border.SetValue(View.MarginProperty, new Thickness(7));
                border.SetValue(Microsoft.Maui.Controls.Compatibility.Layout.PaddingProperty, new Thickness(15));
                border.SetValue(RadBorder.BorderThicknessProperty, new Thickness(1));
                border.SetValue(RadBorder.CornerRadiusProperty, new Thickness(7));
                // Width is left to layout, so the card's requested width does not change with the
                // category's depth.
                border.SetValue(VisualElement.WidthRequestProperty, -1d);
                // Binding "." to the templated parent makes the templated control itself the
                // BindingContext, so the "Level" paths below are resolved against that control.
                border.SetBinding(BindableObject.BindingContextProperty, new Binding(".", source: RelativeBindingSource.TemplatedParent));

                var grid = new Grid();
                grid.SetValue(Grid.ColumnDefinitionsProperty, new ColumnDefinitionCollection(new ColumnDefinition(GridLength.Star)));
                // Both rows are Auto with zero spacing, so the label row and the content row each
                // take only the height their content needs.
                grid.SetValue(Grid.RowDefinitionsProperty, new RowDefinitionCollection(new RowDefinition(GridLength.Auto), new RowDefinition(GridLength.Auto)));
                grid.SetValue(View.MarginProperty, new Thickness(0));
                grid.SetValue(Grid.ColumnSpacingProperty, 0d);
                grid.SetValue(Grid.RowSpacingProperty, 0d);

                var levelLabel = new Label();
                levelLabel.SetValue(Grid.ColumnProperty, 0);
                levelLabel.SetValue(Grid.RowProperty, 0);
                levelLabel.TextColor = (Color)FindResource("RadTextColor");
                levelLabel.SetValue(Label.FontSizeProperty, 12d);
                // Visibility is derived from the same Level value through the application's
                // "VisibilityConverter" resource.
                levelLabel.SetBinding(VisualElement.IsVisibleProperty, new Binding("Level", converter: (IValueConverter)FindResource("VisibilityConverter")));
                levelLabel.SetBinding(Label.TextProperty, new Binding("Level"));
                levelLabel.SetValue(View.MarginProperty, new Thickness(7, 0));
                grid.Children.Add(levelLabel);

                // The presenter sits in row 1, below the level label, and shows the templated
                // control's content.
                var presenter = new ContentPresenter();
                presenter.SetValue(Grid.ColumnProperty, 0);
                presenter.SetValue(Grid.RowProperty, 1);
                grid.Children.Add(presenter);

                border.SetValue(ContentView.ContentProperty, grid);
                return border;
            }

            /// <summary>
            /// Looks only in Application.Current.Resources and returns null when there is no
            /// current application or the key is absent.
            /// </summary>
            private static object FindResource(string key)
            {
                if (Application.Current != null && Application.Current.Resources.TryGetValue(key, out var value))
                    return value;
                return null;
            }
        }
    }
}
#pragma warning restore
