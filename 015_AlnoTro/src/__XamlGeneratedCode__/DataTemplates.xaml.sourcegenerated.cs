/*
 * Builds the visual for one filter chip: a rounded Telerik border holding a grid with a chevron
 * icon and two stacked labels. CreateFilterItem assembles the whole tree from scratch on each
 * call, and each colour, glyph and converter comes from the Resource helper, which reads the
 * running application's resource dictionary. The border binds to its inherited binding context:
 * its visibility and text come from members under Container, and a tap sends that context to a
 * command on the nearest IHeaderGrid ancestor. The Filter visual state group swaps the background
 * between two colours.
 */
#pragma warning disable
namespace __XamlGeneratedCode__ {
    public partial class __Type7AE0F22F89C7085F : global::Microsoft.Maui.Controls.ResourceDictionary {

        private sealed partial class FilterItemTemplate {
            /// <summary>
            /// Returns a new, unshared element tree on each call, so no bindings, recognizers or
            /// state groups are shared between items.
            /// </summary>
            internal object CreateFilterItem() {
                global::Telerik.Maui.Controls.RadBorder filterBorder = new global::Telerik.Maui.Controls.RadBorder();
                ((global::Microsoft.Maui.Controls.BindableObject)filterBorder).SetValue(global::Telerik.Maui.Controls.RadBorder.CornerRadiusProperty, (object)new global::Microsoft.Maui.Thickness(7));
                // The initial background matches the Unselected state's colour, so the chip looks
                // the same before and after that state is first applied.
                filterBorder.BackgroundColor = Resource<global::Microsoft.Maui.Graphics.Color>("TelerikBlack05");
                ((global::Microsoft.Maui.Controls.BindableObject)filterBorder).SetValue(global::Microsoft.Maui.Controls.Compatibility.Layout.PaddingProperty, (object)new global::Microsoft.Maui.Thickness(15, 0));
                filterBorder.Margin = new global::Microsoft.Maui.Thickness(4, 0);
                filterBorder.VerticalOptions = global::Microsoft.Maui.Controls.LayoutOptions.FillAndExpand;
                // Visibility follows Container.IsVisible after passing through the converter
                // resource; if that key is missing, Resource returns null and the binding runs
                // without a converter.
                filterBorder.SetBinding(global::Microsoft.Maui.Controls.VisualElement.IsVisibleProperty,
                    new global::Microsoft.Maui.Controls.Binding("Container.IsVisible", converter: Resource<global::Microsoft.Maui.Controls.IValueConverter>("FalseToBoolConverter")));
                ((global::Microsoft.Maui.Controls.BindableObject)filterBorder).SetValue(global::AlnoTro.MAUI7.CursorBehavior.CursorProperty, (object)global::AlnoTro.MAUI7.CursorIcon.Hand);

                // Tapping anywhere on the border fires this recognizer, since it sits on the
                // outermost element.
                global::Microsoft.Maui.Controls.TapGestureRecognizer tapRecognizer = new global::Microsoft.Maui.Controls.TapGestureRecognizer();
                global::Microsoft.Maui.Controls.Xaml.RelativeSourceExtension headerSource = new global::Microsoft.Maui.Controls.Xaml.RelativeSourceExtension();
                headerSource.AncestorType = typeof(global::AlnoTro.MAUI7.Controls.IHeaderGrid);
                // The relative source makes the binding below start at the nearest visual ancestor
                // of type IHeaderGrid rather than at this item's binding context.
                global::Microsoft.Maui.Controls.RelativeBindingSource headerBindingSource = ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.RelativeBindingSource>)headerSource).ProvideValue(null);
                // The command is looked up as DataContext.TapCommand on that ancestor, so one
                // command serves every filter item under the same header.
                tapRecognizer.SetBinding(global::Microsoft.Maui.Controls.TapGestureRecognizer.CommandProperty,
                    new global::Microsoft.Maui.Controls.Binding("DataContext.TapCommand", source: headerBindingSource));
                // With no source given, this path is read from the border's own binding context,
                // so the command receives the tapped item's DataContext.
                tapRecognizer.SetBinding(global::Microsoft.Maui.Controls.TapGestureRecognizer.CommandParameterProperty,
                    new global::Microsoft.Maui.Controls.Binding("DataContext"));
                filterBorder.GestureRecognizers.Add(tapRecognizer);

