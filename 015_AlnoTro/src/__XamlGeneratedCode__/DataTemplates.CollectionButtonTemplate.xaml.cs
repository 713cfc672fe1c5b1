/*
 * Builds, in code, the visual tree for a tappable tile: a rounded border around a two-column grid
 * with a font-glyph icon on the left and a name and hours label stacked on the right.
 * CreateCollectionButtonTemplate assembles the tree and binds the tap command, the glyph and both
 * label texts to properties of whatever binding context the tile inherits, then returns the root
 * border as an object. Colors and the small font size come from the application's resource
 * dictionary through FindResource. Application.Current and its resources must therefore be ready
 * before the method runs, or the first missing key throws.
 */
#pragma warning disable
namespace __XamlGeneratedCode__ {
    public partial class __Type7AE0F22F89C7085F : global::Microsoft.Maui.Controls.ResourceDictionary {
        
        private sealed partial class TemplateFactory {
            
            /// <summary>
            /// Each call builds a new tree, so one call per displayed item gives independent tiles.
            /// The binding paths are plain strings, so property names on the bound item must match
            /// them exactly.
            /// </summary>
            internal object CreateCollectionButtonTemplate() {
                var border = new global::Telerik.Maui.Controls.RadBorder();
                // The corner radius is given as a Thickness of 7, which rounds all four corners
                // equally.
                border.SetValue(global::Telerik.Maui.Controls.RadBorder.CornerRadiusProperty, new global::Microsoft.Maui.Thickness(7d));
                border.SetValue(global::Telerik.Maui.Controls.RadBorder.BorderThicknessProperty, new global::Microsoft.Maui.Thickness(1d));
                border.SetValue(global::AlnoTro.MAUI7.CursorBehavior.CursorProperty, global::AlnoTro.MAUI7.CursorIcon.Hand);
                // This is the starting border color. The cast throws if the resource under this
                // key is not a Color.
                border.BorderColor = (global::Microsoft.Maui.Graphics.Color)FindResource("PrimaryColor");

                // The VisualStateManager applies a state's setters only when asked to go to a
                // state by this exact name. Both state names must match what the state manager is
                // told to enter, or the border keeps its starting color.
                var firstState = new global::Microsoft.Maui.Controls.VisualState();
                firstState.Name = "<visual-state-1>";
                var firstSetter = new global::Microsoft.Maui.Controls.Setter();
                firstSetter.Property = global::Telerik.Maui.Controls.RadBorder.BorderColorProperty;
                // Setter.Value takes an object, so no cast is done here, unlike the direct
                // BorderColor assignment above.
                firstSetter.Value = FindResource("PrimaryColor");
                firstState.Setters.Add(firstSetter);

                var secondState = new global::Microsoft.Maui.Controls.VisualState();
                secondState.Name = "<visual-state-2>";
                var secondSetter = new global::Microsoft.Maui.Controls.Setter();
                secondSetter.Property = global::Telerik.Maui.Controls.RadBorder.BorderColorProperty;
                // Entering the second state changes the border from PrimaryColor to TertiaryColor,
                // and entering the first state restores it.
                secondSetter.Value = FindResource("TertiaryColor");
                secondState.Setters.Add(secondSetter);

                var stateGroup = new global::Microsoft.Maui.Controls.VisualStateGroup();
                stateGroup.Name = "<visual-state-group>";
                stateGroup.States.Add(firstState);
                stateGroup.States.Add(secondState);
                var stateGroups = new global::Microsoft.Maui.Controls.VisualStateGroupList();
                stateGroups.Add(stateGroup);
                // The group list is attached after both states are filled in, so the border gets
                // the complete set at once.
                border.SetValue(global::Microsoft.Maui.Controls.VisualStateManager.VisualStateGroupsProperty, stateGroups);

                var grid = new global::Microsoft.Maui.Controls.Grid();
                // Column 0 is a fixed 60 for the icon, and the star column takes what is left.
                // With the width request of 180 and spacing of 7, that leaves 180 - 60 - 7 = 113
                // for the text.
                grid.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnDefinitionsProperty, new global::Microsoft.Maui.Controls.ColumnDefinitionCollection(
                    new global::Microsoft.Maui.Controls.ColumnDefinition(new global::Microsoft.Maui.GridLength(60d)),
                    new global::Microsoft.Maui.Controls.ColumnDefinition(global::Microsoft.Maui.GridLength.Star)));
                // The single fixed row of 50 matches the icon button's 50 by 50 request.
                grid.SetValue(global::Microsoft.Maui.Controls.Grid.RowDefinitionsProperty, new global::Microsoft.Maui.Controls.RowDefinitionCollection(
                    new global::Microsoft.Maui.Controls.RowDefinition(new global::Microsoft.Maui.GridLength(50d))));
                grid.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnSpacingProperty, 7d);
                grid.SetValue(global::Microsoft.Maui.Controls.VisualElement.WidthRequestProperty, 180d);

                // The binding has no explicit source, so it resolves against the tile's inherited
                // BindingContext. If the item has no NavigationCommand, the command stays null and
                // tapping does nothing.
                var tap = new global::Microsoft.Maui.Controls.TapGestureRecognizer();
                tap.SetBinding(global::Microsoft.Maui.Controls.TapGestureRecognizer.CommandProperty, "NavigationCommand");
                grid.GestureRecognizers.Add(tap);

