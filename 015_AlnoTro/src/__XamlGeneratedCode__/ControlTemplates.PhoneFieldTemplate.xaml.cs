/*
 * Builds the visual tree for a phone-number input: a one-row grid with a country-code picker on
 * the left and a masked entry for the national number on the right. Both controls bind by path to
 * PhoneField property names and resolve them against their inherited binding context. Two of these
 * bindings are two-way: the picker's selected index and the entry's value. The grid is returned as
 * an untyped object.
 */
namespace __XamlGeneratedCode__ {
    using Microsoft.Maui;
    using Microsoft.Maui.Controls;
    using Microsoft.Maui.Converters;
    using Telerik.Maui.Controls;
    using AlnoTro.MAUI7;
    
    
    public partial class ControlTemplates : global::Microsoft.Maui.Controls.ResourceDictionary {
        private sealed partial class PhoneFieldTemplate {
            internal object LoadTemplate() {
                // Column 0 is fixed at 73 units and column 1 takes all remaining width. The single
                // star row stretches both controls to the grid's full height.
                Grid grid = new Grid {
                    ColumnDefinitions = new ColumnDefinitionCollection(
                        new ColumnDefinition(new GridLength(73d)),
                        new ColumnDefinition(GridLength.Star)),
                    RowDefinitions = new RowDefinitionCollection(
                        new RowDefinition(GridLength.Star)),
                };
                
                Picker countryCodePicker = new Picker {
                    HorizontalOptions = LayoutOptions.Fill,
                    VerticalOptions = LayoutOptions.Fill,
                };
                Grid.SetColumn(countryCodePicker, 0);
                Grid.SetRow(countryCodePicker, 0);
                countryCodePicker.SetBinding(Picker.ItemsSourceProperty, new Binding(nameof(PhoneField.CountryCodes)));
                // Two-way, so a user's pick writes back to SelectedCountryCodeIndex, and changes
                // on the bound side move the selection.
                countryCodePicker.SetBinding(Picker.SelectedIndexProperty, new Binding(nameof(PhoneField.SelectedCountryCodeIndex), BindingMode.TwoWay));
                countryCodePicker.MinimumWidthRequest = 10d;
                // A width request of 70 sits inside the 73-unit column, leaving 3 units of slack.
                countryCodePicker.WidthRequest = 70d;
                countryCodePicker.FontSize = 12d;
                countryCodePicker.SetBinding(Picker.FontAttributesProperty, new Binding(nameof(PhoneField.FontAttributes)));
                countryCodePicker.HorizontalTextAlignment = TextAlignment.Center;
                grid.Children.Add(countryCodePicker);
                
                RadTextMaskedEntry numberEntry = new RadTextMaskedEntry {
                    HorizontalOptions = LayoutOptions.Fill,
                    VerticalOptions = LayoutOptions.Fill,
                };
                Grid.SetColumn(numberEntry, 1);
                Grid.SetRow(numberEntry, 0);
                numberEntry.SetBinding(RadMaskedEntryBase.MaskProperty, new Binding(nameof(PhoneField.Mask)));
                // Two-way, so edits to the masked text flow back into NationalNumber.
                numberEntry.SetBinding(RadTextMaskedEntry.ValueProperty, new Binding(nameof(PhoneField.NationalNumber), BindingMode.TwoWay));
                // The keyboard type is parsed from a string by KeyboardTypeConverter using the
                // invariant culture.
                numberEntry.SetValue(RadMaskedEntryBase.KeyboardProperty, new KeyboardTypeConverter().ConvertFromInvariantString(aa.aop.쟸졓()));
                numberEntry.SetValue(RadMaskedEntryBase.PromptCharProperty, '_');
                numberEntry.SetValue(Element.AutomationIdProperty, aa.aop.쟸젓());
                // With false, Value is updated even while the mask is only partly filled. Unfilled
                // positions show as the '_' prompt character.
                numberEntry.SetValue(RadTextMaskedEntry.AllowOnlyCompletedValuesProperty, false);
                grid.Children.Add(numberEntry);
                
                return grid;
            }
        }
    }
}
