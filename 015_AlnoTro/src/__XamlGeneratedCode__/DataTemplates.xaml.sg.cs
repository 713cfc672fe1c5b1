/*
 * Builds the visual for one sorter group: a full-width grid row 30 units high that shows a hand
 * cursor and holds a single label displaying the group's title. The grid is the returned root, and
 * the label is its only child.
 */
namespace __XamlGeneratedCode__ {
    using System;
    using Microsoft.Maui;
    using Microsoft.Maui.Controls;
    using Microsoft.Maui.Controls.Xaml;
    using Telerik.Maui.Controls;
    using TD = Telerik.Maui.Controls;
    public partial class __Type7AE0F22F89C7085F : global::Microsoft.Maui.Controls.ResourceDictionary {
        private sealed partial class 젗 {
            /// <summary>
            /// Each call creates a new grid and label, so no instance is shared between uses of the
            /// template.
            /// </summary>
            internal object 졣() {
                Microsoft.Maui.Controls.Label label = new Microsoft.Maui.Controls.Label();
                Microsoft.Maui.Controls.Grid grid = new Microsoft.Maui.Controls.Grid();
                // A single fixed 30-unit row and one star column that takes all remaining width
                // give the label one cell, (0,0).
                grid.RowDefinitions = new Microsoft.Maui.Controls.RowDefinitionCollection(new Microsoft.Maui.Controls.RowDefinition[]{new Microsoft.Maui.Controls.RowDefinition(new Microsoft.Maui.GridLength(30d))});
                grid.ColumnDefinitions = new Microsoft.Maui.Controls.ColumnDefinitionCollection(new Microsoft.Maui.Controls.ColumnDefinition[]{new Microsoft.Maui.Controls.ColumnDefinition(Microsoft.Maui.GridLength.Star)});
                grid.Margin = new Microsoft.Maui.Thickness(0d);
                grid.SetValue(AlnoTro.MAUI7.CursorBehavior.CursorProperty, AlnoTro.MAUI7.CursorIcon.Hand);
                Microsoft.Maui.Controls.Grid.SetRow(label, 0);
                Microsoft.Maui.Controls.Grid.SetColumn(label, 0);
                // The getter yields (Title, true) for a non-null group and a default tuple with a
                // false flag otherwise, so no title is read from a null group; the null setter
                // makes the binding one-way.
                label.SetBinding(Microsoft.Maui.Controls.Label.TextProperty, new Microsoft.Maui.Controls.Internals.TypedBinding<AlnoTro.MAUI7.IItemSorterGroup, string>(
                    group => group != null ? (group.Title, true) : default((string, bool)),
                    null,
                    new Tuple<Func<AlnoTro.MAUI7.IItemSorterGroup, object>, string>[]{new Tuple<Func<AlnoTro.MAUI7.IItemSorterGroup, object>, string>(group => group, aa.aop.졫젝())}));
                // At size 12 and centred vertically, the text sits in the middle of the 30-unit
                // row.
                label.FontSize = 12d;
                label.VerticalOptions = Microsoft.Maui.Controls.LayoutOptions.Center;
                // The label is added only after its cell, binding and layout are set, and the grid
                // is handed back to the caller.
                grid.Children.Add(label);
                return grid;
            }
        }
    }
}
