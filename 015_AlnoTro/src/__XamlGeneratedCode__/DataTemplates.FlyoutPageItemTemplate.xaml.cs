/*
 * Builds the view for one flyout menu entry: a three-column Grid holding an icon, an uppercase
 * caption and a busy spinner. Each part is bound by property name to a FlyoutPageItem in the
 * binding context. Every call yields a fresh view tree.
 */
using AlnoTro.MAUI7;
using Microsoft.Maui;
using Microsoft.Maui.Controls;

namespace __XamlGeneratedCode__
{
    public partial class __Type7AE0F22F89C7085F : ResourceDictionary
    {
        private sealed partial class 쟼
        {
            /// <summary>
            /// Returns the root Grid typed as object. Nothing is cached, so every call creates new
            /// controls.
            /// </summary>
            internal object 졣()
            {
                Grid grid = new Grid();
                // Thickness(15, 10) gives 15 on the left and right and 10 on the top and bottom.
                grid.Padding = new Thickness(15, 10);
                // The fixed 30 and 15 columns hold the 20-wide icon and the 15-wide spinner. The
                // Star column gives all remaining width to the caption.
                grid.ColumnDefinitions = new ColumnDefinitionCollection
                {
                    new ColumnDefinition(new GridLength(30)),
                    new ColumnDefinition(GridLength.Star),
                    new ColumnDefinition(new GridLength(15))
                };
                // The row definitions come from the bound item rather than being fixed here. All
                // three children are placed in row 0.
                grid.SetBinding(Grid.RowDefinitionsProperty, nameof(FlyoutPageItem.FlyoutPageItemChildrens));
                grid.SetBinding(VisualElement.OpacityProperty, nameof(FlyoutPageItem.IsActive));
                grid.Margin = new Thickness(0);
                grid.SetValue(CursorBehavior.CursorProperty, CursorIcon.Hand);
                grid.HorizontalOptions = LayoutOptions.FillAndExpand;
                grid.SetBinding(VisualElement.IsVisibleProperty, nameof(FlyoutPageItem.OnVisibility));

                Image image = new Image();
                Grid.SetColumn(image, 0);
                Grid.SetRow(image, 0);
                image.WidthRequest = 20;
                image.HeightRequest = 20;
                image.VerticalOptions = LayoutOptions.Center;
                image.SetBinding(Image.SourceProperty, nameof(FlyoutPageItem.FlyoutPageItemImage));
                grid.Children.Add(image);

                Label label = new Label();
                Grid.SetColumn(label, 1);
                Grid.SetRow(label, 0);
                label.Margin = new Thickness(0);
                label.SetBinding(Label.TextProperty, nameof(FlyoutPageItem.FlyoutPageItemParentName));
                label.FontSize = 14;
                label.VerticalOptions = LayoutOptions.Center;
                // The dynamic resource lookup lets the caption colour follow later changes to
                // AccentColor.
                label.SetDynamicResource(Label.TextColorProperty, "AccentColor");
                label.TextTransform = TextTransform.Uppercase;
                grid.Children.Add(label);

                ActivityIndicator busyIndicator = new ActivityIndicator();
                Grid.SetColumn(busyIndicator, 2);
                Grid.SetRow(busyIndicator, 0);
                busyIndicator.WidthRequest = 15;
                busyIndicator.HeightRequest = 15;
                busyIndicator.VerticalOptions = LayoutOptions.Center;
                busyIndicator.HorizontalOptions = LayoutOptions.End;
                // The spinner animates only while the bound busy flag is true.
                busyIndicator.SetBinding(ActivityIndicator.IsRunningProperty, nameof(FlyoutPageItem.IsShowFlyoutPageItemBusy));
                busyIndicator.SetDynamicResource(ActivityIndicator.ColorProperty, "AccentColor");
                grid.Children.Add(busyIndicator);

                return grid;
            }
        }
    }
}
