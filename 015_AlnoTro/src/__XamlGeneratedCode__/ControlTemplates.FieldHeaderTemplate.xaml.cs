/*
 * Builds the visual tree for a field header: a vertical stack whose width, horizontal alignment
 * and visibility follow the ColWidth, FieldSelfAlignment and IsSearchable properties of a Field.
 * The stack holds a small caption label, an italic note label and a ContentPresenter.
 * CreateContent makes a fresh tree on each call and takes the Label and Note bindings from
 * CreateTextBinding. FindResource pulls converters and a color from the application's resources
 * while the tree is being built, so a missing key makes the whole build fail.
 */
namespace __XamlGeneratedCode__
{
    public partial class __TypeF0CBCE1B5A3FF770 : global::Microsoft.Maui.Controls.ResourceDictionary {
        private sealed partial class FieldHeaderTemplate {
            internal object CreateContent() {
                var layout = new global::Microsoft.Maui.Controls.VerticalStackLayout {
                    Margin = new global::Microsoft.Maui.Thickness (0D, 0D, 0D, 7D),
                    Padding = new global::Microsoft.Maui.Thickness (2D, 5D),
                    Spacing = 0D,
                    VerticalOptions = global::Microsoft.Maui.Controls.LayoutOptions.Start,
                };
                // The getter returns the pair (ColWidth, true), where true tells the binding the
                // value resolved; the handler entry listens for "ColWidth" changes on the source
                // itself, so width updates follow the property.
                layout.SetBinding (global::Microsoft.Maui.Controls.VisualElement.WidthRequestProperty, new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.Field, global::System.Double> (
                    (global::AlnoTro.MAUI7.Field __self) => (__self.ColWidth, true), 
                    (global::AlnoTro.MAUI7.Field __self, global::System.Double value) => __self.ColWidth = value, 
                    new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Field,object>,string>[]{ new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Field,object>,string>(__self => __self, "ColWidth")}));
                // Path "." binds the stack's BindingContext to the templated parent itself, so the
                // Field-typed bindings on the stack and its children read from that object;
                // ProvideValue is given no service provider.
                layout.SetBinding (global::Microsoft.Maui.Controls.BindableObject.BindingContextProperty, ((global::Microsoft.Maui.Controls.Xaml.IMarkupExtension<global::Microsoft.Maui.Controls.BindingBase>)new global::Microsoft.Maui.Controls.Xaml.TemplateBindingExtension () {
                        Path = "."
                    })
                    .ProvideValue(null));
                layout.SetBinding (global::Microsoft.Maui.Controls.View.HorizontalOptionsProperty, new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.Field, global::Microsoft.Maui.Controls.LayoutOptions> (
                    (global::AlnoTro.MAUI7.Field __self) => (__self.FieldSelfAlignment, true), 
                    (global::AlnoTro.MAUI7.Field __self, global::Microsoft.Maui.Controls.LayoutOptions value) => __self.FieldSelfAlignment = value, 
                    new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Field,object>,string>[]{ new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Field,object>,string>(__self => __self, "FieldSelfAlignment")}));
                // Hiding the stack also hides both labels and the presented content, so a field
                // with IsSearchable false shows no header at all.
                layout.SetBinding (global::Microsoft.Maui.Controls.VisualElement.IsVisibleProperty, new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.Field, global::System.Boolean> (
                    (global::AlnoTro.MAUI7.Field __self) => (__self.IsSearchable, true), 
                    (global::AlnoTro.MAUI7.Field __self, global::System.Boolean value) => __self.IsSearchable = value, 
                    new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Field,object>,string>[]{ new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Field,object>,string>(__self => __self, "IsSearchable")}));