                global::Microsoft.Maui.Controls.VisualStateGroup filterGroup = new global::Microsoft.Maui.Controls.VisualStateGroup();
                // The visual state manager finds groups and states by name, so the Filter,
                // Unselected and Selected strings must match the names passed when a state change
                // is requested.
                filterGroup.Name = "Filter";
                global::Microsoft.Maui.Controls.VisualState unselectedState = new global::Microsoft.Maui.Controls.VisualState();
                unselectedState.Name = "Unselected";
                global::Microsoft.Maui.Controls.Setter unselectedSetter = new global::Microsoft.Maui.Controls.Setter();
                unselectedSetter.Property = global::Microsoft.Maui.Controls.VisualElement.BackgroundColorProperty;
                unselectedSetter.Value = Resource<object>("TelerikBlack05");
                unselectedState.Setters.Add(unselectedSetter);
                filterGroup.States.Add(unselectedState);
                global::Microsoft.Maui.Controls.VisualState selectedState = new global::Microsoft.Maui.Controls.VisualState();
                selectedState.Name = "Selected";
                global::Microsoft.Maui.Controls.Setter selectedSetter = new global::Microsoft.Maui.Controls.Setter();
                selectedSetter.Property = global::Microsoft.Maui.Controls.VisualElement.BackgroundColorProperty;
                // Selected switches the background to the green resource; leaving the state
                // restores the Unselected colour.
                selectedSetter.Value = Resource<object>("TelerikGreen01");
                selectedState.Setters.Add(selectedSetter);
                filterGroup.States.Add(selectedState);
                global::Microsoft.Maui.Controls.VisualStateGroupList stateGroups = new global::Microsoft.Maui.Controls.VisualStateGroupList();
                stateGroups.Add(filterGroup);
                ((global::Microsoft.Maui.Controls.BindableObject)filterBorder).SetValue(global::Microsoft.Maui.Controls.VisualStateManager.VisualStateGroupsProperty, (object)stateGroups);

                global::Microsoft.Maui.Controls.Grid grid = new global::Microsoft.Maui.Controls.Grid();
                // Column 0 is fixed at 15 units, the same as the chevron's WidthRequest and glyph
                // Size, so the icon fills its column exactly; column 1 sizes to the text.
                grid.ColumnDefinitions = new global::Microsoft.Maui.Controls.ColumnDefinitionCollection(
                    new global::Microsoft.Maui.Controls.ColumnDefinition(new global::Microsoft.Maui.GridLength(15d)),
                    new global::Microsoft.Maui.Controls.ColumnDefinition(global::Microsoft.Maui.GridLength.Auto));
                grid.RowDefinitions = new global::Microsoft.Maui.Controls.RowDefinitionCollection(
                    new global::Microsoft.Maui.Controls.RowDefinition(global::Microsoft.Maui.GridLength.Star));
                // The single star row takes this whole 50-unit height, and both children centre
                // themselves vertically inside it.
                grid.HeightRequest = 50d;

