/*
 * Builds the visual for a scheduler appointment: a rounded, clipped Telerik border holding a
 * padded grid with one small label. The border and label colors are looked up by key in the
 * application's resources. The label's text binds to its own inherited binding context. Its text
 * decorations bind to the nearest ancestor AppointmentNode.
 */
namespace __XamlGeneratedCode__ {
    public partial class __Type7AE0F22F89C7085F : global::Microsoft.Maui.Controls.ResourceDictionary
    {
        private sealed partial class 저 {
            internal object 졣() {
                // A missing resource key makes FindResource return null, and the cast then yields
                // a null Color.
                var border = new global::Telerik.Maui.Controls.RadBorder
                {
                    CornerRadius = new global::Microsoft.Maui.Thickness(4),
                    IsClippedToBounds = true,
                    BackgroundColor = (global::Microsoft.Maui.Graphics.Color)FindResource(aa.aop.졂()),
                    BorderColor = (global::Microsoft.Maui.Graphics.Color)FindResource(aa.aop.졎()),
                    BorderThickness = new global::Microsoft.Maui.Thickness(1)
                };

                var grid = new global::Microsoft.Maui.Controls.Grid { Padding = new global::Microsoft.Maui.Thickness(4) };

                var label = new global::Microsoft.Maui.Controls.Label();
                label.SetBinding(global::Microsoft.Maui.Controls.Label.TextProperty, new global::Microsoft.Maui.Controls.Binding(aa.aop.젅젓()));
                label.TextColor = (global::Microsoft.Maui.Graphics.Color)FindResource(aa.aop.졎());
                // FindAncestorBindingContext walks up the visual tree to the first AppointmentNode
                // and binds to that element's BindingContext, not the label's.
                label.SetBinding(global::Microsoft.Maui.Controls.Label.TextDecorationsProperty, new global::Microsoft.Maui.Controls.Binding(
                    aa.aop.젅젡(),
                    source: new global::Microsoft.Maui.Controls.RelativeBindingSource(
                        global::Microsoft.Maui.Controls.RelativeBindingSourceMode.FindAncestorBindingContext,
                        typeof(global::Telerik.Maui.Controls.Scheduler.AppointmentNode))));
                label.FontSize = 10d;
                // A line height multiplier of one keeps the single line tight inside the 4-unit
                // padding.
                label.LineHeight = 1d;
                // MiddleTruncation keeps the start and end of long text and puts the ellipsis in
                // the middle.
                label.LineBreakMode = global::Microsoft.Maui.LineBreakMode.MiddleTruncation;

                grid.Children.Add(label);
                border.Content = grid;
                // Each call builds a new border, grid and label, so the instances are never
                // shared.
                return border;
            }

            private static object FindResource(string key)
            {
                var application = global::Microsoft.Maui.Controls.Application.Current;
                // Only Application.Current.Resources is searched. Null is returned when there is
                // no current application or the key is absent.
                if (application != null && application.Resources.TryGetValue(key, out var value))
                {
                    return value;
                }
                return null;
            }
        }
    }
}
