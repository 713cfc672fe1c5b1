/*
 * Builds the visual tree for a server-URL field in code: a wrap layout of buttons above a bold
 * text entry, with both parts getting their data through bindings rather than direct references.
 * Each call creates a new tree.
 */
using AlnoTro.MAUI7;
using Microsoft.Maui.Controls;
using Telerik.Maui.Controls;

namespace AlnoTro.MAUI8.Resources.Styles;

public partial class ControlTemplates : ResourceDictionary
{
    private sealed partial class ActServerUrlFieldTemplate
    {
        internal object LoadTemplate()
        {
            VerticalStackLayout layout = new VerticalStackLayout
            {
                Spacing = 15d
            };

            RadWrapLayout buttonsLayout = new RadWrapLayout
            {
                HorizontalOptions = LayoutOptions.Fill
            };
            // The path is only a name, resolved against whatever BindingContext the layout
            // receives.
            buttonsLayout.SetBinding(BindableLayout.ItemsSourceProperty, nameof(ActServerUrlField.Buttons));

            ResourceDictionary appResources = Application.Current?.Resources;
            // The item template is optional: with no current application, or no resource under
            // that key, it stays unset.
            if (appResources != null && appResources.TryGetValue(XamlStrings.ButtonTemplateKey(), out object itemTemplate))
            {
                buttonsLayout.SetValue(BindableLayout.ItemTemplateProperty, itemTemplate);
            }

            layout.Children.Add(buttonsLayout);

            Entry valueEntry = new Entry
            {
                FontAttributes = FontAttributes.Bold
            };
            Grid.SetColumn(valueEntry, 0);
            Grid.SetRow(valueEntry, 1);
            Grid.SetColumnSpan(valueEntry, 4);
            // Entry.Text binds two-way by default, so typed text writes back to Value.
            valueEntry.SetBinding(Entry.TextProperty, nameof(ActServerUrlField.Value));
            valueEntry.SetBinding(VisualElement.IsEnabledProperty, nameof(ActServerUrlField.IsEntryEnabled));

            layout.Children.Add(valueEntry);

            return layout;
        }
    }
}
