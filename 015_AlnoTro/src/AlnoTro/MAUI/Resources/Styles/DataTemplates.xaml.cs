/*
 * Builds the visual for a single scheduler appointment in code: a rounded, bordered box holding
 * one small label with the appointment's localized title. Colors come from application-level
 * resources by key, and the title is struck through whenever the ancestor appointment's model is
 * resolved.
 */
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Graphics;
using Telerik.Maui.Controls;
using Telerik.Maui.Controls.Scheduler;

namespace AlnoTro.MAUI.Resources.Styles
{
    public partial class DataTemplates : ResourceDictionary
    {
        private sealed partial class AppointmentTemplate
        {
            /// <summary>
            /// Each call creates a new border, grid and label, so no control instances are shared
            /// between appointments.
            /// </summary>
            internal object CreateContent()
            {
                var border = new RadBorder();
                border.CornerRadius = new Thickness(4d);
                // Clipping keeps the child grid inside the 4-unit rounded corners.
                border.IsClippedToBounds = true;
                // A missing or mistyped resource key yields null rather than throwing.
                border.BackgroundColor = FindResource<Color>("HHCBackgroundDark");
                border.BorderColor = FindResource<Color>("HHCGray400");
                border.BorderThickness = new Thickness(1d);

                var grid = new Grid();
                grid.Padding = new Thickness(4d);

                var label = new Label();
                // The binding path resolves against the label's inherited binding context.
                label.SetBinding(Label.TextProperty, new Binding("TitleLocalized"));
                label.TextColor = FindResource<Color>("HHCGray400");
                // Text decorations bind to the enclosing AppointmentNode's Model.IsResolve rather
                // than to this label's own context, so the value arrives as a bool and a trigger
                // turns a true value into a strike-through.
                label.Triggers.Add(new DataTrigger(typeof(Label))
                {
                    Binding = new Binding
                    {
                        Source = new RelativeBindingSource(RelativeBindingSourceMode.FindAncestorBindingContext, typeof(AppointmentNode)),
                        Path = "Model.IsResolve"
                    },
                    Value = true,
                    Setters = { new Setter { Property = Label.TextDecorationsProperty, Value = TextDecorations.Strikethrough } }
                });
                label.FontSize = 10d;
                label.LineHeight = 10d;
                // Middle truncation keeps the start and end of a long title and elides the middle.
                label.LineBreakMode = LineBreakMode.MiddleTruncation;

                grid.Children.Add(label);
                border.Content = grid;
                return border;
            }

            private static T FindResource<T>(string key)
            {
                // All three checks must pass: an application exists, the key is present, and the
                // value is of type T; otherwise default(T) is returned.
                if (Application.Current != null && Application.Current.Resources.TryGetValue(key, out var value) && value is T typed)
                {
                    return typed;
                }

                return default;
            }
        }
    }
}
