/*
 * Builds the view for a multi-line text field: a ContentView that takes its binding context from
 * the templated parent and wraps a bold Editor bound to that context.
 */
using Microsoft.Maui.Controls;

namespace __XamlGeneratedCode__
{
    public partial class __Type7AE0F22F89C7085F
    {
        private sealed partial class TextAreaFieldTemplate
        {
            internal object CreateContent()
            {
                Editor editor = new Editor();
                ContentView container = new ContentView();

                // If the resource key is missing, controlTemplate stays null, so the container
                // gets no control template.
                Application.Current.Resources.TryGetValue(aa.aop.졙(), out object controlTemplate);
                container.ControlTemplate = (ControlTemplate)controlTemplate;
                container.SetBinding(BindableObject.BindingContextProperty, new Binding(".", source: RelativeBindingSource.TemplatedParent));

                // TwoWay sends the user's edits back to the bound property.
                editor.SetBinding(Editor.TextProperty, new Binding(aa.aop.젞(), BindingMode.TwoWay));
                editor.SetBinding(Editor.PlaceholderProperty, new Binding(aa.aop.제졉()));
                editor.SetBinding(VisualElement.HeightRequestProperty, new Binding(aa.aop.제쟶()));
                editor.AutoSize = EditorAutoSizeOption.TextChanges;
                editor.SetBinding(Editor.FontSizeProperty, new Binding(aa.aop.제졎()));
                editor.FontAttributes = FontAttributes.Bold;
                editor.SetBinding(VisualElement.IsEnabledProperty, new Binding(aa.aop.젉쟶()));

                // The editor inherits the container's binding context, so its source-less bindings
                // resolve against the templated parent.
                container.Content = editor;
                return container;
            }
        }
    }
}
