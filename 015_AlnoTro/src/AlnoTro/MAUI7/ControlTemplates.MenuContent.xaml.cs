/*
 * Builds, in code, a scrolling vertical list of menu entries for a control template. The scroll
 * view takes the templated parent's MenuViewModel as its context, and the inner stack lists that
 * model's MenuItems using a "MenuItemTemplate" resource.
 */
using Microsoft.Maui.Controls;
using AlnoTro.MAUI7.Views;

namespace AlnoTro.MAUI7
{
    public partial class ControlTemplates : ResourceDictionary
    {
        internal object CreateMenuContent()
        {
            ScrollView scrollView = new ScrollView
            {
                HorizontalOptions = LayoutOptions.FillAndExpand,
                VerticalOptions = LayoutOptions.FillAndExpand
            };
            // Setting the context here lets the stack layout's relative MenuItems binding resolve
            // against the menu view model instead of the templated control.
            scrollView.SetBinding(BindableObject.BindingContextProperty, new Binding("MenuViewModel", source: RelativeBindingSource.TemplatedParent));

            VerticalStackLayout itemsLayout = new VerticalStackLayout
            {
                HorizontalOptions = LayoutOptions.FillAndExpand
            };
            itemsLayout.SetBinding(BindableLayout.ItemsSourceProperty, new Binding(nameof(IMenuViewModel.MenuItems)));

            object itemTemplate;
            // The lookup checks this dictionary first, then application resources. If neither has
            // the key, no item template is set.
            if (TryGetValue("MenuItemTemplate", out itemTemplate)
                || (Application.Current != null && Application.Current.Resources.TryGetValue("MenuItemTemplate", out itemTemplate)))
            {
                itemsLayout.SetValue(BindableLayout.ItemTemplateProperty, itemTemplate);
            }

            itemsLayout.Spacing = 3;
            scrollView.Content = itemsLayout;
            return scrollView;
        }
    }
}
