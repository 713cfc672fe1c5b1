/*
 * Builds the visual tree for a date/time field. A ContentView is given a control template from the
 * application resources, and its binding context follows the templated parent. Inside it, a flush
 * vertical stack holds a date-and-time picker above a date-only picker. Each picker binds its date
 * two-way, plus its visibility and enabled state, and only the date picker's visibility goes
 * through a converter. Both resource lookups go through FindResource.
 */
namespace __XamlGeneratedCode__ {
    using Microsoft.Maui;
    using Microsoft.Maui.Controls;
    using Telerik.Maui.Controls;
    
    
    public partial class __Type7AE0F22F89C7085F: global::Microsoft.Maui.Controls.ResourceDictionary {
        
        private sealed partial class DateTimeFieldTemplate {
            
            internal object LoadTemplate() {
                var root = new ContentView();
                // A missing resource gives null and leaves no template, while a resource of
                // another type throws InvalidCastException at this cast.
                root.ControlTemplate = (ControlTemplate)FindResource("TightButtonStyle");
                // Taking the binding context from the templated parent makes the pickers' bindings
                // resolve against that parent.
                root.SetBinding(BindableObject.BindingContextProperty, new Binding {
                    Source = RelativeBindingSource.TemplatedParent,
                });
                
                var stack = new VerticalStackLayout {
                    Spacing = 0d,
                    Margin = new Thickness(0d),
                    Padding = new Thickness(0d),
                };
                
                var dateTimePicker = new RadDateTimePicker();
                dateTimePicker.SetValue(RadMultiSpinnerPickerBase.SpinnerFormatProperty, "");
                dateTimePicker.SetValue(RadPickerBase.IsClearButtonVisibleProperty, true);
                // TwoWay lets a date the user picks flow back to the bound source as well as be
                // shown.
                dateTimePicker.SetBinding(RadDateTimePicker.DateProperty, new Binding {
                    Path = "",
                    Mode = BindingMode.TwoWay,
                });
                dateTimePicker.SetBinding(VisualElement.IsVisibleProperty, new Binding {
                    Path = "",
                });
                dateTimePicker.SetBinding(VisualElement.IsEnabledProperty, new Binding {
                    Path = "",
                });
                stack.Children.Add(dateTimePicker);
                
                var datePicker = new RadDatePicker();
                datePicker.SetValue(RadMultiSpinnerPickerBase.SpinnerFormatProperty, "");
                datePicker.SetValue(RadPickerBase.IsClearButtonVisibleProperty, true);
                datePicker.SetBinding(RadDatePicker.DateProperty, new Binding {
                    Path = "",
                    Mode = BindingMode.TwoWay,
                });
                datePicker.SetBinding(VisualElement.IsVisibleProperty, new Binding {
                    Path = "",
                    Converter = (IValueConverter)FindResource(""),
                });
                datePicker.SetBinding(VisualElement.IsEnabledProperty, new Binding {
                    Path = "",
                });
                stack.Children.Add(datePicker);
                
                root.Content = stack;
                return root;
            }
            
            /// <summary>
            /// Returns null when there is no current application or the key is absent.
            /// </summary>
            private static object FindResource(string key) {
                object value = null;
                Application.Current?.Resources.TryGetValue(key, out value);
                return value;
            }
        }
    }
}
