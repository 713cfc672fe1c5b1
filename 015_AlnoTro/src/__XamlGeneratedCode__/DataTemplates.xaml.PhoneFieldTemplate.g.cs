using aa;
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Converters;
using Telerik.Maui.Controls;

namespace __XamlGeneratedCode__ {
    public partial class __Type7AE0F22F89C7085F: global::Microsoft.Maui.Controls.ResourceDictionary {
        private sealed partial class 젖
        {

            internal object 졣()
            {
                var view = new ContentView();
                if (Application.Current != null && Application.Current.Resources.TryGetValue(aa.aop.졙(), out var template))
                    view.ControlTemplate = (ControlTemplate)template;
                view.SetBinding(BindableObject.BindingContextProperty, new Binding(".", source: RelativeBindingSource.TemplatedParent));

                var grid = new Grid
                {
                    ColumnDefinitions =
                    {
                        new ColumnDefinition(new GridLength(73)),
                        new ColumnDefinition(GridLength.Star)
                    },
                    RowDefinitions =
                    {
                        new RowDefinition(GridLength.Star)
                    },
                    Margin = new Thickness(0),
                    Padding = new Thickness(0)
                };

                var picker = new Picker
                {
                    HorizontalOptions = LayoutOptions.Fill,
                    VerticalOptions = LayoutOptions.Fill,
                    MinimumWidthRequest = 10d,
                    WidthRequest = 70d,
                    FontSize = 12d,
                    HorizontalTextAlignment = TextAlignment.End
                };
                Grid.SetColumn(picker, 0);
                Grid.SetRow(picker, 0);
                picker.SetBinding(Picker.ItemsSourceProperty, new Binding(aa.aop.쟸젉()));
                picker.SetBinding(Picker.SelectedIndexProperty, new Binding(aa.aop.쟸졏(), BindingMode.OneWay));
                picker.SetBinding(Picker.FontAttributesProperty, new Binding(aa.aop.쟸제()));
                picker.SetBinding(VisualElement.IsEnabledProperty, new Binding(aa.aop.젉쟶()));
                grid.Children.Add(picker);

                var maskedEntry = new RadTextMaskedEntry
                {
                    HorizontalOptions = LayoutOptions.Fill,
                    VerticalOptions = LayoutOptions.Fill
                };
                Grid.SetColumn(maskedEntry, 1);
                Grid.SetRow(maskedEntry, 0);
                maskedEntry.SetBinding(RadMaskedEntryBase.MaskProperty, new Binding(aa.aop.쟸졫()));
                maskedEntry.SetBinding(RadTextMaskedEntry.ValueProperty, new Binding(aa.aop.쟸졛(), BindingMode.OneWay));
                maskedEntry.SetValue(RadMaskedEntryBase.KeyboardProperty, new KeyboardTypeConverter().ConvertFromInvariantString(aa.aop.쟸졓()));
                maskedEntry.SetValue(RadMaskedEntryBase.PromptCharProperty, '_');
                maskedEntry.SetValue(Element.AutomationIdProperty, aa.aop.쟸젓());
                maskedEntry.SetValue(RadTextMaskedEntry.AllowOnlyCompletedValuesProperty, false);
                maskedEntry.SetBinding(RadMaskedEntryBase.FontSizeProperty, new Binding(aa.aop.제졎()));
                maskedEntry.SetBinding(VisualElement.IsEnabledProperty, new Binding(aa.aop.젉쟶()));
                grid.Children.Add(maskedEntry);

                view.Content = grid;
                return view;
            }
        }
    }
}
