/*
 * Builds a switch wrapped in a content view that takes a control template looked up by key and
 * uses its templated parent as binding context. Resource lookup checks the parent chain's
 * dictionaries, then application resources, and throws if neither has the key.
 */
using System.Collections.Generic;
using AlnoTro.MAUI7;
using Microsoft.Maui.Controls;

namespace __XamlGeneratedCode__
{
    public partial class __Type7AE0F22F89C7085F : ResourceDictionary
    {
        private sealed partial class 젡
        {
            internal object 졣()
            {
                var toggle = new Switch();
                var container = new ContentView();

                container.ControlTemplate = (ControlTemplate)FindResource(aa.aop.졙());
                // The switch inherits this context, so its binding paths resolve against the
                // templated parent object.
                container.SetBinding(BindableObject.BindingContextProperty, new Binding(Binding.SelfPath, source: RelativeBindingSource.TemplatedParent));

                // TwoWay: flipping the switch writes back to the source value, and the bound
                // value drives the display.
                toggle.SetBinding(Switch.IsToggledProperty, new Binding(aa.aop.젞(), BindingMode.TwoWay));
                toggle.SetValue(CursorBehavior.CursorProperty, CursorIcon.Hand);
                toggle.SetBinding(VisualElement.IsEnabledProperty, new Binding(aa.aop.젉쟶()));

                container.Content = toggle;
                return container;
            }

            private object FindResource(string key)
            {
                // Entries that are not dictionaries are skipped, and the first dictionary holding
                // the key wins, shadowing later ones.
                foreach (object parent in 젏졉젬)
                {
                    if (parent is ResourceDictionary dictionary && dictionary.TryGetValue(key, out object value))
                    {
                        return value;
                    }
                }

                // This is reached only after every dictionary misses, and is skipped when no
                // application exists.
                if (Application.Current != null && Application.Current.Resources.TryGetValue(key, out object applicationValue))
                {
                    return applicationValue;
                }

                throw new KeyNotFoundException($"StaticResource not found for key {key}");
            }
        }
    }
}
