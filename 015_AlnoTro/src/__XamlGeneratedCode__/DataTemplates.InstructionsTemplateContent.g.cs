#pragma warning disable
namespace __XamlGeneratedCode__ {
    using Microsoft.Maui;
    using Microsoft.Maui.Controls;
    using Microsoft.Maui.Controls.Shapes;
    using Microsoft.Maui.Controls.Xaml;
    using Microsoft.Maui.ApplicationModel;
    using Microsoft.Maui.ApplicationModel.DataTransfer;
    using Microsoft.Maui.Devices;
    using Microsoft.Maui.Devices.Sensors;
    using Microsoft.Maui.Dispatching;
    using Microsoft.Maui.Graphics;
    using Microsoft.Maui.Layouts;
    using Microsoft.Maui.Media;
    using Microsoft.Maui.Storage;
    using Microsoft.Maui.Controls.PlatformConfiguration;

    public partial class @__Type7AE0F22F89C7085F : global::Microsoft.Maui.Controls.ResourceDictionary {
        private sealed class InstructionsTemplateContent {
            internal object CreateContent() {
                var instructionsLabel = new global::Microsoft.Maui.Controls.Label();
                var instructionsWebView = new global::Microsoft.Maui.Controls.WebView();
                var grid = new global::Microsoft.Maui.Controls.Grid();

                grid.SetValue(global::Microsoft.Maui.Controls.View.MarginProperty, new global::Microsoft.Maui.Thickness(0d, 7d));
                grid.SetValue(global::Microsoft.Maui.Controls.Layout.PaddingProperty, new global::Microsoft.Maui.Thickness(0d));
                grid.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnSpacingProperty, 0d);
                grid.SetValue(global::Microsoft.Maui.Controls.Grid.RowSpacingProperty, 0d);
                grid.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnDefinitionsProperty, new global::Microsoft.Maui.Controls.ColumnDefinitionCollection(
                    new global::Microsoft.Maui.Controls.ColumnDefinition(global::Microsoft.Maui.GridLength.Star)));
                grid.SetValue(global::Microsoft.Maui.Controls.Grid.RowDefinitionsProperty, new global::Microsoft.Maui.Controls.RowDefinitionCollection(
                    new global::Microsoft.Maui.Controls.RowDefinition(global::Microsoft.Maui.GridLength.Auto),
                    new global::Microsoft.Maui.Controls.RowDefinition(global::Microsoft.Maui.GridLength.Auto)));
                grid.SetBinding(global::Microsoft.Maui.Controls.VisualElement.WidthRequestProperty,
                    new global::Microsoft.Maui.Controls.Binding(nameof(global::AlnoTro.MAUI7.IHtmlFormField.LabelWidth)));
                grid.SetBinding(global::Microsoft.Maui.Controls.VisualElement.IsVisibleProperty,
                    new global::Microsoft.Maui.Controls.Binding(nameof(global::AlnoTro.MAUI7.IHtmlFormField.HasLabel)));

                instructionsLabel.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 0);
                instructionsLabel.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 0);
                instructionsLabel.SetBinding(global::Microsoft.Maui.Controls.Label.TextProperty,
                    new global::Microsoft.Maui.Controls.Binding(nameof(global::AlnoTro.MAUI7.IHtmlFormField.LabelText)));
                instructionsLabel.SetValue(global::Microsoft.Maui.Controls.View.VerticalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Center);
                instructionsLabel.SetValue(global::Microsoft.Maui.Controls.Label.VerticalTextAlignmentProperty, global::Microsoft.Maui.TextAlignment.Center);
                instructionsLabel.SetValue(global::Microsoft.Maui.Controls.Label.FontSizeProperty, 12d);
                if (global::Microsoft.Maui.Controls.Application.Current?.Resources != null
                    && global::Microsoft.Maui.Controls.Application.Current.Resources.TryGetValue("AppPrimaryTextLightColour", out var textColour)
                    && textColour is global::Microsoft.Maui.Graphics.Color colour)
                {
                    instructionsLabel.TextColor = colour;
                }
                instructionsLabel.SetValue(global::Microsoft.Maui.Controls.View.MarginProperty, new global::Microsoft.Maui.Thickness(0d));
                instructionsLabel.SetValue(global::Microsoft.Maui.Controls.Label.HorizontalTextAlignmentProperty, global::Microsoft.Maui.TextAlignment.Start);
                grid.Children.Add(instructionsLabel);

                instructionsWebView.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 0);
                instructionsWebView.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 1);
                instructionsWebView.SetBinding(global::Microsoft.Maui.Controls.WebView.SourceProperty,
                    new global::Microsoft.Maui.Controls.Binding(nameof(global::AlnoTro.MAUI7.IHtmlFormField.Instructions)));
                instructionsWebView.SetValue(global::Microsoft.Maui.Controls.View.HorizontalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.FillAndExpand);
                instructionsWebView.SetValue(global::Microsoft.Maui.Controls.View.VerticalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Start);
                instructionsWebView.SetValue(global::Microsoft.Maui.Controls.VisualElement.MinimumHeightRequestProperty, 200d);
                grid.Children.Add(instructionsWebView);

                return grid;
            }
        }
    }
}
