/*
 * Builds the visual tree for a tabbed page template in code: a single-cell grid that takes its
 * data from the templated page and hosts a tab view. The tab view binds its tabs and its selected
 * tab to that data and is styled for three parts: the header strip, each header item and the
 * content area. Header items change text colour, underline and background through Normal, Disabled
 * and Selected visual states. Some colours are fixed here and others come from application
 * resources.
 */
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Graphics;
using Telerik.Maui.Controls;
using AlnoTro.MAUI7;

namespace __XamlGeneratedCode__ {
    public partial class __TypeF0CBCE1B5A3FF770 : global::Microsoft.Maui.Controls.ResourceDictionary {
        private sealed partial class TabbedPageTemplate {
            /// <summary>
            /// Keys looked up in the application-wide resource dictionary, so that the app can
            /// theme the tab header colours.
            /// </summary>
            private const string HeaderTextColorKey = "TabHeaderTextColor";
            private const string SelectedHeaderTextColorKey = "TabHeaderSelectedTextColor";
            private const string SelectedHeaderBackgroundColorKey = "TabHeaderSelectedBackgroundColor";

            /// <summary>
            /// Reads from Application.Current at the moment of the call. The app must exist and its
            /// resources must be loaded before CreateContent runs.
            /// </summary>
            private static object FindResource(string key) => Application.Current.Resources[key];

            /// <summary>
            /// Each call builds a fresh grid, tab view and set of styles, so every templated page
            /// gets its own instances.
            /// </summary>
            internal object CreateContent() {
                var grid = new Grid
                {
                    ColumnDefinitions = { new ColumnDefinition(GridLength.Star) },
                    RowDefinitions = { new RowDefinition(GridLength.Star) },
                    RowSpacing = 0d,
                    Margin = new Thickness(0d, 0d, 0d, 0d),
                    ColumnSpacing = 0d
                };
                // Binds the grid's BindingContext to the templated parent's BindingContext. The
                // tab view inherits it, so the Tabs and SelectedTab paths below resolve against
                // the page's view model.
                grid.SetBinding(BindableObject.BindingContextProperty, new Binding("BindingContext", source: RelativeBindingSource.TemplatedParent));

                var tabView = new RadTabView();
                tabView.SetValue(Grid.RowProperty, 1);
                tabView.SetValue(View.HorizontalOptionsProperty, LayoutOptions.FillAndExpand);
                tabView.SetValue(View.VerticalOptionsProperty, LayoutOptions.FillAndExpand);
                tabView.SetValue(RadTabView.HeaderSpacingProperty, 15d);
                // TwoWay, so a tap on a tab writes the choice back to SelectedTab, and a change in
                // the view model moves the selection.
                tabView.SetBinding(RadTabView.SelectedItemProperty, new Binding("SelectedTab", BindingMode.TwoWay));
                tabView.SetBinding(RadTabViewExtensions.ItemsSourceProperty, new Binding("Tabs"));

                var headerStyle = new Style(typeof(TabViewHeader));
                headerStyle.Setters.Add(new Setter { Property = TabViewContentBase.BackgroundColorProperty, Value = Color.FromArgb("#F3F3F3") });
                tabView.SetValue(RadTabView.HeaderStyleProperty, headerStyle);

                var headerItemStyle = new Style(typeof(TabViewHeaderItem));
                headerItemStyle.Setters.Add(new Setter { Property = TabViewHeaderItem.FontAttributesProperty, Value = FontAttributes.Bold });
                // Default header text colour; the visual states below override it.
                headerItemStyle.Setters.Add(new Setter { Property = TabViewHeaderItem.TextColorProperty, Value = FindResource(HeaderTextColorKey) });

                // The states are grouped under the standard CommonStates name so that the visual
                // state manager switches between them.
                var normalState = new VisualState { Name = "Normal" };
                normalState.Setters.Add(new Setter { Property = TabViewHeaderItem.TextColorProperty, Value = Color.FromArgb("#6D6E71") });
                normalState.Setters.Add(new Setter { Property = TabViewContentBase.BackgroundColorProperty, Value = Color.FromArgb("#F3F3F3") });

                var disabledState = new VisualState { Name = "Disabled" };
                disabledState.Setters.Add(new Setter { Property = TabViewHeaderItem.TextColorProperty, Value = Color.FromArgb("#61000000") });
                disabledState.Setters.Add(new Setter { Property = TabViewContentBase.BackgroundColorProperty, Value = Color.FromArgb("#F3F3F3") });

                var selectedState = new VisualState { Name = "Selected" };
                // The resource values are read once, when the template is built. Changing the
                // resource later does not restyle existing headers.
                selectedState.Setters.Add(new Setter { Property = TabViewHeaderItem.TextColorProperty, Value = FindResource(SelectedHeaderTextColorKey) });
                selectedState.Setters.Add(new Setter { Property = TabViewHeaderItem.TextDecorationsProperty, Value = TextDecorations.Underline });
                selectedState.Setters.Add(new Setter { Property = TabViewContentBase.BackgroundColorProperty, Value = FindResource(SelectedHeaderBackgroundColorKey) });

                var commonStates = new VisualStateGroup { Name = "CommonStates" };
                commonStates.States.Add(normalState);
                commonStates.States.Add(disabledState);
                commonStates.States.Add(selectedState);

                var stateGroups = new VisualStateGroupList();
                stateGroups.Add(commonStates);
                // The state groups are set through the header item style, so every header item
                // gets the same set.
                headerItemStyle.Setters.Add(new Setter { Property = VisualStateManager.VisualStateGroupsProperty, Value = stateGroups });
                tabView.SetValue(RadTabView.HeaderItemStyleProperty, headerItemStyle);

                // Zero border and padding let the tab content fill the area with no frame.
                var contentStyle = new Style(typeof(TabViewContent));
                contentStyle.Setters.Add(new Setter { Property = TabViewContentBase.BorderThicknessProperty, Value = new Thickness(0d) });
                contentStyle.Setters.Add(new Setter { Property = TabViewContentBase.ContentPaddingProperty, Value = new Thickness(0d) });
                tabView.SetValue(RadTabView.ContentStyleProperty, contentStyle);

                grid.Children.Add(tabView);
                return grid;
            }
        }
    }
}
