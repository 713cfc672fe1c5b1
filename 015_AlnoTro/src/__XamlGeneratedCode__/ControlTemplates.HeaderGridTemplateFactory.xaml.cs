/*
 * Builds a fresh two-row header view on every call: a search bar in the top row, and below it a
 * filter button followed by a horizontally scrolling wrap of bound items. The placeholder, search
 * text, button visibility, tap command and item list all come from bindings on the inherited
 * BindingContext, so the returned tree holds no data of its own. Colours, the glyph and the item
 * template are read from application resources through LookupStaticResource, which yields null for
 * each of them if Application.Current is not set when LoadTemplate runs. The icon font family is
 * read once from a static property at the start of each call.
 */
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Graphics;

namespace __XamlGeneratedCode__
{
    public partial class __TypeF0CBCE1B5A3FF770 : ResourceDictionary
    {
        private sealed partial class HeaderGridTemplateFactory
        {
            /// <summary>
            /// Creates and returns a new root Grid each time it is called, so hosts never share
            /// element instances. Each child is fully configured before it is added to its parent's
            /// Children collection, and the order of adds within a collection matches the order the
            /// views are declared in.
            /// </summary>
            internal object LoadTemplate()
            {
                // Read once at the start so the icon source below uses the value the static
                // property holds at the moment the template is built.
                string filterIconFontFamily = global::Champ.Resources.HeaderGridResources.FilterIconFontFamily;

                Grid rootGrid = new Grid();
                rootGrid.SetValue(Grid.ColumnDefinitionsProperty, new ColumnDefinitionCollection(new ColumnDefinition(GridLength.Star)));
                // Two fixed 50-unit rows give the header a total height of 100 units. Margin and
                // padding are both zero, so no space is added around those rows.
                rootGrid.SetValue(Grid.RowDefinitionsProperty, new RowDefinitionCollection(new RowDefinition(new GridLength(50)), new RowDefinition(new GridLength(50))));
                rootGrid.SetValue(View.MarginProperty, new Thickness(0));
                rootGrid.SetValue(Layout.PaddingProperty, new Thickness(0));
                rootGrid.SetValue(View.VerticalOptionsProperty, LayoutOptions.FillAndExpand);
                rootGrid.SetValue(View.HorizontalOptionsProperty, LayoutOptions.FillAndExpand);

                SearchBar searchBar = new SearchBar();
                searchBar.SetValue(Grid.ColumnProperty, 0);
                searchBar.SetValue(Grid.RowProperty, 0);
                searchBar.SetValue(View.VerticalOptionsProperty, LayoutOptions.FillAndExpand);
                searchBar.SetValue(View.HorizontalOptionsProperty, LayoutOptions.FillAndExpand);
                searchBar.SetValue(View.MarginProperty, new Thickness(0));
                searchBar.SetBinding(SearchBar.PlaceholderProperty, new Binding("SearchBarPlaceholderText"));
                // TwoWay lets typing in the bar write back to SearchBarText, while changes made to
                // that property update the visible text.
                searchBar.SetBinding(SearchBar.TextProperty, new Binding("SearchBarText", BindingMode.TwoWay));
                rootGrid.Children.Add(searchBar);

                Grid filterGrid = new Grid();
                filterGrid.SetValue(Grid.ColumnProperty, 0);
                filterGrid.SetValue(Grid.RowProperty, 1);
                // The Auto column takes only the width the filter button needs, and the star
                // column gives all remaining width to the scrolling item list.
                filterGrid.SetValue(Grid.ColumnDefinitionsProperty, new ColumnDefinitionCollection(new ColumnDefinition(GridLength.Auto), new ColumnDefinition(GridLength.Star)));
                filterGrid.SetValue(View.VerticalOptionsProperty, LayoutOptions.Fill);
                filterGrid.SetValue(View.HorizontalOptionsProperty, LayoutOptions.Fill);
                filterGrid.SetValue(View.MarginProperty, new Thickness(0));
                filterGrid.SetValue(Layout.PaddingProperty, new Thickness(0));

