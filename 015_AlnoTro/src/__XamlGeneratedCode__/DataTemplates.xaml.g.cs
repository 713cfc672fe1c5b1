namespace __XamlGeneratedCode__ {
    public partial class __Type7AE0F22F89C7085F : global::Microsoft.Maui.Controls.ResourceDictionary {
        private sealed partial class TemplateContentFactory {
            internal global::System.Object CreateContent() {
                global::Microsoft.Maui.Controls.Internals.NameScope nameScope = new global::Microsoft.Maui.Controls.Internals.NameScope();
                global::Microsoft.Maui.Controls.ContentView contentView = new global::Microsoft.Maui.Controls.ContentView();
                global::Microsoft.Maui.Controls.Internals.NameScope.SetNameScope(contentView, nameScope);
                {
                    contentView.SetValue(global::Microsoft.Maui.Controls.VisualElement.IsVisibleProperty, new global::Microsoft.Maui.Controls.VisualElement.VisibilityConverter().ConvertFromInvariantString("false"));
                }
                return contentView;
            }
        }
    }
}
