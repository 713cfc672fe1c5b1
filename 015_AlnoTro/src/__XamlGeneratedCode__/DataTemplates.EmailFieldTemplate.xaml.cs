/*
 * Builds the visual tree for an email input field in a data template: a ContentView takes a
 * control template from application resources and wraps a masked email entry. The view's binding
 * context follows its templated parent, so the entry's bindings resolve against that parent's
 * context.
 */
using System.CodeDom.Compiler;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Internals;
using Microsoft.Maui.Converters;
using Telerik.Maui.Controls;
using AlnoTro.MAUI7;

[assembly: global::Microsoft.Maui.Controls.Xaml.XamlResourceIdAttribute("AlnoTro.MAUI.Resources.Styles.DataTemplates.xaml", "Resources/Styles/DataTemplates.xaml", typeof(global::__XamlGeneratedCode__.__Type7AE0F22F89C7085F))]

namespace __XamlGeneratedCode__
{
    [global::Microsoft.Maui.Controls.Xaml.XamlCompilationAttribute(global::Microsoft.Maui.Controls.Xaml.XamlCompilationOptions.Compile)]
    [global::System.ComponentModel.EditorBrowsable(global::System.ComponentModel.EditorBrowsableState.Never)]
	[global::Microsoft.Maui.Controls.Xaml.XamlFilePath("Resources\\Styles\\DataTemplates.xaml")]
	public partial class __Type7AE0F22F89C7085F : global::Microsoft.Maui.Controls.ResourceDictionary
    {
        private sealed partial class EmailFieldTemplate
        {
            internal object CreateContent()
            {
                var entry = new RadEmailMaskedEntry();
                var view = new ContentView();
                // A fresh name scope keeps element names in each created view apart from those in
                // other instances of this template.
                NameScope.SetNameScope(view, new NameScope());

                view.ControlTemplate = (ControlTemplate)Application.Current.Resources[""];
                view.SetBinding(BindableObject.BindingContextProperty, new Binding { Source = RelativeBindingSource.TemplatedParent });

                entry.SetValue(RadMaskedEntryBase.KeyboardProperty, new KeyboardTypeConverter().ConvertFromInvariantString(""));
                // The placeholder reads the Placeholder member of the Data object in the inherited
                // binding context.
                entry.SetBinding(RadMaskedEntryBase.PlaceholderProperty, new Binding("Data.Placeholder"));
                entry.SetBinding(RadMaskedEntryBase.FontSizeProperty, new Binding(""));
                // Two-way, so the value entered in the field is written back to the bound source.
                entry.SetBinding(RadRegexMaskedEntry.ValueProperty, new Binding("", BindingMode.TwoWay));
                entry.SetBinding(VisualElement.IsEnabledProperty, new Binding(""));

                view.Content = entry;
                return view;
            }
        }
    }
}
