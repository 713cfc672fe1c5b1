/*
 * Builds a one-row header template in code. It has a 300-wide search box on the left, a middle
 * area with a clickable bordered button and a horizontally scrolling set of bound items, and a
 * toolbar pinned at the right. LoadTemplate creates the whole visual tree and returns its root
 * grid. FindResource supplies colors, glyphs and the item template from the application's resource
 * dictionary. The root grid's binding context is bound to a path on the templated parent, so the
 * child bindings that name no source resolve against that value. Resources are read each time
 * LoadTemplate runs, so later changes to application resources reach only templates built
 * afterwards.
 */
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Graphics;
using Telerik.Maui.Controls;

namespace __XamlGeneratedCode__ {
    public partial class __TypeF0CBCE1B5A3FF770 : global::Microsoft.Maui.Controls.ResourceDictionary {

        private sealed partial class HeaderGridTemplateLoader {

            /// <summary>
            /// Returns the root Grid typed as object, and each call builds a fresh tree, so
            /// repeated instantiations never share elements. The columns are fixed 300, star and
            /// auto, so the middle area absorbs any width change while the toolbar keeps its
            /// natural width.
            /// </summary>
            internal object LoadTemplate() {
                var rootGrid = new Grid
                {
                    ColumnDefinitions = new ColumnDefinitionCollection(
                        new ColumnDefinition(new GridLength(300)),
                        new ColumnDefinition(GridLength.Star),
                        new ColumnDefinition(GridLength.Auto)),
                    RowDefinitions = new RowDefinitionCollection(
                        new RowDefinition(new GridLength(50))),
                    Margin = new Thickness(0),
                    Padding = new Thickness(0),
                    HorizontalOptions = LayoutOptions.FillAndExpand,
                    VerticalOptions = LayoutOptions.FillAndExpand
                };
                // The path is resolved on the templated parent, and the result becomes the
                // inherited context for every binding below that has no explicit source.
                rootGrid.SetBinding(BindableObject.BindingContextProperty,
                    new Binding(aa.aop.젡젠(), source: RelativeBindingSource.TemplatedParent));

                // Search box
                var searchBar = new SearchBar
                {
                    VerticalOptions = LayoutOptions.FillAndExpand,
                    HorizontalOptions = LayoutOptions.FillAndExpand,
                    Margin = new Thickness(0)
                };
                Grid.SetColumn(searchBar, 0);
                Grid.SetRow(searchBar, 0);
                searchBar.SetBinding(SearchBar.PlaceholderProperty, new Binding(aa.aop.졠젝()));
                // TwoWay so text typed into the box is written back to the bound property, not
                // just displayed from it.
                searchBar.SetBinding(SearchBar.TextProperty, new Binding(aa.aop.졫쟵(), BindingMode.TwoWay));
                rootGrid.Children.Add(searchBar);

                // Middle area: button and scrolling items
                var middleGrid = new Grid
                {
                    ColumnDefinitions = new ColumnDefinitionCollection(
                        new ColumnDefinition(GridLength.Auto),
                        new ColumnDefinition(GridLength.Star)),
                    VerticalOptions = LayoutOptions.Fill,
                    HorizontalOptions = LayoutOptions.Fill
                };
                Grid.SetColumn(middleGrid, 1);
                Grid.SetRow(middleGrid, 0);

                var headerButton = new RadBorder();
                Grid.SetColumn(headerButton, 0);
                headerButton.SetBinding(VisualElement.IsVisibleProperty, new Binding(aa.aop.졠젯()));
                headerButton.SetValue(RadBorder.CornerRadiusProperty, new Thickness(7));
                // FindResource returns null when there is no current Application or the key is
                // missing, and the cast then gives null rather than throwing, since Color is a
                // reference type.
                headerButton.BackgroundColor = (Color)FindResource(aa.aop.쟻());
                // Thickness(15, 0) means 15 on the left and right and 0 on the top and bottom.
                headerButton.SetValue(Microsoft.Maui.Controls.Compatibility.Layout.PaddingProperty, new Thickness(15, 0));
                headerButton.Margin = new Thickness(0);
                headerButton.VerticalOptions = LayoutOptions.FillAndExpand;
                headerButton.SetValue(AlnoTro.MAUI7.CursorBehavior.CursorProperty, AlnoTro.MAUI7.CursorIcon.Hand);

                // The first state reapplies the same background resource used above, and the
                // second swaps in another resource color. Grouping both lets the visual state
                // manager switch the border's background between them.
                var normalState = new VisualState { Name = aa.aop.졞() };
                normalState.Setters.Add(new Setter
                {
                    Property = VisualElement.BackgroundColorProperty,
                    Value = FindResource(aa.aop.쟻())
                });
                var pointerOverState = new VisualState { Name = aa.aop.젩졫() };
                pointerOverState.Setters.Add(new Setter
                {
                    Property = VisualElement.BackgroundColorProperty,
                    Value = FindResource(aa.aop.졧())
                });
                var commonStates = new VisualStateGroup { Name = aa.aop.젾() };
                commonStates.States.Add(normalState);
                commonStates.States.Add(pointerOverState);
                var stateGroups = new VisualStateGroupList();
                stateGroups.Add(commonStates);
                // The group list is created per call and attached to this one border only.
                headerButton.SetValue(VisualStateManager.VisualStateGroupsProperty, stateGroups);