                global::Microsoft.Maui.Controls.Image chevron = new global::Microsoft.Maui.Controls.Image();
                global::Microsoft.Maui.Controls.Grid.SetColumn(chevron, 0);
                global::Microsoft.Maui.Controls.Grid.SetRow(chevron, 0);
                chevron.VerticalOptions = global::Microsoft.Maui.Controls.LayoutOptions.Center;
                chevron.HorizontalOptions = global::Microsoft.Maui.Controls.LayoutOptions.Start;
                chevron.WidthRequest = 15d;
                global::Microsoft.Maui.Controls.FontImageSource chevronGlyph = new global::Microsoft.Maui.Controls.FontImageSource();
                // The glyph is drawn with the font family returned by Fonts.GetMaterial; a missing
                // ChevronRight string resource leaves Glyph null.
                chevronGlyph.FontFamily = global::AlnoTro.MAUI7.Fonts.GetMaterial();
                chevronGlyph.Glyph = Resource<string>("ChevronRight");
                chevronGlyph.Color = Resource<global::Microsoft.Maui.Graphics.Color>("CursorIconColor");
                chevronGlyph.Size = 15d;
                chevron.Source = chevronGlyph;
                grid.Children.Add(chevron);

                global::Microsoft.Maui.Controls.VerticalStackLayout textStack = new global::Microsoft.Maui.Controls.VerticalStackLayout();
                global::Microsoft.Maui.Controls.Grid.SetColumn(textStack, 1);
                global::Microsoft.Maui.Controls.Grid.SetRow(textStack, 0);
                textStack.Spacing = 0d;
                textStack.Margin = new global::Microsoft.Maui.Thickness(0);
                textStack.Padding = new global::Microsoft.Maui.Thickness(0);
                textStack.VerticalOptions = global::Microsoft.Maui.Controls.LayoutOptions.Center;

                // Small italic caption above the value, bound to Container.VisibleTitleAndCount
                // through the inherited binding context.
                global::Microsoft.Maui.Controls.Label titleLabel = new global::Microsoft.Maui.Controls.Label();
                titleLabel.FontSize = 9d;
                titleLabel.TextColor = Resource<global::Microsoft.Maui.Graphics.Color>("TextColour");
                titleLabel.FontAttributes = global::Microsoft.Maui.Controls.FontAttributes.Italic;
                titleLabel.SetBinding(global::Microsoft.Maui.Controls.Label.TextProperty, new global::Microsoft.Maui.Controls.Binding("Container.VisibleTitleAndCount"));
                titleLabel.Margin = new global::Microsoft.Maui.Thickness(0);
                titleLabel.Padding = new global::Microsoft.Maui.Thickness(0);
                textStack.Children.Add(titleLabel);

                // Larger value text bound to Container.SelectedValueLabel.
                global::Microsoft.Maui.Controls.Label valueLabel = new global::Microsoft.Maui.Controls.Label();
                valueLabel.FontSize = 12d;
                valueLabel.TextColor = Resource<global::Microsoft.Maui.Graphics.Color>("White");
                valueLabel.SetBinding(global::Microsoft.Maui.Controls.Label.TextProperty, new global::Microsoft.Maui.Controls.Binding("Container.SelectedValueLabel"));
                valueLabel.Margin = new global::Microsoft.Maui.Thickness(0);
                valueLabel.Padding = new global::Microsoft.Maui.Thickness(0);
                textStack.Children.Add(valueLabel);

                grid.Children.Add(textStack);
                ((global::Microsoft.Maui.Controls.BindableObject)filterBorder).SetValue(global::Microsoft.Maui.Controls.ContentView.ContentProperty, (object)grid);
                return filterBorder;
            }

            /// <summary>
            /// Looks up a key in the current application's resources and returns the entry only
            /// when it has type T, otherwise default(T).
            /// </summary>
            private static T Resource<T>(string key) {
                global::Microsoft.Maui.Controls.Application application = global::Microsoft.Maui.Controls.Application.Current;
                // Three checks must all pass: an application exists, the key is present, and the
                // value is a T. For example, a Color stored under TelerikBlack05 passes for
                // Resource<object> and for Resource<Color>, but would fail for Resource<string>.
                if (application != null && application.Resources.TryGetValue(key, out object value) && value is T typed)
                    return typed;
                // A missing application, missing key or wrong type gives null for reference types
                // such as Color and string, so the target property gets no value rather than an
                // exception being thrown.
                return default(T);
            }
        }
    }
}
#pragma warning restore
