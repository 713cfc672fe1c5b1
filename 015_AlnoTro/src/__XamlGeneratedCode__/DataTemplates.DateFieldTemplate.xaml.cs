/*
 * Builds the view for a date field: a ContentView that takes its look from the "DateFieldControl"
 * control template and hosts a Telerik RadDatePicker bound to the field's date limits, value and
 * enabled state. FindResource finds that template by searching the entries of 젏젍졓, then the
 * current application.
 */
using Telerik.Maui.Controls;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Xaml;
using System;
using AlnoTro.MAUI7;
namespace __XamlGeneratedCode__
{
    [global::Microsoft.Maui.Controls.Xaml.XamlFilePathAttribute("Resources\\Styles\\DataTemplates.xaml")]
    [global::Microsoft.Maui.Controls.Xaml.XamlCompilationAttribute(global::Microsoft.Maui.Controls.Xaml.XamlCompilationOptions.Compile)]
    [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
    public partial class __Type7AE0F22F89C7085F : global::Microsoft.Maui.Controls.ResourceDictionary
    {
        private sealed partial class 졠
        {
            internal object LoadDateFieldTemplate()
            {
                RadDatePicker datePicker = new RadDatePicker();
                ContentView contentView = new ContentView();

                // The cast throws if the value stored under this key is not a ControlTemplate. A
                // missing key throws from FindResource instead.
                contentView.ControlTemplate = (ControlTemplate)FindResource("DateFieldControl");
                // Binding "." to the templated parent makes the parent itself the binding context,
                // so the picker's paths below resolve against it.
                contentView.SetBinding(BindableObject.BindingContextProperty, new Binding(".", source: RelativeBindingSource.TemplatedParent));

                datePicker.SetBinding(RadDatePicker.MinimumDateProperty, new Binding(nameof(DateField.MinimumDate)));
                datePicker.SetBinding(RadDatePicker.MaximumDateProperty, new Binding(nameof(DateField.MaximumDate)));
                // The picker shows a two-digit month, an unpadded day and a four-digit year.
                datePicker.SpinnerFormat = "MM/d/yyyy";
                datePicker.IsClearButtonVisible = true;
                // TwoWay means a date picked or cleared in the picker is written back to
                // DateField.DateTime, and changes on the field reach the picker.
                datePicker.SetBinding(RadDatePicker.DateProperty, new Binding(nameof(DateField.DateTime), BindingMode.TwoWay));
                datePicker.SetBinding(VisualElement.IsEnabledProperty, new Binding(nameof(DateField.IsFieldEnabled)));

                contentView.Content = datePicker;
                return contentView;
            }

            /// <summary>
            /// Returns the first match, so an earlier entry shadows a later one with the same key.
            /// Each entry is checked as a ResourceDictionary, as a VisualElement's Resources, or as
            /// an Application's Resources.
            /// </summary>
            private object FindResource(string key)
            {
                foreach (object parent in 젏젍졓)
                {
                    object value;
                    if (parent is ResourceDictionary dictionary && dictionary.TryGetValue(key, out value))
                        return value;
                    if (parent is VisualElement element && element.Resources != null && element.Resources.TryGetValue(key, out value))
                        return value;
                    if (parent is Application application && application.Resources != null && application.Resources.TryGetValue(key, out value))
                        return value;
                }
                // The current application is the fallback after every entry misses. If there is no
                // current application or it lacks the key, a XamlParseException is thrown.
                if (Application.Current != null && Application.Current.Resources.TryGetValue(key, out object applicationValue))
                    return applicationValue;
                throw new XamlParseException($"StaticResource not found for key {key}");
            }
        }
    }
}
