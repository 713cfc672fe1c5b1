/*
 * Builds, in code, a card view that shows one opportunity summary, plus fluent helpers used to lay
 * it out. LoadTemplate wraps a two-column grid in a Border styled by the app-wide "PrimaryBox"
 * resource. The grid has a header label across both columns, then two stacks of caption and value
 * labels. Value labels bind by property name to OpportunityShort members with no explicit source,
 * so they read from whatever BindingContext the card receives. The helpers set Grid attached
 * properties or bindings and return the same view, so they chain inside initializers.
 */
using AlnoTro.MAUI7;

using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Shapes;
using Microsoft.Maui.Graphics;

namespace AlnoTro.MAUI9
{
    public partial class DataTemplates : ResourceDictionary
    {
        private sealed partial class OpportunityShortTemplate
        {
            /// <summary>
            /// Each call builds a fresh view tree, so no two items share controls.
            /// </summary>
            internal object LoadTemplate()
            {
                // Needs Application.Current set and "PrimaryBox" present as a Style; otherwise the
                // lookup or the cast fails before any view is built.
                var boxStyle = (Style)Application.Current.Resources["PrimaryBox"];

                // Margin is 7 above and 7 below, so two stacked cards end up 14 units apart.
                Border cellTemplate = new Border
                {
                    Margin = new Thickness(0, 7), // Spacing between boxes
                    Style = boxStyle,
                    Content = new Grid
                    {
                        ColumnDefinitions =
                        {
                            new ColumnDefinition { Width = GridLength.Star },
                            new ColumnDefinition { Width = GridLength.Star }
                        },
                        RowDefinitions =
                        {
                            new RowDefinition { Height = GridLength.Auto },
                            new RowDefinition { Height = GridLength.Auto }
                        },
                        Margin = new Thickness(0),
                        Padding = new Thickness(0),
                        RowSpacing = 5,
                        Children = {
                            {
                                new Label { FontSize = 18 }
                                .Column(0).Row(0).ColumnSpan(2)
                                .Binding(Label.TextProperty, nameof(OpportunityShort.OppNbr))
                            },
                            {
                                new VerticalStackLayout
                                {
                                    // Both columns are Star, so this stack and the one in column 1
                                    // each get half the width.
                                    Margin = new Thickness(0),
                                    Padding = new Thickness(0),
                                    VerticalOptions = LayoutOptions.Start,
                                    Children = {
                                        new Label { Text = "Product", FontSize = 10, Opacity = 0.7, TextTransform = TextTransform.Uppercase },
                                        new Label { FontSize = 11 }.Binding(Label.TextProperty, nameof(OpportunityShort.Product)),
                                        new Label { Text = "Opp Mgr", FontSize = 10, Opacity = 0.7, TextTransform = TextTransform.Uppercase, Margin = new Thickness(0, 5, 0, 0) },
                                        new Label { FontSize = 11 }.Binding(Label.TextProperty, nameof(OpportunityShort.OppManager))
                                    }
                                }.Column(0).Row(1)
                            },
                            {
                                new VerticalStackLayout
                                {
                                    // Unlike the other stack, its first caption is bound to Stage
                                    // rather than fixed, so that data value takes the uppercase,
                                    // faded caption look.
                                    Margin = new Thickness(0),
                                    Padding = new Thickness(0),
                                    VerticalOptions = LayoutOptions.Start,
                                    Children = {
                                        new Label { FontSize = 10, Opacity = 0.7, TextTransform = TextTransform.Uppercase }.Binding(Label.TextProperty, nameof(OpportunityShort.Stage)),
                                        new Label { FontSize = 11 }.Binding(Label.TextProperty, nameof(OpportunityShort.CloseDate)),
                                        new Label { Text = "Launch KS", FontSize = 10, Opacity = 0.7, TextTransform = TextTransform.Uppercase, Margin = new Thickness(0, 5, 0, 0) },
                                        new Label { FontSize = 11 }.Binding(Label.TextProperty, nameof(OpportunityShort.LaunchChampion)),
                                        new Label { Text = "Last Mod", FontSize = 10, Opacity = 0.7, TextTransform = TextTransform.Uppercase, Margin = new Thickness(0, 5, 0, 0) },
                                        new Label { FontSize = 11 }.Binding(Label.TextProperty, nameof(OpportunityShort.LastMod))
                                    }
                                }.Column(1).Row(1)
                            }
                        }
                    }
                };

                // Returned as object, so callers cast it if they need the Border.
                return cellTemplate;
            }
        }
    }

    // --- EXTENSION METHODS ---
    public static class ViewExtensions
    {
        /// <summary>
        /// Sets the Grid attached property on the view; it only matters once the view is a child of
        /// a Grid.
        /// </summary>
        public static T Column<T>(this T view, int col) where T : VisualElement { Grid.SetColumn(view, col); return view; }
        public static T Row<T>(this T view, int row) where T : VisualElement { Grid.SetRow(view, row); return view; }
        /// <summary>
        /// With two columns defined, a span of 2 lets the header cover the full card width.
        /// </summary>
        public static T ColumnSpan<T>(this T view, int span) where T : VisualElement { Grid.SetColumnSpan(view, span); return view; }
        public static T Binding<T>(this T view, BindableProperty targetProperty, string path)
            where T : BindableObject
        {
            // The binding has a path only and no source, so it resolves against the view's
            // BindingContext. nameof at call sites catches renamed properties at compile time, but
            // not a mismatched type.
            view.SetBinding(targetProperty, new Microsoft.Maui.Controls.Binding(path));
            return view;
        }
    }
}
