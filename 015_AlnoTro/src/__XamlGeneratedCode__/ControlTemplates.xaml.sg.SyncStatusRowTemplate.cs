#pragma warning disable
namespace __XamlGeneratedCode__
{
    using global::Microsoft.Maui;
    using global::Microsoft.Maui.Controls;
    using global::Microsoft.Maui.Graphics;

    public partial class __TypeF0CBCE1B5A3FF770 : global::Microsoft.Maui.Controls.ResourceDictionary
    {
        private sealed partial class TemplateLoaders
        {
            private sealed partial class SyncStatusRowTemplate
            {
                /// <summary>
                /// Builds a new Grid with new labels on every call, so no row shares views with
                /// another.
                /// </summary>
                internal object LoadTemplate()
                {
                    // The two fixed columns take 120 units first and the star column gets the
                    // rest. A 300-wide row leaves 180 for the value; below 120 the value column
                    // gets nothing.
                    var grid = new global::Microsoft.Maui.Controls.Grid
                    {
                        ColumnDefinitions =
                        {
                            new global::Microsoft.Maui.Controls.ColumnDefinition(global::Microsoft.Maui.GridLength.Star),
                            new global::Microsoft.Maui.Controls.ColumnDefinition(new global::Microsoft.Maui.GridLength(60D)),
                            new global::Microsoft.Maui.Controls.ColumnDefinition(new global::Microsoft.Maui.GridLength(60D))
                        }
                    };

                    var valueLabel = new global::Microsoft.Maui.Controls.Label
                    {
                        FontSize = 12D,
                        HorizontalOptions = global::Microsoft.Maui.Controls.LayoutOptions.FillAndExpand,
                        LineBreakMode = global::Microsoft.Maui.LineBreakMode.MiddleTruncation,
                        TextColor = GetColorResource("OnBackgroundLight")
                    };
                    // The path is resolved against each row's BindingContext. If the property is
                    // missing, the text stays empty rather than throwing.
                    valueLabel.SetBinding(global::Microsoft.Maui.Controls.Label.TextProperty, new global::Microsoft.Maui.Controls.Binding("gMail_rowsUptd"));
                    // Column indexes must follow the ColumnDefinitions order: 0 is the star
                    // column, 1 and 2 are the fixed ones.
                    global::Microsoft.Maui.Controls.Grid.SetColumn(valueLabel, 0);
                    grid.Children.Add(valueLabel);

                    var firstCountLabel = new global::Microsoft.Maui.Controls.Label
                    {
                        FontSize = 12D,
                        HorizontalOptions = global::Microsoft.Maui.Controls.LayoutOptions.FillAndExpand,
                        HorizontalTextAlignment = global::Microsoft.Maui.TextAlignment.End,
                        TextColor = GetColorResource("OnBackgroundLight")
                    };
                    firstCountLabel.SetBinding(global::Microsoft.Maui.Controls.Label.TextProperty, new global::Microsoft.Maui.Controls.Binding(StringTable.SecondColumnPath()));
                    global::Microsoft.Maui.Controls.Grid.SetColumn(firstCountLabel, 1);
                    grid.Children.Add(firstCountLabel);

                    var secondCountLabel = new global::Microsoft.Maui.Controls.Label
                    {
                        FontSize = 12D,
                        HorizontalOptions = global::Microsoft.Maui.Controls.LayoutOptions.FillAndExpand,
                        HorizontalTextAlignment = global::Microsoft.Maui.TextAlignment.End,
                        TextColor = GetColorResource("OnBackgroundLight")
                    };
                    secondCountLabel.SetBinding(global::Microsoft.Maui.Controls.Label.TextProperty, new global::Microsoft.Maui.Controls.Binding(StringTable.ThirdColumnPath()));
                    global::Microsoft.Maui.Controls.Grid.SetColumn(secondCountLabel, 2);
                    grid.Children.Add(secondCountLabel);

                    return grid;
                }

                /// <summary>
                /// Reads the resource once when the label is created. A later change to the
                /// resource does not update labels that already exist.
                /// </summary>
                private static global::Microsoft.Maui.Graphics.Color GetColorResource(string key)
                {
                    var application = global::Microsoft.Maui.Controls.Application.Current;
                    // Returns null when there is no current Application or the key is absent,
                    // which leaves TextColor at null.
                    if (application != null && application.Resources.TryGetValue(key, out var value))
                    {
                        // Throws InvalidCastException if the resource under the key is not a
                        // Color.
                        return (global::Microsoft.Maui.Graphics.Color)value;
                    }
                    return null;
                }
            }
        }
    }
}
