/*
 * Builds the visual for a contacts field: a horizontal wrap layout whose children come from the
 * bound object's Contacts collection, each drawn with an item template taken from the application
 * resources.
 */
using Microsoft.Maui;
using Microsoft.Maui.Controls;

using Telerik.Maui.Controls;

using AlnoTro.MAUI7;

namespace __XamlGeneratedCode__
{
    // Resources\Styles\DataTemplates.xaml
    public partial class __Type7AE0F22F89C7085F : global::Microsoft.Maui.Controls.ResourceDictionary
    {
        private sealed partial class ContactsFieldTemplate
        {
            internal object CreateContent()
            {
                var layout = new RadWrapLayout
                {
                    Orientation = global::Telerik.Maui.Orientation.Horizontal
                };

                // The path resolves against the BindingContext, so that object is expected to
                // expose Contacts.
                layout.SetBinding(BindableLayout.ItemsSourceProperty, nameof(IContactsField.Contacts));
                // The lookup runs once per CreateContent call and needs Application.Current
                // already set.
                layout.SetValue(BindableLayout.ItemTemplateProperty, Application.Current.Resources[aa.aop.젏쟲()]);
                layout.HorizontalOptions = LayoutOptions.Fill;
                layout.Margin = new Thickness(0d);
                layout.Padding = new Thickness(0d);

                return layout;
            }
        }
    }
}
