/*
 * Builds the visual tree for a save-file view, laid out as a two-column grid. The left pane lists
 * save providers. The right pane shows the current path above a list of file-system entries. A
 * footer across the bottom holds a file-name entry and a Save button. Every displayed value and
 * the save action come from bindings on paths such as SaveProviders, CurrentPath, AllFsos,
 * CurrentFilePath and SaveFileCommand, so the tree works only once a BindingContext with those
 * members reaches the returned root. Border colors and item templates are looked up by key through
 * FindResource.
 */
using System.Runtime.CompilerServices;
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Xaml;
using Microsoft.Maui.Controls.Shapes;
using Microsoft.Maui.Controls.PlatformConfiguration;
using Microsoft.Maui.Graphics;
using Microsoft.Maui.Storage;
using Microsoft.Maui.Layouts;
namespace __XamlGeneratedCode__ {
    public partial class __TypeF0CBCE1B5A3FF770 : global::Microsoft.Maui.Controls.ResourceDictionary {
        private sealed partial class FileSaverTemplate {
            /// <summary>
            /// Each call builds a new, independent tree and returns its root Grid. Every element is
            /// created first. Each one is then configured and placed inside its parent, and a
            /// child's content is set before that child is added to the root. No binding here sets
            /// a Source, so each resolves against the BindingContext the root inherits from
            /// wherever it is placed.
            /// </summary>
            internal object CreateContent() {
                global::Microsoft.Maui.Controls.CollectionView providerList = new global::Microsoft.Maui.Controls.CollectionView();
                global::Telerik.Maui.Controls.RadBorder providerBorder = new global::Telerik.Maui.Controls.RadBorder();
                global::Microsoft.Maui.Controls.Label pathLabel = new global::Microsoft.Maui.Controls.Label();
                global::Microsoft.Maui.Controls.CollectionView fileList = new global::Microsoft.Maui.Controls.CollectionView();
                global::Microsoft.Maui.Controls.Grid browserGrid = new global::Microsoft.Maui.Controls.Grid();
                global::Telerik.Maui.Controls.RadBorder browserBorder = new global::Telerik.Maui.Controls.RadBorder();
                global::Microsoft.Maui.Controls.Entry fileNameEntry = new global::Microsoft.Maui.Controls.Entry();
                global::Microsoft.Maui.Controls.Button saveButton = new global::Microsoft.Maui.Controls.Button();
                global::Microsoft.Maui.Controls.Grid footerGrid = new global::Microsoft.Maui.Controls.Grid();
                global::Telerik.Maui.Controls.RadBorder footerBorder = new global::Telerik.Maui.Controls.RadBorder();
                global::Microsoft.Maui.Controls.Grid root = new global::Microsoft.Maui.Controls.Grid();
                // Giving the root its own NameScope keeps element names registered inside this
                // tree separate from those of the page that hosts it.
                var nameScope = new global::Microsoft.Maui.Controls.Internals.NameScope();
                global::Microsoft.Maui.Controls.Internals.NameScope.SetNameScope(root, nameScope);
                root.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnDefinitionsProperty, 
                new global::Microsoft.Maui.Controls.ColumnDefinitionCollection
                {
                    // Column 0 is a fixed 200 units wide and column 1 takes the remainder. For a
                    // root 800 wide with the 3-unit column spacing set below, column 1 gets 800 -
                    // 200 - 3 = 597.
                    new global::Microsoft.Maui.Controls.ColumnDefinition (new global::Microsoft.Maui.GridLength(200, global::Microsoft.Maui.GridUnitType.Absolute)), 
                    new global::Microsoft.Maui.Controls.ColumnDefinition (new global::Microsoft.Maui.GridLength(1.0, global::Microsoft.Maui.GridUnitType.Star))
                });
                root.SetValue(global::Microsoft.Maui.Controls.Grid.RowDefinitionsProperty, 
                new global::Microsoft.Maui.Controls.RowDefinitionCollection
                {
                    // The footer row is fixed at 50 units and the star row above it takes the rest
                    // of the height, so only the two upper panes grow when the view is resized.
                    new global::Microsoft.Maui.Controls.RowDefinition (new global::Microsoft.Maui.GridLength(1.0, global::Microsoft.Maui.GridUnitType.Star)), 
                    new global::Microsoft.Maui.Controls.RowDefinition (new global::Microsoft.Maui.GridLength(50, global::Microsoft.Maui.GridUnitType.Absolute))
                });
                root.SetValue(global::Microsoft.Maui.Controls.View.HorizontalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.FillAndExpand);
                root.SetValue(global::Microsoft.Maui.Controls.View.VerticalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.FillAndExpand);
                root.SetValue(global::Microsoft.Maui.Controls.Grid.RowSpacingProperty, 3.0);
                root.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnSpacingProperty, 3.0);
                {
                    // The provider pane sits in the top-left cell, so it is always the fixed
                    // 200-unit-wide column.
                    providerBorder.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 0);
                    providerBorder.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 0);
                    // FindResource yields null when the key is missing or there is no current
                    // application, and that null passes through this cast as the border color.
                    providerBorder.BorderColor = (global::Microsoft.Maui.Graphics.Color)FindResource("DefaultBorderColor");
                    providerBorder.SetValue(global::Telerik.Maui.Controls.RadBorder.BorderThicknessProperty, new global::Microsoft.Maui.Thickness(1.0));
                    providerBorder.SetValue(global::Microsoft.Maui.Controls.View.HorizontalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.FillAndExpand);
                    providerBorder.SetValue(global::Microsoft.Maui.Controls.View.VerticalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.FillAndExpand);
                    // SelectedItem's default binding mode is two-way, so tapping a provider writes
                    // it to SelectedProvider, and setting SelectedProvider in the view model
                    // highlights the matching item.
                    providerList.SetBinding(global::Microsoft.Maui.Controls.ItemsView.ItemsSourceProperty, new global::Microsoft.Maui.Controls.Binding("SaveProviders"));
                    providerList.SetValue(global::Microsoft.Maui.Controls.View.HorizontalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.FillAndExpand);
                    providerList.SetValue(global::Microsoft.Maui.Controls.View.VerticalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.FillAndExpand);
                    // Each provider is rendered with the application-level "FolderSelection"
                    // template. If that key is absent the template is null and the list falls back
                    // to the default item display.
                    providerList.ItemTemplate = (global::Microsoft.Maui.Controls.DataTemplate)FindResource("FolderSelection");
                    providerList.SetBinding(global::Microsoft.Maui.Controls.SelectableItemsView.SelectedItemProperty, new global::Microsoft.Maui.Controls.Binding("SelectedProvider"));
                    // With Single mode, SelectedItem holds one object (or null), which is the
                    // shape the SelectedProvider binding expects.
                    providerList.SetValue(global::Microsoft.Maui.Controls.SelectableItemsView.SelectionModeProperty, 
                    global::Microsoft.Maui.Controls.SelectionMode.Single);                    
                    providerBorder.SetValue(global::Microsoft.Maui.Controls.ContentView.ContentProperty, providerList);
                    root.Children.Add(providerBorder);
                }
                {
                    // The browser pane fills the top-right star-sized cell, beside the provider
                    // pane.
                    browserBorder.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 1);
                    browserBorder.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 0);
                    browserBorder.BorderColor = (global::Microsoft.Maui.Graphics.Color)FindResource("DefaultBorderColor");
                    browserBorder.SetValue(global::Telerik.Maui.Controls.RadBorder.BorderThicknessProperty, new global::Microsoft.Maui.Thickness(1.0));
                    browserBorder.SetValue(global::Microsoft.Maui.Controls.View.HorizontalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.FillAndExpand);
                    browserBorder.SetValue(global::Microsoft.Maui.Controls.View.VerticalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.FillAndExpand);
                    {
                        // No column definitions are given, so this grid has a single column. Its
                        // first 70 units hold the path label and the rest holds the file list.
                        browserGrid.SetValue(global::Microsoft.Maui.Controls.Grid.RowDefinitionsProperty, 
                        new global::Microsoft.Maui.Controls.RowDefinitionCollection
                        {
                            new global::Microsoft.Maui.Controls.RowDefinition (new global::Microsoft.Maui.GridLength(70, global::Microsoft.Maui.GridUnitType.Absolute)), 
                            new global::Microsoft.Maui.Controls.RowDefinition (new global::Microsoft.Maui.GridLength(1.0, global::Microsoft.Maui.GridUnitType.Star))
                        });
                        {
                            // With no Grid.Row set, the label falls into row 0, the 70-unit strip.
                            // It only displays CurrentPath because a label's Text binding is
                            // one-way.
                            pathLabel.SetBinding(global::Microsoft.Maui.Controls.Label.TextProperty, new global::Microsoft.Maui.Controls.Binding("CurrentPath"));
                            browserGrid.Children.Add(pathLabel);
                        }
                        {
                            fileList.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 0);
                            fileList.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 1);
                            // The entries in AllFsos fill the lower row and are drawn with the
                            // "FileSelection" template.
                            fileList.SetBinding(global::Microsoft.Maui.Controls.ItemsView.ItemsSourceProperty, new global::Microsoft.Maui.Controls.Binding("AllFsos"));
                            fileList.SetValue(global::Microsoft.Maui.Controls.View.HorizontalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.FillAndExpand);
                            fileList.SetValue(global::Microsoft.Maui.Controls.View.VerticalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.FillAndExpand);
                            fileList.ItemTemplate = (global::Microsoft.Maui.Controls.DataTemplate)FindResource("FileSelection");
                            // As with the provider list, the default two-way SelectedItem binding
                            // keeps CurrentSelection and the highlighted entry in step.
                            fileList.SetBinding(global::Microsoft.Maui.Controls.SelectableItemsView.SelectedItemProperty, new global::Microsoft.Maui.Controls.Binding("CurrentSelection"));
                            fileList.SetValue(global::Microsoft.Maui.Controls.SelectableItemsView.SelectionModeProperty, 
                            global::Microsoft.Maui.Controls.SelectionMode.Single);                            
                            browserGrid.Children.Add(fileList);
                        }
                        browserBorder.SetValue(global::Microsoft.Maui.Controls.ContentView.ContentProperty, browserGrid);
                    }
                    root.Children.Add(browserBorder);
                }
                {
                    // Placed in row 1 and spanning both columns, the footer runs the full width
                    // beneath both panes.
                    footerBorder.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 0);
                    footerBorder.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 1);
                    footerBorder.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnSpanProperty, 2);
                    footerBorder.BorderColor = (global::Microsoft.Maui.Graphics.Color)FindResource("DefaultBorderColor");
                    footerBorder.SetValue(global::Telerik.Maui.Controls.RadBorder.BorderThicknessProperty, new global::Microsoft.Maui.Thickness(1.0));
                    footerBorder.SetValue(global::Microsoft.Maui.Controls.View.HorizontalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.FillAndExpand);
                    footerBorder.SetValue(global::Microsoft.Maui.Controls.View.VerticalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.FillAndExpand);
                    {
                        // The entry gets whatever width the button leaves. In a 900-wide footer
                        // the button keeps 200 and the entry gets 700, since this grid sets no
                        // column spacing.
                        footerGrid.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnDefinitionsProperty, 
                        new global::Microsoft.Maui.Controls.ColumnDefinitionCollection
                        {
                            new global::Microsoft.Maui.Controls.ColumnDefinition (new global::Microsoft.Maui.GridLength(1.0, global::Microsoft.Maui.GridUnitType.Star)), 
                            new global::Microsoft.Maui.Controls.ColumnDefinition (new global::Microsoft.Maui.GridLength(200, global::Microsoft.Maui.GridUnitType.Absolute))
                        });
                        // Only horizontal options are set here, so the footer grid fills the
                        // border's width within the 50-unit footer row.
                        footerGrid.SetValue(global::Microsoft.Maui.Controls.View.HorizontalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.FillAndExpand);
                        {
                            // Column 0 is the star-sized column, so the entry shrinks or grows
                            // with the window while the button stays 200 wide.
                            fileNameEntry.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 0);
                            fileNameEntry.SetValue(global::Microsoft.Maui.Controls.View.HorizontalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.FillAndExpand);
                            // The binding is TwoWay, so the entry shows CurrentFilePath and text
                            // the user types is written back to the view model.
                            fileNameEntry.SetBinding(global::Microsoft.Maui.Controls.Entry.TextProperty, new global::Microsoft.Maui.Controls.Binding("CurrentFilePath", global::Microsoft.Maui.Controls.BindingMode.TwoWay));
                            footerGrid.Children.Add(fileNameEntry);
                        }
                        {
                            saveButton.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 1);
                            // The caption is a fixed literal, not a binding, so the view model
                            // cannot change it.
                            saveButton.SetValue(global::Microsoft.Maui.Controls.Button.TextProperty, "Save");
                            saveButton.SetValue(global::Microsoft.Maui.Controls.View.HorizontalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.FillAndExpand);
                            // Once bound, the button's enabled state follows the command's
                            // CanExecute. A click runs SaveFileCommand with no CommandParameter,
                            // so the command must read the file name and location from its own
                            // view model state.
                            saveButton.SetBinding(global::Microsoft.Maui.Controls.Button.CommandProperty, new global::Microsoft.Maui.Controls.Binding("SaveFileCommand"));
                            footerGrid.Children.Add(saveButton);
                        }
                        footerBorder.SetValue(global::Microsoft.Maui.Controls.ContentView.ContentProperty, footerGrid);
                    }
                    root.Children.Add(footerBorder);
                }
                // The caller receives the root as object and must attach it to a parent, with a
                // suitable BindingContext, before any binding resolves.
                return root;
            }

            /// <summary>
            /// Looks a key up only in the current application's resource dictionary. Resources
            /// defined on the hosting page or its ancestors are never consulted.
            /// </summary>
            private static object FindResource(string key) {
                object value = null;
                // When Application.Current is null the null-conditional skips TryGetValue, and
                // value keeps its initial null. When the key is missing, TryGetValue sets value to
                // null as well.
                global::Microsoft.Maui.Controls.Application.Current?.Resources.TryGetValue(key, out value);
                return value;
            }
        }
    }
}
