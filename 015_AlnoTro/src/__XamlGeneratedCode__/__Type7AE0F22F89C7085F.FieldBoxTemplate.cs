/*
 * Builds a fresh visual tree for one field box on every call: a titled row above a row holding a
 * picker and an icon button, wrapped in two Telerik borders. CreateContent assembles the tree from
 * the inside out, filling the grid first, then nesting it in the inner border and that border in
 * the outer one, and it returns the outer border as the root. Every binding gives only a path, so
 * each resolves against whatever BindingContext the returned root receives. The only shared state
 * is the application resource dictionary, which is read for a style, a colour and an icon glyph.
 */
using AlnoTro.MAUI7.Controls;
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Graphics;
using Telerik.Maui.Controls;
namespace __XamlGeneratedCode__ {
    public partial class __Type7AE0F22F89C7085F : global::Microsoft.Maui.Controls.ResourceDictionary {
        private sealed partial class FieldBoxTemplate {
            internal object CreateContent() {
                // Each call reads the resources again, so the values used are the ones present
                // when the item is created; if Application.Current is null, this line throws
                // before any view is built.
                global::Microsoft.Maui.Controls.ResourceDictionary resources = global::Microsoft.Maui.Controls.Application.Current.Resources;

                global::Telerik.Maui.Controls.RadBorder outerBorder = new global::Telerik.Maui.Controls.RadBorder();
                global::Telerik.Maui.Controls.RadBorder innerBorder = new global::Telerik.Maui.Controls.RadBorder();
                // The cast throws if the value stored under this key is not a Style; the same cast
                // is repeated for the image button below.
                outerBorder.Style = (global::Microsoft.Maui.Controls.Style)resources["DataTemplateStyle"];
                outerBorder.SetBinding(global::Microsoft.Maui.Controls.VisualElement.WidthRequestProperty, "ControlWidth");
                outerBorder.SetBinding(global::Microsoft.Maui.Controls.View.MarginProperty, "Margin");
                // The attached gesture-recognizer property is bound on the outer border, so
                // recognizers from the bound list apply to the whole box rather than to a single
                // child.
                outerBorder.SetBinding(AlnoTro.MAUI7.GestureRecognizersExtensions.GestureRecognizersListProperty, "GestureRecognizerList");

                innerBorder.SetValue(global::Microsoft.Maui.Controls.Compatibility.Layout.PaddingProperty, new global::Microsoft.Maui.Thickness(3d));
                innerBorder.SetValue(global::Microsoft.Maui.Controls.View.MarginProperty, new global::Microsoft.Maui.Thickness(0d));
                innerBorder.BorderColor = (global::Microsoft.Maui.Graphics.Color)resources["Primary"];
                // The line width comes from the binding context, while padding, margin, colour and
                // corner radius are fixed for every instance.
                innerBorder.SetBinding(global::Telerik.Maui.Controls.RadBorder.BorderThicknessProperty, "OuterBorderLineWidth");
                innerBorder.SetValue(global::Telerik.Maui.Controls.RadBorder.CornerRadiusProperty, new global::Microsoft.Maui.Thickness(7d));

                global::Microsoft.Maui.Controls.Grid grid = new global::Microsoft.Maui.Controls.Grid();
                grid.SetValue(global::Microsoft.Maui.Controls.View.HorizontalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Fill);
                // The three columns are 70, star and 30 units wide; the picker takes the 70-unit
                // column, the button the 30-unit one, and the star column stays empty in row 1 as
                // flexible space between them.
                grid.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnDefinitionsProperty, new global::Microsoft.Maui.Controls.ColumnDefinitionCollection(new global::Microsoft.Maui.Controls.ColumnDefinition[]{new global::Microsoft.Maui.Controls.ColumnDefinition(new global::Microsoft.Maui.GridLength(70d)),new global::Microsoft.Maui.Controls.ColumnDefinition(global::Microsoft.Maui.GridLength.Star),new global::Microsoft.Maui.Controls.ColumnDefinition(new global::Microsoft.Maui.GridLength(30d))}));
                // The two fixed rows give 50 units of content height, and with the inner padding
                // of 3 on each side the box is 56 units tall plus its border lines.
                grid.SetValue(global::Microsoft.Maui.Controls.Grid.RowDefinitionsProperty, new global::Microsoft.Maui.Controls.RowDefinitionCollection(new global::Microsoft.Maui.Controls.RowDefinition[]{new global::Microsoft.Maui.Controls.RowDefinition(new global::Microsoft.Maui.GridLength(20d)),new global::Microsoft.Maui.Controls.RowDefinition(new global::Microsoft.Maui.GridLength(30d))}));

