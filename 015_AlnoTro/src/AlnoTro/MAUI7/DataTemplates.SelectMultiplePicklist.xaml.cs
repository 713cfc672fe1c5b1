/*
 * Builds a multi-select picklist view: a ContentView that takes an application-level control
 * template when one is found, inherits its templated parent's context, and hosts a RadComboBox
 * bound to the field's items, selections and read-only flag.
 */
using Microsoft.Maui.Controls;
using Telerik.Maui.Controls;

namespace AlnoTro.MAUI7
{
    public partial class DataTemplates : ResourceDictionary
    {
        private sealed partial class TemplateBuilder
        {
            internal object CreateSelectMultiplePicklistView()
            {
                var comboBox = new RadComboBox();
                var view = new ContentView();

                // With no running application or no resource under that key, ControlTemplate is
                // left unset.
                if (Application.Current != null
                    && Application.Current.Resources.TryGetValue("PhoneExtNumTemplate", out var template))
                {
                    view.ControlTemplate = (ControlTemplate)template;
                }

                // The templated parent becomes the binding context, so the combo box bindings
                // below resolve against it.
                view.SetBinding(BindableObject.BindingContextProperty,
                    new Binding(".", source: RelativeBindingSource.TemplatedParent));

                comboBox.SetBinding(RadComboBox.ItemsSourceProperty,
                    new Binding(nameof(SelectMultiplePicklistField.ItemsSource)));
                comboBox.SetValue(RadComboBox.DisplayMemberPathProperty, "Data");
                comboBox.SetValue(RadComboBox.SelectionModeProperty, ComboBoxSelectionMode.Multiple);
                comboBox.SetBinding(RadComboBox.SelectedItemsProperty,
                    new Binding(nameof(SelectMultiplePicklistField.SelectedItems)));
                // Enabled is the inverse of IsReadOnly, so a read-only field shows a disabled
                // combo box.
                comboBox.SetBinding(VisualElement.IsEnabledProperty,
                    new Binding(nameof(SelectMultiplePicklistField.IsReadOnly),
                        converter: new CommunityToolkit.Maui.Converters.InvertedBoolConverter()));

                view.SetValue(ContentView.ContentProperty, comboBox);
                return view;
            }
        }
    }
}
