/*
 * Builds a Label for a data template, binding its text and font size to an item's IndexLabel and
 * IndexFontSize and fixing its padding, alignment and truncation.
 */
namespace __XamlGeneratedCode__ {
    public partial class __Type7AE0F22F89C7085F : global::Microsoft.Maui.Controls.ResourceDictionary {
        private sealed partial class IndexLabelTemplate {
            /// <summary>
            /// Each call returns a new Label, so every item the template renders gets its own
            /// instance.
            /// </summary>
            internal object CreateContent() {
                global::Microsoft.Maui.Controls.Label label = new global::Microsoft.Maui.Controls.Label();
                // No source is given, so the binding resolves against the label's BindingContext,
                // which is the templated item.
                label.SetBinding(global::Microsoft.Maui.Controls.Label.TextProperty, nameof(global::AlnoTro.MAUI7.IGroupedShort.IndexLabel));
                label.SetValue(global::Microsoft.Maui.Controls.View.HorizontalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.CenterAndExpand);
                label.SetValue(global::Microsoft.Maui.Controls.Label.PaddingProperty, new global::Microsoft.Maui.Thickness(5, 0));
                label.SetValue(global::Microsoft.Maui.Controls.View.MarginProperty, new global::Microsoft.Maui.Thickness(0, 0, 0, 0));
                label.SetValue(global::Microsoft.Maui.Controls.Label.HorizontalTextAlignmentProperty, global::Microsoft.Maui.TextAlignment.Start);
                label.SetBinding(global::Microsoft.Maui.Controls.Label.FontSizeProperty, nameof(global::AlnoTro.MAUI7.IGroupedShort.IndexFontSize));
                // Too-long text keeps its start and end visible, with the middle replaced by an
                // ellipsis.
                label.SetValue(global::Microsoft.Maui.Controls.Label.LineBreakModeProperty, global::Microsoft.Maui.LineBreakMode.MiddleTruncation);
                return label;
            }
        }
    }
}