                var tapGesture = new TapGestureRecognizer();
                // The command binds against the inherited context, so tapping does something only
                // when that context exposes a command at this path.
                tapGesture.SetBinding(TapGestureRecognizer.CommandProperty, new Binding(aa.aop.졠졟()));
                headerButton.GestureRecognizers.Add(tapGesture);

                // A 15-wide first column matches the 15-wide icon, and an auto column after it
                // sizes to the caption.
                var buttonGrid = new Grid
                {
                    ColumnDefinitions = new ColumnDefinitionCollection(
                        new ColumnDefinition(new GridLength(15)),
                        new ColumnDefinition(GridLength.Auto)),
                    RowDefinitions = new RowDefinitionCollection(
                        new RowDefinition(GridLength.Star))
                };

                // Glyph and color come from application resources, so a missing key leaves them
                // null through FindResource.
                var iconSource = new FontImageSource
                {
                    FontFamily = aa.aop.졏쟽(),
                    Glyph = (string)FindResource(aa.aop.졂젭()),
                    Color = (Color)FindResource(aa.aop.졤()),
                    Size = 15
                };
                var icon = new Image
                {
                    VerticalOptions = LayoutOptions.Center,
                    HorizontalOptions = LayoutOptions.Start,
                    WidthRequest = 15,
                    Source = iconSource
                };
                Grid.SetColumn(icon, 0);
                Grid.SetRow(icon, 0);
                buttonGrid.Children.Add(icon);

                var captionStack = new VerticalStackLayout
                {
                    Spacing = 0,
                    Margin = new Thickness(0),
                    Padding = new Thickness(0),
                    VerticalOptions = LayoutOptions.Center
                };
                Grid.SetColumn(captionStack, 1);
                Grid.SetRow(captionStack, 0);

                // The caption text is set once from a string, not bound, so it does not follow the
                // context.
                var caption = new Label
                {
                    FontSize = 9,
                    TextColor = (Color)FindResource(aa.aop.졑()),
                    FontAttributes = FontAttributes.Italic,
                    Text = aa.aop.졠쟽(),
                    Margin = new Thickness(0),
                    Padding = new Thickness(0)
                };
                captionStack.Children.Add(caption);
                buttonGrid.Children.Add(captionStack);
                // The inner grid becomes the border's content, making the icon and caption the
                // visible face of the tappable border.
                headerButton.SetValue(ContentView.ContentProperty, buttonGrid);
                middleGrid.Children.Add(headerButton);

                // Placed in the middle grid's star column, the scroll view gets whatever width the
                // auto-sized button leaves.
                var itemsScroll = new ScrollView
                {
                    VerticalOptions = LayoutOptions.FillAndExpand,
                    HorizontalOptions = LayoutOptions.FillAndExpand,
                    Orientation = ScrollOrientation.Horizontal
                };
                Grid.SetColumn(itemsScroll, 1);
                Grid.SetRow(itemsScroll, 0);

                var itemsLayout = new RadWrapLayout();
                // Items come from the bound collection. Each one is rendered with a template
                // fetched from application resources at build time.
                itemsLayout.SetBinding(BindableLayout.ItemsSourceProperty, new Binding(aa.aop.졠졕()));
                itemsLayout.SetValue(BindableLayout.ItemTemplateProperty, FindResource(aa.aop.젏졒()));
                itemsLayout.VerticalOptions = LayoutOptions.FillAndExpand;
                itemsLayout.SetValue(RadWrapLayout.OrientationProperty, global::Telerik.Maui.Orientation.Horizontal);
                itemsScroll.Content = itemsLayout;
                middleGrid.Children.Add(itemsScroll);
                rootGrid.Children.Add(middleGrid);

                // Toolbar
                var toolbar = new RadToolbar
                {
                    VerticalOptions = LayoutOptions.FillAndExpand,
                    HorizontalOptions = LayoutOptions.End
                };
                Grid.SetColumn(toolbar, 2);
                Grid.SetRow(toolbar, 0);
                toolbar.SetValue(RadBorderContentView.CornerRadiusProperty, new Thickness(7));
                // Toolbar items are bound through an attached property defined in
                // AlnoTro.MAUI7.RadToolbarExtensions, not through a property of RadToolbar itself.
                toolbar.SetBinding(AlnoTro.MAUI7.RadToolbarExtensions.ItemsSourceProperty, new Binding(aa.aop.졫졟()));
                rootGrid.Children.Add(toolbar);

                return rootGrid;
            }

            /// <summary>
            /// Searches only the current application's resource dictionary, so page-level or
            /// control-level dictionaries are never consulted. It returns null when
            /// Application.Current is null or the key is absent, so every caller that casts the
            /// result must tolerate null.
            /// </summary>
            private static object FindResource(string key) {
                object value = null;
                if (Application.Current != null)
                {
                    // On a miss TryGetValue sets value to null, and that null is what the method
                    // returns.
                    Application.Current.Resources.TryGetValue(key, out value);
                }
                return value;
            }
        }
    }
}