                global::Telerik.Maui.Controls.RadBorder filterButton = new global::Telerik.Maui.Controls.RadBorder();
                filterButton.SetValue(Grid.ColumnProperty, 0);
                filterButton.SetBinding(VisualElement.IsVisibleProperty, new Binding("IsFilterButtonVisible"));
                filterButton.SetValue(global::Telerik.Maui.Controls.RadBorder.CornerRadiusProperty, new Thickness(7));
                // Matches the Normal visual state setter below, so the button shows the same
                // colour before any visual state has been applied.
                filterButton.BackgroundColor = (Color)LookupStaticResource("AccentColorLight");
                // Thickness(15, 0) gives 15 units of horizontal padding on the left and right and
                // none on the top or bottom.
                filterButton.SetValue(global::Microsoft.Maui.Controls.Compatibility.Layout.PaddingProperty, new Thickness(15, 0));
                filterButton.SetValue(View.MarginProperty, new Thickness(0));
                filterButton.SetValue(View.VerticalOptionsProperty, LayoutOptions.FillAndExpand);
                filterButton.SetValue(global::AlnoTro.MAUI7.CursorBehavior.CursorProperty, global::AlnoTro.MAUI7.CursorIcon.Hand);

                // The Normal state uses AccentColorLight and PointerOver switches to AccentColor,
                // which gives the button a hover highlight. The group and state names have to
                // match the names the VisualStateManager raises, or the setters are never applied.
                VisualStateGroup commonStates = new VisualStateGroup();
                commonStates.Name = "CommonStates";
                VisualState normalState = new VisualState();
                normalState.Name = "Normal";
                Setter normalSetter = new Setter();
                normalSetter.Property = VisualElement.BackgroundColorProperty;
                normalSetter.Value = LookupStaticResource("AccentColorLight");
                normalState.Setters.Add(normalSetter);
                commonStates.States.Add(normalState);
                VisualState pointerOverState = new VisualState();
                pointerOverState.Name = "PointerOver";
                Setter pointerOverSetter = new Setter();
                pointerOverSetter.Property = VisualElement.BackgroundColorProperty;
                pointerOverSetter.Value = LookupStaticResource("AccentColor");
                pointerOverState.Setters.Add(pointerOverSetter);
                commonStates.States.Add(pointerOverState);
                VisualStateGroupList visualStateGroups = new VisualStateGroupList();
                visualStateGroups.Add(commonStates);
                filterButton.SetValue(VisualStateManager.VisualStateGroupsProperty, visualStateGroups);

                // The border is made to act as a button through this tap recognizer, which runs
                // whatever FilterButtonCommand is bound to.
                TapGestureRecognizer filterTap = new TapGestureRecognizer();
                filterTap.SetBinding(TapGestureRecognizer.CommandProperty, new Binding("FilterButtonCommand"));
                filterButton.GestureRecognizers.Add(filterTap);

                Grid filterContent = new Grid();
                // The first column is 15 units wide, the same as the icon's WidthRequest and font
                // size, so the glyph fits that column exactly. The Auto column sizes itself to the
                // label.
                filterContent.SetValue(Grid.ColumnDefinitionsProperty, new ColumnDefinitionCollection(new ColumnDefinition(new GridLength(15)), new ColumnDefinition(GridLength.Auto)));
                filterContent.SetValue(Grid.RowDefinitionsProperty, new RowDefinitionCollection(new RowDefinition(GridLength.Star)));

                Image filterIcon = new Image();
                filterIcon.SetValue(Grid.ColumnProperty, 0);
                filterIcon.SetValue(Grid.RowProperty, 0);
                filterIcon.SetValue(View.VerticalOptionsProperty, LayoutOptions.Center);
                filterIcon.SetValue(View.HorizontalOptionsProperty, LayoutOptions.Start);
                filterIcon.SetValue(VisualElement.WidthRequestProperty, 15d);
                FontImageSource filterIconSource = new FontImageSource();
                filterIconSource.SetValue(FontImageSource.FontFamilyProperty, filterIconFontFamily);
                filterIconSource.Glyph = (string)LookupStaticResource("RegularSettingsActive");
                filterIconSource.Color = (Color)LookupStaticResource("AccentColorSubtle");
                filterIconSource.SetValue(FontImageSource.SizeProperty, 15d);
                filterIcon.SetValue(Image.SourceProperty, filterIconSource);
                filterContent.Children.Add(filterIcon);

