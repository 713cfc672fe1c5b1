/*
 * Builds a field's visual tree in code: a vertical stack holding a label line, a bold data line
 * and a content presenter. The stack takes its binding context from the templated parent through a
 * path from XamlStrings. The two labels then bind to DisplayLabel3 and DisplayData of that
 * context. The converter and text color are looked up by key in the application's resources while
 * the tree is built.
 */
using Microsoft.Maui;
using Microsoft.Maui.Controls;

namespace __XamlGeneratedCode__ {
	public partial class __Type7AE0F22F89C7085F: global::Microsoft.Maui.Controls.ResourceDictionary {

        private sealed partial class FieldTemplate {
            internal object LoadTemplate() {
                var layout = new VerticalStackLayout {
                    Margin = new Thickness(0.0, 0.0, 0.0, 7.0),
                    Padding = new Thickness(0.0),
                    Spacing = 0.0,
                    VerticalOptions = LayoutOptions.Start,
                    HorizontalOptions = LayoutOptions.Fill
                };
                // The labels below resolve their bindings against the object this path yields on
                // the templated parent, not against the control's own context.
                layout.SetBinding(BindableObject.BindingContextProperty,
                    new Binding(global::XamlStrings.TemplateContextPath(), source: RelativeBindingSource.TemplatedParent));

                var labelText = new Label {
                    FontSize = 11.0,
                    Opacity = 1.0,
                    Margin = new Thickness(0.0),
                    Padding = new Thickness(0.0)
                };
                labelText.SetBinding(Label.TextProperty,
                    new Binding(nameof(global::AlnoTro.MAUI7.Field.DisplayLabel3)));
                // Visibility comes from the same DisplayLabel3 value passed through the converter
                // from resources, so text and shown state follow one source.
                labelText.SetBinding(VisualElement.IsVisibleProperty,
                    new Binding(nameof(global::AlnoTro.MAUI7.Field.DisplayLabel3),
                        converter: (IValueConverter)FindResource(global::XamlStrings.VisibilityConverterKey())));
                layout.Children.Add(labelText);

                var dataText = new Label {
                    FontSize = 9.0,
                    Opacity = 1.0,
                    FontAttributes = FontAttributes.Bold
                };
                dataText.SetBinding(Label.TextProperty,
                    new Binding(nameof(global::AlnoTro.MAUI7.Field.DisplayData)));
                // The color is read once when the template is built, so a later change to that
                // resource does not reach this label.
                dataText.TextColor = (global::Microsoft.Maui.Graphics.Color)FindResource(global::XamlStrings.DataTextColorKey());
                dataText.SetBinding(VisualElement.IsVisibleProperty,
                    new Binding(nameof(global::AlnoTro.MAUI7.Field.DisplayData),
                        converter: (IValueConverter)FindResource(global::XamlStrings.VisibilityConverterKey())));
                layout.Children.Add(dataText);

                // The presenter shows the templated control's own content below the two labels.
                var presenter = new ContentPresenter {
                    HorizontalOptions = LayoutOptions.Fill,
                    Margin = new Thickness(0.0),
                    Padding = new Thickness(0.0)
                };
                layout.Children.Add(presenter);

                return layout;
            }

            /// <summary>
            /// Looks the key up only in the application-level dictionary, never in page or element
            /// resources.
            /// </summary>
            private static object FindResource(string key) {
                return global::Microsoft.Maui.Controls.Application.Current.Resources[key];
            }
        }
    }
}