                global::Microsoft.Maui.Controls.Label label = new global::Microsoft.Maui.Controls.Label();
                label.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 0);
                label.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 0);
                // Spanning all three columns lets the title use the full width of row 0 instead of
                // only the 70-unit first column.
                label.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnSpanProperty, 3);
                label.SetBinding(global::Microsoft.Maui.Controls.Label.TextProperty, "Title");
                label.SetValue(global::Microsoft.Maui.Controls.Label.FontSizeProperty, 10d);
                label.SetValue(global::Microsoft.Maui.Controls.View.HorizontalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Fill);
                label.SetValue(global::Microsoft.Maui.Controls.Label.HorizontalTextAlignmentProperty, global::Microsoft.Maui.TextAlignment.Start);
                label.SetValue(global::Microsoft.Maui.Controls.View.VerticalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Fill);
                label.SetValue(global::Microsoft.Maui.Controls.Label.VerticalTextAlignmentProperty, global::Microsoft.Maui.TextAlignment.Center);
                grid.Children.Add(label);

                global::Microsoft.Maui.Controls.Picker picker = new global::Microsoft.Maui.Controls.Picker();
                picker.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 0);
                picker.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 1);
                picker.SetValue(global::Microsoft.Maui.Controls.View.HorizontalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Fill);
                picker.SetValue(global::Microsoft.Maui.Controls.View.VerticalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Fill);
                // A minimum of 1 in each direction lets the picker shrink to its grid cell instead
                // of being held at a larger default minimum size.
                picker.SetValue(global::Microsoft.Maui.Controls.VisualElement.MinimumHeightRequestProperty, 1d);
                picker.SetValue(global::Microsoft.Maui.Controls.VisualElement.MinimumWidthRequestProperty, 1d);
                picker.SetValue(global::Microsoft.Maui.Controls.Picker.FontSizeProperty, 11d);
                // A two-way binding writes the user's choice back to SelectedIndex, and a value
                // pushed from the source moves the selection; an index of -1 leaves the picker
                // with nothing selected.
                picker.SetBinding(global::Microsoft.Maui.Controls.Picker.SelectedIndexProperty, new global::Microsoft.Maui.Controls.Binding("SelectedIndex", global::Microsoft.Maui.Controls.BindingMode.TwoWay));
                // The item list is a new array of twelve strings built on each call, so a stored
                // SelectedIndex keeps its meaning only while this order stays the same.
                picker.SetValue(global::Microsoft.Maui.Controls.Picker.ItemsSourceProperty, new string[]
                {
                        aa.aop.젏졟(),
                        aa.aop.젏쟽(),
                        aa.aop.젏졕(),
                        aa.aop.젏쟺(),
                        aa.aop.젏젲(),
                        aa.aop.젏젛(),
                        aa.aop.젏젟(),
                        aa.aop.젏젷(),
                        aa.aop.젏졯(),
                        aa.aop.젩졤(),
                        aa.aop.젅젖(),
                        aa.aop.젩졧()
                    });
                grid.Children.Add(picker);

                global::Microsoft.Maui.Controls.ImageButton imageButton = new global::Microsoft.Maui.Controls.ImageButton();
                imageButton.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 2);
                imageButton.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 1);
                imageButton.Style = (global::Microsoft.Maui.Controls.Style)resources["DataTemplateStyle"];
                global::Microsoft.Maui.Controls.FontImageSource fontImageSource = new global::Microsoft.Maui.Controls.FontImageSource();
                // The icon is drawn as a font glyph, so the font family and the glyph from the
                // resources must match each other for the icon to render.
                fontImageSource.SetValue(global::Microsoft.Maui.Controls.FontImageSource.FontFamilyProperty, aa.aop.졏쟽());
                fontImageSource.SetValue(global::Microsoft.Maui.Controls.FontImageSource.SizeProperty, 15d);
                fontImageSource.Color = (global::Microsoft.Maui.Graphics.Color)resources["Primary"];
                fontImageSource.Glyph = (string)resources["CalculatorIcon"];
                imageButton.SetValue(global::Microsoft.Maui.Controls.ImageButton.SourceProperty, fontImageSource);
                // The command is only bound here; whether the button can run it depends on the
                // command object found in the binding context.
                imageButton.SetBinding(global::Microsoft.Maui.Controls.ImageButton.CommandProperty, "PageLinkTappedCommand");
                grid.Children.Add(imageButton);

                // The grid is attached only after all three children have been added, and then the
                // inner border is nested in the outer one, so the returned root always carries the
                // complete tree.
                innerBorder.SetValue(global::Microsoft.Maui.Controls.ContentView.ContentProperty, grid);
                outerBorder.SetValue(global::Microsoft.Maui.Controls.ContentView.ContentProperty, innerBorder);
                return outerBorder;
            }
        }
    }
}
