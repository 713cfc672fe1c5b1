/*
 * Builds, on each call, a fresh control tree for one option row: a Border whose content is a
 * one-row Grid holding a Switch on the left and a Label on the right. The label's text comes from
 * a binding to InputFieldOption.Label, so it takes its value from whatever BindingContext the
 * returned tree receives.
 */
using global::Champ.Module.Do;
using global::Microsoft.Maui;
using global::Microsoft.Maui.Controls;

namespace __XamlGeneratedCode__
{
    public partial class __Type7AE0F22F89C7085F : global::Microsoft.Maui.Controls.ResourceDictionary
    {
        sealed partial class 졑
        {
            /// <summary>
            /// A new set of controls is made each time, so no two callers share controls; the root
            /// Border is returned typed as object.
            /// </summary>
            internal object 졣()
            {
                global::Microsoft.Maui.Controls.Switch switch_ = new global::Microsoft.Maui.Controls.Switch();
                global::Microsoft.Maui.Controls.Label label = new global::Microsoft.Maui.Controls.Label();
                global::Microsoft.Maui.Controls.Grid grid = new global::Microsoft.Maui.Controls.Grid();
                global::Microsoft.Maui.Controls.Border border = new global::Microsoft.Maui.Controls.Border();

                // The first column is fixed at 60 units for the switch, and the second takes all
                // remaining width; in a 300-unit-wide row the label gets 240.
                grid.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnDefinitionsProperty, new global::Microsoft.Maui.Controls.ColumnDefinitionCollection{new global::Microsoft.Maui.Controls.ColumnDefinition
                {
                    Width = new global::Microsoft.Maui.GridLength(60, global::Microsoft.Maui.GridUnitType.Absolute)
                }, new global::Microsoft.Maui.Controls.ColumnDefinition
                {
                    Width = new global::Microsoft.Maui.GridLength(1, global::Microsoft.Maui.GridUnitType.Star)
                }});
                // One Auto row, so the row's height follows the taller of the switch and the
                // label.
                grid.SetValue(global::Microsoft.Maui.Controls.Grid.RowDefinitionsProperty, new global::Microsoft.Maui.Controls.RowDefinitionCollection{new global::Microsoft.Maui.Controls.RowDefinition
                {
                    Height = global::Microsoft.Maui.GridLength.Auto
                }});
                // Spacing, margin and padding are all zeroed so the two columns touch and the grid
                // fills the border exactly.
                grid.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnSpacingProperty, 0d);
                grid.SetValue(global::Microsoft.Maui.Controls.Grid.RowSpacingProperty, 0d);
                grid.SetValue(global::Microsoft.Maui.Controls.View.MarginProperty, new global::Microsoft.Maui.Thickness(0d));
                grid.SetValue(global::Microsoft.Maui.Controls.Layout.PaddingProperty, new global::Microsoft.Maui.Thickness(0d));
                switch_.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 0);
                grid.Children.Add(switch_);
                label.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 1);
                // The path is resolved at runtime against the label's BindingContext, which it
                // inherits from the border; nameof keeps the path string in step with the
                // property's name.
                label.SetBinding(global::Microsoft.Maui.Controls.Label.TextProperty, new global::Microsoft.Maui.Controls.Binding(nameof(global::Champ.Module.Do.InputFieldOption.Label)));
                label.SetValue(global::Microsoft.Maui.Controls.Label.FontSizeProperty, 14d);
                grid.Children.Add(label);
                // The grid is complete before it becomes the border's content, and the border is
                // the only element returned.
                border.SetValue(global::Microsoft.Maui.Controls.Border.ContentProperty, grid);
                return border;
            }
        }
    }
}
