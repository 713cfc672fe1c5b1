/*
 * Builds the view for a multi-select picklist field: a Telerik combo box bound to the field's
 * items, label and selected items, wrapped in a ContentView that takes the shared input-field
 * template from this dictionary.
 */
using Microsoft.Maui.Controls;
using Telerik.Maui.Controls;

namespace AlnoTro.MAUI7
{
    public partial class ControlTemplates : ResourceDictionary
    {
        private View CreateSelectMultiplePicklistView()
        {
            var comboBox = new RadComboBox();
            comboBox.SetBinding(RadComboBox.ItemsSourceProperty, new Binding(nameof(SelectMultiplePicklistField.ItemsSource)));
            comboBox.SetBinding(RadComboBox.DisplayMemberPathProperty, new Binding(nameof(SelectMultiplePicklistField.Label)));
            comboBox.SelectionMode = ComboBoxSelectionMode.Multiple;
            comboBox.SetBinding(RadComboBox.SelectedItemsProperty, new Binding(nameof(SelectMultiplePicklistField.SelectedItems)));

            // The template is read from this dictionary by key, and the cast fails if the entry is
            // not a ControlTemplate.
            var view = new ContentView
            {
                ControlTemplate = (ControlTemplate)this[InputFieldTemplateKey],
                Content = comboBox
            };
            return view;
        }
    }
}
