/*
 * Builds a control-template visual tree: a zero-spacing grid whose one star-width column holds a
 * caption label in the first auto-height row and a content presenter in the second. The grid's
 * binding context is bound to the templated parent, so the label's text binding resolves against
 * the control that uses the template. The label's text colour is looked up once, while the tree is
 * built, through FindStaticResource. That lookup walks the entries of 젡졩 first, then the
 * application's resources, and throws when the key is found nowhere.
 */
namespace __XamlGeneratedCode__ {
    using System.Collections.Generic;

    public partial class __TypeF0CBCE1B5A3FF770: global::Microsoft.Maui.Controls.ResourceDictionary {
        private sealed partial class 젥 {
            /// <summary>
            /// Each call creates a new label, presenter and grid, so every templated control gets
            /// its own tree. Both children sit in column 0, which is the only column and is
            /// star-sized, so each fills the full width.
            /// </summary>
            internal object 졣() {
                global::Microsoft.Maui.Controls.Label label = new global::Microsoft.Maui.Controls.Label();
                global::Microsoft.Maui.Controls.ContentPresenter presenter = new global::Microsoft.Maui.Controls.ContentPresenter();
                global::Microsoft.Maui.Controls.Grid grid = new global::Microsoft.Maui.Controls.Grid();
                // A separate name scope on the grid means names inside one template instance do
                // not clash with names in another instance or in the page.
                global::Microsoft.Maui.Controls.Internals.NameScope.SetNameScope((global::Microsoft.Maui.Controls.BindableObject)grid, new global::Microsoft.Maui.Controls.Internals.NameScope());
                ((global::Microsoft.Maui.Controls.BindableObject)grid).SetValue(global::Microsoft.Maui.Controls.View.MarginProperty, (object)new global::Microsoft.Maui.Thickness(0.0));
                ((global::Microsoft.Maui.Controls.BindableObject)grid).SetValue(global::Microsoft.Maui.Controls.Layout.PaddingProperty, (object)new global::Microsoft.Maui.Thickness(0.0));
                ((global::Microsoft.Maui.Controls.BindableObject)grid).SetValue(global::Microsoft.Maui.Controls.Grid.ColumnSpacingProperty, (object)0.0);
                ((global::Microsoft.Maui.Controls.BindableObject)grid).SetValue(global::Microsoft.Maui.Controls.Grid.RowSpacingProperty, (object)0.0);
                ((global::Microsoft.Maui.Controls.BindableObject)grid).SetValue(global::Microsoft.Maui.Controls.Grid.ColumnDefinitionsProperty, (object)new global::Microsoft.Maui.Controls.ColumnDefinitionCollection(new global::Microsoft.Maui.Controls.ColumnDefinition[1] { new global::Microsoft.Maui.Controls.ColumnDefinition(global::Microsoft.Maui.GridLength.Star) }));
                ((global::Microsoft.Maui.Controls.BindableObject)grid).SetValue(global::Microsoft.Maui.Controls.Grid.RowDefinitionsProperty, (object)new global::Microsoft.Maui.Controls.RowDefinitionCollection(new global::Microsoft.Maui.Controls.RowDefinition[2]
                {
                    new global::Microsoft.Maui.Controls.RowDefinition(global::Microsoft.Maui.GridLength.Auto),
                    new global::Microsoft.Maui.Controls.RowDefinition(global::Microsoft.Maui.GridLength.Auto)
                }));
                ((global::Microsoft.Maui.Controls.BindableObject)grid).SetBinding(global::Microsoft.Maui.Controls.BindableObject.BindingContextProperty, new global::Microsoft.Maui.Controls.Binding(global::aa.aop.젡젠(), source: global::Microsoft.Maui.Controls.RelativeBindingSource.TemplatedParent));
                ((global::Microsoft.Maui.Controls.BindableObject)label).SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, (object)0);
                ((global::Microsoft.Maui.Controls.BindableObject)label).SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, (object)0);
                ((global::Microsoft.Maui.Controls.BindableObject)label).SetBinding(global::Microsoft.Maui.Controls.Label.TextProperty, new global::Microsoft.Maui.Controls.Binding(global::aa.aop.졏쟺()));
                ((global::Microsoft.Maui.Controls.BindableObject)label).SetValue(global::Microsoft.Maui.Controls.View.VerticalOptionsProperty, (object)global::Microsoft.Maui.Controls.LayoutOptions.Center);
                ((global::Microsoft.Maui.Controls.BindableObject)label).SetValue(global::Microsoft.Maui.Controls.Label.VerticalTextAlignmentProperty, (object)global::Microsoft.Maui.TextAlignment.Center);
                ((global::Microsoft.Maui.Controls.BindableObject)label).SetValue(global::Microsoft.Maui.Controls.Label.FontSizeProperty, (object)12.0);
                // The colour is resolved once here, not tracked afterwards, so later changes to
                // the resource do not reach this label. The cast fails if the stored value is not
                // a Color, and a missing key makes FindStaticResource throw, which aborts the
                // whole build.
                label.TextColor = (global::Microsoft.Maui.Graphics.Color)FindStaticResource(global::aa.aop.졑());
                ((global::Microsoft.Maui.Controls.BindableObject)label).SetValue(global::Microsoft.Maui.Controls.View.MarginProperty, (object)new global::Microsoft.Maui.Thickness(0.0));
                ((global::Microsoft.Maui.Controls.Layout)grid).Children.Add((global::Microsoft.Maui.IView)label);
                ((global::Microsoft.Maui.Controls.BindableObject)presenter).SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, (object)0);
                ((global::Microsoft.Maui.Controls.BindableObject)presenter).SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, (object)1);
                ((global::Microsoft.Maui.Controls.BindableObject)presenter).SetValue(global::Microsoft.Maui.Controls.View.HorizontalOptionsProperty, (object)global::Microsoft.Maui.Controls.LayoutOptions.Fill);
                ((global::Microsoft.Maui.Controls.BindableObject)presenter).SetValue(global::Microsoft.Maui.Controls.View.MarginProperty, (object)new global::Microsoft.Maui.Thickness(0.0));
                ((global::Microsoft.Maui.Controls.BindableObject)presenter).SetValue(global::Microsoft.Maui.Controls.Compatibility.Layout.PaddingProperty, (object)new global::Microsoft.Maui.Thickness(0.0));
                ((global::Microsoft.Maui.Controls.Layout)grid).Children.Add((global::Microsoft.Maui.IView)presenter);
                // The label is added before the presenter, so it comes first in Children; their
                // rows, not the add order, decide where each appears.
                return grid;
            }

            /// <summary>
            /// Returns the first match, so an earlier entry shadows the same key in later entries
            /// and in the application dictionary.
            /// </summary>
            private object FindStaticResource(string key) {
                object value;
                // When 젡졩 is null, the search goes straight to the application resources.
                if (젡졩 != null)
                {
                    // Entries are checked in the sequence's own enumeration order, and an entry
                    // that is neither a ResourceDictionary nor a VisualElement is skipped.
                    foreach (object parent in 젡졩)
                    {
                        // A dictionary entry is searched directly.
                        if (parent is global::Microsoft.Maui.Controls.ResourceDictionary dictionary && dictionary.TryGetValue(key, out value))
                            return value;
                        // A visual element is searched through its Resources dictionary.
                        if (parent is global::Microsoft.Maui.Controls.VisualElement element && element.Resources.TryGetValue(key, out value))
                            return value;
                    }
                }
                // Application.Current can be null, for example before an application object
                // exists; in that case this step is skipped and the method falls through to the
                // throw.
                global::Microsoft.Maui.Controls.Application application = global::Microsoft.Maui.Controls.Application.Current;
                if (application != null && application.Resources.TryGetValue(key, out value))
                    return value;
                // Reached only when no entry and no application resource holds the key; the
                // message includes the key to show which lookup failed.
                throw new KeyNotFoundException("StaticResource not found for key " + key);
            }
        }
    }
}
