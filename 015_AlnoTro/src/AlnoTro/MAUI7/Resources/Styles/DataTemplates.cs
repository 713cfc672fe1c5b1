/*
 * Supplies a shared DataTemplate that builds an Editor whose text, placeholder, height, font size
 * and enabled state are bound to properties of its binding context.
 */
using Microsoft.Maui.Controls;

namespace AlnoTro.MAUI7.Resources.Styles
{
    public partial class DataTemplates : ResourceDictionary
    {
        #region properties

        public static DataTemplate TextAreaFieldTemplate { get; } = new DataTemplate(() =>
        {
            // The lambda runs on each instantiation of the template, so every templated item gets
            // its own Editor.
            var editor = new Editor();

            // Paths are plain strings resolved against the BindingContext at runtime.
            editor.SetBinding(Editor.TextProperty, new Binding(nameof(TextAreaField.Value), BindingMode.TwoWay));
            editor.SetBinding(Editor.PlaceholderProperty, new Binding("Data.Placeholder", BindingMode.TwoWay));
            // Height is bound one way, so the Editor never writes it back.
            editor.SetBinding(VisualElement.HeightRequestProperty, new Binding(nameof(TextAreaField.Height), BindingMode.OneWay));
            editor.SetBinding(Editor.FontSizeProperty, new Binding(nameof(TextAreaField.TextSize), BindingMode.TwoWay));
            editor.SetBinding(VisualElement.IsEnabledProperty, new Binding(nameof(TextAreaField.IsEnabled), BindingMode.TwoWay));

            return editor;
        });

        #endregion
    }
}
