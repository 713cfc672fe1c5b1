/*
 * Builds, in code, the visual tree for one menu entry: a Border holding a three-column Grid with
 * an icon, an uppercase caption and a right-arrow glyph. Most values come from bindings on the
 * item's binding context. The tap command comes from the nearest ancestor whose binding context is
 * an IMenuViewModel. The selected-state background and the arrow glyph are looked up by key
 * through FindResource each time a template is loaded.
 */
using Microsoft.Maui;
using Microsoft.Maui.Controls;

namespace __XamlGeneratedCode__;

public partial class __Type7AE0F22F89C7085F : ResourceDictionary
{
    private sealed partial class MenuItemTemplate
    {
        /// <summary>
        /// Returns a new Border on each call, so each item gets its own tree and no controls are
        /// shared between items.
        /// </summary>
        internal object LoadTemplate()
        {
            var border = new Border();
            border.SetBinding(VisualElement.BackgroundColorProperty, new Binding("IsSelected"));
            border.SetValue(global::AlnoTro.MAUI7.CursorBehavior.CursorProperty, global::AlnoTro.MAUI7.CursorIcon.Hand);

            // Normal and Selected are the names MAUI's selection handling switches between in
            // CommonStates; ThirdState applies only if something moves to it by name.
            var commonStates = new VisualStateGroup { Name = "CommonStates" };

            var normalState = new VisualState { Name = "Normal" };
            normalState.Setters.Add(new Setter
            {
                Property = VisualElement.BackgroundColorProperty,
                Value = new Binding("IsSelected")
            });
            commonStates.States.Add(normalState);

            var selectedState = new VisualState { Name = "Selected" };
            // The resource is read once, when the template loads; if no resource has the key
            // MenuItemSelected, the setter's value is null.
            selectedState.Setters.Add(new Setter
            {
                Property = VisualElement.BackgroundColorProperty,
                Value = FindResource("MenuItemSelected")
            });
            commonStates.States.Add(selectedState);

            var thirdState = new VisualState { Name = "ThirdState" };
            thirdState.Setters.Add(new Setter
            {
                Property = VisualElement.BackgroundColorProperty,
                Value = new Binding("IsSelected")
            });
            commonStates.States.Add(thirdState);

            var stateGroups = new VisualStateGroupList();
            stateGroups.Add(commonStates);
            border.SetValue(VisualStateManager.VisualStateGroupsProperty, stateGroups);

            var tapGesture = new TapGestureRecognizer();
            // The parameter, bound with path ".", is the item itself, so the command receives the
            // tapped entry.
            tapGesture.SetBinding(TapGestureRecognizer.CommandProperty,
                new Binding("MenuItemTappedCommand",
                    source: new RelativeBindingSource(RelativeBindingSourceMode.FindAncestorBindingContext,
                        typeof(global::AlnoTro.MAUI7.Views.IMenuViewModel))));
            tapGesture.SetBinding(TapGestureRecognizer.CommandParameterProperty, new Binding("."));
            border.GestureRecognizers.Add(tapGesture);

            var grid = new Grid();
            // Widths are 50, the remaining space, then 50; in a 300-wide item the caption column
            // gets 200.
            grid.SetValue(Grid.ColumnDefinitionsProperty, new ColumnDefinitionCollection(new[]
            {
                new ColumnDefinition(new GridLength(50d)),
                new ColumnDefinition(GridLength.Star),
                new ColumnDefinition(new GridLength(50d))
            }));

            var icon = new Image();
            icon.SetValue(Grid.ColumnProperty, 0);
            icon.SetBinding(Image.SourceProperty, new Binding("ImageSourceString"));
            icon.SetValue(View.VerticalOptionsProperty, LayoutOptions.Center);
            icon.SetValue(VisualElement.WidthRequestProperty, 30d);
            grid.Children.Add(icon);

            var caption = new Label();
            caption.SetValue(Grid.ColumnProperty, 1);
            caption.SetBinding(Label.TextProperty, new Binding("ContentText"));
            caption.SetValue(Label.FontSizeProperty, 14d);
            caption.SetValue(Label.TextTransformProperty, TextTransform.Uppercase);
            caption.SetValue(View.VerticalOptionsProperty, LayoutOptions.Center);
            caption.SetBinding(Label.TextColorProperty, new Binding("MenuItemSelectedFontColor"));
            grid.Children.Add(caption);

            var arrow = new Image();
            arrow.SetValue(Grid.ColumnProperty, 2);
            arrow.SetValue(View.VerticalOptionsProperty, LayoutOptions.Center);
            arrow.SetValue(VisualElement.WidthRequestProperty, 15d);

            var arrowGlyph = new FontImageSource();
            arrowGlyph.SetValue(FontImageSource.FontFamilyProperty, "FA_Regular");
            // A missing key gives a null glyph, while a resource that is not a string throws
            // InvalidCastException.
            arrowGlyph.Glyph = (string)FindResource("RightArrow");
            arrowGlyph.SetValue(FontImageSource.SizeProperty, 30d);
            arrowGlyph.SetBinding(FontImageSource.ColorProperty, new Binding("MenuItemSelectedFontColor"));
            arrow.SetValue(Image.SourceProperty, arrowGlyph);
            grid.Children.Add(arrow);

            border.SetValue(Border.ContentProperty, grid);
            return border;
        }

        /// <summary>
        /// Searches only Application.Current's resources, not this dictionary, and returns null
        /// when there is no current application or the key is absent.
        /// </summary>
        private static object FindResource(string key)
        {
            object value = null;
            Application.Current?.Resources.TryGetValue(key, out value);
            return value;
        }
    }
}
