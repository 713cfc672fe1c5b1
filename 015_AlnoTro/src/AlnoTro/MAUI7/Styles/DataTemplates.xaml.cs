using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Graphics;
using Telerik.Maui.Controls;
using AlnoTro.MAUI7;
using AlnoTro.MAUI7.Controls;

namespace AlnoTro.MAUI7.Styles;

public partial class DataTemplates : ResourceDictionary
{
    // Bordered label for an AvailableField: the border and text colour follow the field,
    // the field's gestures are attached to the border and its visibility goes through a converter.
    private object CreateFieldLabelTemplate()
    {
        var label = new Label();
        var border = new RadBorder();

        // The cast throws if the key resolves to something other than a Style, and a missing key
        // leaves the style null.
        border.Style = (Style)FindStaticResource(DataTemplateStrings.FieldBorderStyleKey());
        border.SetBinding(RadBorder.BorderColorProperty, new Binding(DataTemplateStrings.FieldColorPath()));
        // Gestures are bound onto the border rather than the label, so taps anywhere inside the
        // border frame reach the field.
        border.SetBinding(GestureRecognizersExtensions.GestureRecognizersListProperty, new Binding(DataTemplateStrings.FieldGesturesPath()));
        // A missing converter key yields a null converter, and the raw bound value then feeds
        // IsVisible directly.
        border.SetBinding(VisualElement.IsVisibleProperty, new Binding(
            DataTemplateStrings.FieldVisibilityPath(),
            converter: (IValueConverter)FindStaticResource(DataTemplateStrings.FieldVisibilityConverterKey())));

        label.SetBinding(Label.TextProperty, new Binding(DataTemplateStrings.FieldTextPath()));
        // The font size is fixed here and is not taken from the border style.
        label.FontSize = 10.0;
        // Text colour and border colour bind to the same path, so the label and its frame always
        // change colour together.
        label.SetBinding(Label.TextColorProperty, new Binding(DataTemplateStrings.FieldColorPath()));

        border.Content = label;
        return border;
    }

    // Looks a key up in this dictionary first, then in the application resources.
    private object? FindStaticResource(string key)
    {
        if (TryGetValue(key, out var value))
            return value;

        // A null Application.Current makes this comparison false, so the lookup simply returns
        // null.
        if (Application.Current?.Resources.TryGetValue(key, out value) == true)
            return value;

        return null;
    }
}