                var iconButton = new global::Microsoft.Maui.Controls.ImageButton();
                iconButton.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 0);
                // FillAndExpand is bounded here by the 50 by 50 request inside the 60-wide column.
                iconButton.SetValue(global::Microsoft.Maui.Controls.View.HorizontalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.FillAndExpand);
                iconButton.SetValue(global::Microsoft.Maui.Controls.View.VerticalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.FillAndExpand);
                iconButton.SetValue(global::Microsoft.Maui.Controls.VisualElement.WidthRequestProperty, 50d);
                iconButton.SetValue(global::Microsoft.Maui.Controls.VisualElement.HeightRequestProperty, 50d);

                var icon = new global::Microsoft.Maui.Controls.FontImageSource();
                icon.SetValue(global::Microsoft.Maui.Controls.FontImageSource.FontFamilyProperty, "<icon-font-family>");
                // The character shown comes from the item's FontIcon value and is drawn in the
                // font family set above. A size of 40 leaves room inside the 50-unit button.
                icon.SetBinding(global::Microsoft.Maui.Controls.FontImageSource.GlyphProperty, "FontIcon");
                icon.Color = (global::Microsoft.Maui.Graphics.Color)FindResource("MediumPrimaryTextColor");
                icon.SetValue(global::Microsoft.Maui.Controls.FontImageSource.SizeProperty, 40d);
                iconButton.SetValue(global::Microsoft.Maui.Controls.ImageButton.SourceProperty, icon);
                grid.Children.Add(iconButton);

                var textStack = new global::Microsoft.Maui.Controls.VerticalStackLayout();
                textStack.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 1);
                textStack.SetValue(global::Microsoft.Maui.Controls.View.HorizontalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Start);
                textStack.SetValue(global::Microsoft.Maui.Controls.View.VerticalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Start);
                textStack.SetValue(global::Microsoft.Maui.Controls.StackBase.SpacingProperty, 0d);
                textStack.SetValue(global::Microsoft.Maui.Controls.Layout.PaddingProperty, new global::Microsoft.Maui.Thickness(0d));

                var nameLabel = new global::Microsoft.Maui.Controls.Label();
                nameLabel.SetBinding(global::Microsoft.Maui.Controls.Label.TextProperty, "Name");
                // The resource-based font size set further down replaces this 10, because the
                // later SetValue overwrites the earlier one.
                nameLabel.SetValue(global::Microsoft.Maui.Controls.Label.FontSizeProperty, 10d);
                nameLabel.SetValue(global::Microsoft.Maui.Controls.Label.HorizontalTextAlignmentProperty, global::Microsoft.Maui.TextAlignment.Start);
                nameLabel.SetValue(global::Microsoft.Maui.Controls.View.MarginProperty, new global::Microsoft.Maui.Thickness(0d));
                nameLabel.SetValue(global::Microsoft.Maui.Controls.Label.PaddingProperty, new global::Microsoft.Maui.Thickness(0d));
                // Long names keep their start and end, and the middle is replaced by an ellipsis.
                // The uppercase transform changes only the display, not the bound value.
                nameLabel.SetValue(global::Microsoft.Maui.Controls.Label.LineBreakModeProperty, global::Microsoft.Maui.LineBreakMode.MiddleTruncation);
                nameLabel.SetValue(global::Microsoft.Maui.Controls.Label.TextTransformProperty, global::Microsoft.Maui.TextTransform.Uppercase);
                nameLabel.SetValue(global::Microsoft.Maui.Controls.Label.FontSizeProperty, FindResource("SmallFontSize"));
                textStack.Children.Add(nameLabel);

                var hoursLabel = new global::Microsoft.Maui.Controls.Label();
                hoursLabel.SetBinding(global::Microsoft.Maui.Controls.Label.TextProperty, "Hours");
                // Hours are shown at 24, much larger than the name, in the same muted color as the
                // icon.
                hoursLabel.SetValue(global::Microsoft.Maui.Controls.Label.FontSizeProperty, 24d);
                hoursLabel.SetValue(global::Microsoft.Maui.Controls.Label.HorizontalTextAlignmentProperty, global::Microsoft.Maui.TextAlignment.Start);
                hoursLabel.SetValue(global::Microsoft.Maui.Controls.View.MarginProperty, new global::Microsoft.Maui.Thickness(0d));
                hoursLabel.SetValue(global::Microsoft.Maui.Controls.Label.PaddingProperty, new global::Microsoft.Maui.Thickness(0d));
                hoursLabel.TextColor = (global::Microsoft.Maui.Graphics.Color)FindResource("MediumPrimaryTextColor");
                textStack.Children.Add(hoursLabel);

                grid.Children.Add(textStack);
                border.SetValue(global::Microsoft.Maui.Controls.ContentView.ContentProperty, grid);
                return border;
            }
            
            /// <summary>
            /// Looks only in application-level resources, never in page or element dictionaries,
            /// and does a fresh lookup on each call without caching. A null application or a
            /// missing key raises a XamlParseException naming the key.
            /// </summary>
            private static object FindResource(string key) {
                var application = global::Microsoft.Maui.Controls.Application.Current;
                if (application != null && application.Resources.TryGetValue(key, out var value))
                    return value;
                throw new global::Microsoft.Maui.Controls.Xaml.XamlParseException($"StaticResource not found for key {key}");
            }
        }
    }
}
