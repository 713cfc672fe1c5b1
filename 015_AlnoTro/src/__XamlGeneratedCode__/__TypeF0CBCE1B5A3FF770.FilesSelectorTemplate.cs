/*
 * Builds, in code, a two-pane file picker view: a fixed 200-unit left column lists providers, and
 * a star-sized right column shows the current path above the active folder's contents. Every data
 * value comes from bindings by property name, so the binding context must expose
 * FilteredProviders, SelectedProvider, CurrentPath, ActiveContent and SelectedFileItem. Colors and
 * item templates are read from application resources by FindResource while LoadTemplate runs, so
 * those resources must already be registered at that point.
 */
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Graphics;
using Telerik.Maui.Controls;

namespace __XamlGeneratedCode__ {
    public partial class __TypeF0CBCE1B5A3FF770: global::Microsoft.Maui.Controls.ResourceDictionary {
        
        private sealed partial class FilesSelectorTemplate
        {
            /// <summary>
            /// Creates a fresh Grid tree on every call and caches nothing, so each caller gets its
            /// own controls.
            /// </summary>
            internal object LoadTemplate()
            {
                Grid layout = new Grid
                {
                    ColumnDefinitions =
                    {
                        new ColumnDefinition(new GridLength(200D)),
                        new ColumnDefinition(GridLength.Star)
                    },
                    RowDefinitions =
                    {
                        new RowDefinition(GridLength.Star)
                    },
                    HorizontalOptions = LayoutOptions.FillAndExpand,
                    VerticalOptions = LayoutOptions.FillAndExpand,
                    RowSpacing = 3D,
                    ColumnSpacing = 3D
                };

                RadBorder providersBorder = new RadBorder();
                Grid.SetColumn(providersBorder, 0);
                Grid.SetRow(providersBorder, 0);
                // If the "Secondary" key is missing, FindResource returns null and the border
                // color is null; a resource of some other type makes this cast throw.
                providersBorder.BorderColor = (Color)FindResource("Secondary");
                providersBorder.BorderThickness = new Thickness(1D);
                providersBorder.HorizontalOptions = LayoutOptions.FillAndExpand;
                providersBorder.VerticalOptions = LayoutOptions.FillAndExpand;

                CollectionView providersView = new CollectionView();
                providersView.SetBinding(ItemsView.ItemsSourceProperty, new Binding("FilteredProviders"));
                providersView.HorizontalOptions = LayoutOptions.FillAndExpand;
                providersView.VerticalOptions = LayoutOptions.FillAndExpand;
                providersView.ItemTemplate = (DataTemplate)FindResource("ProviderCell");
                providersView.SetBinding(SelectableItemsView.SelectedItemProperty, new Binding("SelectedProvider"));
                // Single selection means SelectedProvider holds at most one provider at a time.
                providersView.SelectionMode = SelectionMode.Single;
                providersBorder.Content = providersView;
                layout.Children.Add(providersBorder);

                RadBorder contentBorder = new RadBorder();
                Grid.SetColumn(contentBorder, 1);
                Grid.SetRow(contentBorder, 0);
                contentBorder.BorderColor = (Color)FindResource("Secondary");
                contentBorder.BorderThickness = new Thickness(1D);
                contentBorder.HorizontalOptions = LayoutOptions.FillAndExpand;
                contentBorder.VerticalOptions = LayoutOptions.FillAndExpand;

                // The fixed 70-unit top row holds the path label, and the star row gives the file
                // list all remaining height.
                Grid contentGrid = new Grid
                {
                    RowDefinitions =
                    {
                        new RowDefinition(new GridLength(70D)),
                        new RowDefinition(GridLength.Star)
                    }
                };

                // No row is set, so the label falls in row 0 by default; OneWay binding makes the
                // path display-only.
                Label pathLabel = new Label();
                pathLabel.SetBinding(Label.TextProperty, new Binding("CurrentPath", BindingMode.OneWay));
                contentGrid.Children.Add(pathLabel);

                CollectionView contentView = new CollectionView();
                Grid.SetColumn(contentView, 0);
                Grid.SetRow(contentView, 1);
                contentView.SetBinding(ItemsView.ItemsSourceProperty, new Binding("ActiveContent"));
                contentView.HorizontalOptions = LayoutOptions.FillAndExpand;
                contentView.VerticalOptions = LayoutOptions.FillAndExpand;
                // As with ProviderCell, a missing "VertFileSystemObject" resource leaves
                // ItemTemplate null.
                contentView.ItemTemplate = (DataTemplate)FindResource("VertFileSystemObject");
                contentView.SetBinding(SelectableItemsView.SelectedItemProperty, new Binding("SelectedFileItem"));
                contentView.SelectionMode = SelectionMode.Single;
                contentGrid.Children.Add(contentView);

                contentBorder.Content = contentGrid;
                layout.Children.Add(contentBorder);

                return layout;
            }

            /// <summary>
            /// Searches the application-level resources, not the enclosing ResourceDictionary. It
            /// returns null when there is no current Application or the key is absent.
            /// </summary>
            private static object FindResource(string key)
            {
                object value = null;
                Application.Current?.Resources.TryGetValue(key, out value);
                return value;
            }
        }
    }
}