                VerticalStackLayout filterLabelStack = new VerticalStackLayout();
                filterLabelStack.SetValue(Grid.ColumnProperty, 1);
                filterLabelStack.SetValue(Grid.RowProperty, 0);
                filterLabelStack.SetValue(StackBase.SpacingProperty, 0d);
                filterLabelStack.SetValue(View.MarginProperty, new Thickness(0));
                filterLabelStack.SetValue(Layout.PaddingProperty, new Thickness(0));
                filterLabelStack.SetValue(View.VerticalOptionsProperty, LayoutOptions.Center);

                Label filterLabel = new Label();
                filterLabel.SetValue(Label.FontSizeProperty, 9d);
                filterLabel.TextColor = (Color)LookupStaticResource("Gray600");
                filterLabel.SetValue(Label.FontAttributesProperty, FontAttributes.Italic);
                // The text is a fixed literal and is not bound like the other texts in the header.
                filterLabel.SetValue(Label.TextProperty, "Filters");
                filterLabel.SetValue(View.MarginProperty, new Thickness(0));
                filterLabel.SetValue(Label.PaddingProperty, new Thickness(0));
                filterLabelStack.Children.Add(filterLabel);
                filterContent.Children.Add(filterLabelStack);

                filterButton.SetValue(ContentView.ContentProperty, filterContent);
                filterGrid.Children.Add(filterButton);

                // A horizontal ScrollView lets items that overflow the star column be scrolled
                // sideways.
                ScrollView filterScroll = new ScrollView();
                filterScroll.SetValue(Grid.ColumnProperty, 1);
                filterScroll.SetValue(Grid.RowProperty, 0);
                filterScroll.SetValue(View.VerticalOptionsProperty, LayoutOptions.FillAndExpand);
                filterScroll.SetValue(View.HorizontalOptionsProperty, LayoutOptions.FillAndExpand);
                filterScroll.SetValue(ScrollView.OrientationProperty, ScrollOrientation.Horizontal);

                global::Telerik.Maui.Controls.RadWrapLayout filterItems = new global::Telerik.Maui.Controls.RadWrapLayout();
                // Each element of Items is rendered using the HeaderWrapLayoutTemplate resource,
                // and the rendered children follow changes to the bound collection.
                filterItems.SetBinding(BindableLayout.ItemsSourceProperty, new Binding("Items"));
                filterItems.SetValue(BindableLayout.ItemTemplateProperty, LookupStaticResource("HeaderWrapLayoutTemplate"));
                filterItems.SetValue(View.VerticalOptionsProperty, LayoutOptions.FillAndExpand);
                // With horizontal orientation inside a horizontal scroller, the items run along
                // the single filter row.
                filterItems.SetValue(global::Telerik.Maui.Controls.RadWrapLayout.OrientationProperty, global::Telerik.Maui.Orientation.Horizontal);
                filterScroll.Content = filterItems;
                filterGrid.Children.Add(filterScroll);

                rootGrid.Children.Add(filterGrid);
                return rootGrid;
            }

            /// <summary>
            /// Searches only Application.Current.Resources. It does not look at the enclosing
            /// ResourceDictionary instance. It returns null instead of throwing when there is no
            /// current application or the key is absent.
            /// </summary>
            private static object LookupStaticResource(string key)
            {
                // The null check comes first and short-circuits, so Resources is never read while
                // no application exists.
                if (Application.Current != null && Application.Current.Resources.TryGetValue(key, out object value))
                {
                    return value;
                }

                // Callers cast this result directly. A missing key therefore leaves null in place,
                // for example a TextColor of null when "Gray600" is not defined.
                return null;
            }
        }
    }
}
