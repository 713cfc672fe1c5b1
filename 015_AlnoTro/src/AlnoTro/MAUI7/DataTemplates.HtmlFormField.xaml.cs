/*
 * Builds a data template that, for each bound form field, stacks an editable label entry over a
 * web view showing the field's source, with the stack's width and visibility taken from the field.
 */
using Microsoft.Maui.Controls;

namespace AlnoTro.MAUI7
{
    public partial class DataTemplates : ResourceDictionary
    {
        private static DataTemplate CreateHtmlFormFieldTemplate()
        {
            return new DataTemplate(() =>
            {
                var caption = new Entry();
                // Two-way, so text typed into the entry is written back to the field's Label.
                caption.SetBinding(Entry.TextProperty, new Binding(nameof(IHtmlFormField.Label), BindingMode.TwoWay));

                var content = new WebView();
                content.SetBinding(WebView.SourceProperty, new Binding(nameof(IHtmlFormField.Source), BindingMode.OneWay));

                var layout = new VerticalStackLayout
                {
                    Children = { caption, content }
                };
                // Two-way, so a width request set on the layout also flows back into
                // CalculatedWidth.
                layout.SetBinding(VisualElement.WidthRequestProperty, new Binding(nameof(IHtmlFormField.CalculatedWidth), BindingMode.TwoWay));
                layout.SetBinding(VisualElement.IsVisibleProperty, new Binding(nameof(IHtmlFormField.IsVisible), BindingMode.OneWay));
                return layout;
            });
        }
    }
}