                var captionLabel = new global::Microsoft.Maui.Controls.Label {
                    FontSize = 11D,
                    Opacity = 1D,
                    Margin = new global::Microsoft.Maui.Thickness (0D),
                    Padding = new global::Microsoft.Maui.Thickness (0D),
                };
                // Caption text comes straight from Label with no converter, so a null Label gives
                // empty text.
                captionLabel.SetBinding (global::Microsoft.Maui.Controls.Label.TextProperty, CreateTextBinding ("Label", null));
                // Visibility reads the same Label value through the converter resource, so that
                // converter alone decides when the caption is shown.
                captionLabel.SetBinding (global::Microsoft.Maui.Controls.VisualElement.IsVisibleProperty, CreateTextBinding ("Label", (global::Microsoft.Maui.Controls.IValueConverter)FindResource ("NullableString_to_VisibilityConverter")));
                layout.Children.Add (captionLabel);

                var noteLabel = new global::Microsoft.Maui.Controls.Label {
                    FontSize = 9D,
                    Opacity = 1D,
                    FontAttributes = global::Microsoft.Maui.Controls.FontAttributes.Italic,
                };
                noteLabel.SetBinding (global::Microsoft.Maui.Controls.Label.TextProperty, CreateTextBinding ("Note", null));
                // The color is read once at creation and assigned, not bound, so replacing the
                // resource later does not recolor an existing note.
                noteLabel.TextColor = (global::Microsoft.Maui.Graphics.Color)FindResource ("MutedFontColorRev");
                // Uses the same converter as the caption, applied to Note, so the two labels show
                // or hide independently.
                noteLabel.SetBinding (global::Microsoft.Maui.Controls.VisualElement.IsVisibleProperty, CreateTextBinding ("Note", (global::Microsoft.Maui.Controls.IValueConverter)FindResource ("NullableString_to_VisibilityConverter")));
                layout.Children.Add (noteLabel);

                // Shows the templated control's own content below the labels and stretches it
                // across the header's width.
                var presenter = new global::Microsoft.Maui.Controls.ContentPresenter {
                    HorizontalOptions = global::Microsoft.Maui.Controls.LayoutOptions.Fill,
                    Margin = new global::Microsoft.Maui.Thickness (0D),
                    Padding = new global::Microsoft.Maui.Thickness (0D),
                };
                layout.Children.Add (presenter);

                return layout;
            }

            /// <summary>
            /// Any path other than "Label" yields the Note binding, so only "Label" and "Note" give
            /// distinct results. A null converter leaves the string unconverted.
            /// </summary>
            static global::Microsoft.Maui.Controls.BindingBase CreateTextBinding (string path, global::Microsoft.Maui.Controls.IValueConverter converter) {
                global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.Field, global::System.String> binding;
                if (path == "Label")
                    binding = new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.Field, global::System.String> (
                        (global::AlnoTro.MAUI7.Field __self) => (__self.Label, true), 
                        (global::AlnoTro.MAUI7.Field __self, global::System.String value) => __self.Label = value, 
                        new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Field,object>,string>[]{ new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Field,object>,string>(__self => __self, "Label")});
                else
                    binding = new global::Microsoft.Maui.Controls.Internals.TypedBinding<global::AlnoTro.MAUI7.Field, global::System.String> (
                        (global::AlnoTro.MAUI7.Field __self) => (__self.Note, true), 
                        (global::AlnoTro.MAUI7.Field __self, global::System.String value) => __self.Note = value, 
                        new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Field,object>,string>[]{ new global::System.Tuple<global::System.Func<global::AlnoTro.MAUI7.Field,object>,string>(__self => __self, "Note")});
                // The converter is set before the binding is returned and attached, so it is in
                // place from the first value.
                binding.Converter = converter;
                return binding;
            }

            /// <summary>
            /// Only Application.Current's resources are searched, not those of any page or element,
            /// and a null Application.Current counts as not found.
            /// </summary>
            static object FindResource (string key) {
                var application = global::Microsoft.Maui.Controls.Application.Current;
                if (application != null && application.Resources.TryGetValue (key, out var value))
                    return value;
                // The exception ends CreateContent, so no partial header is returned when a
                // converter or color key is missing.
                throw new global::System.Collections.Generic.KeyNotFoundException ($"StaticResource not found for key {key}");
            }
        }
    }
}
