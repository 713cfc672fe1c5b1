/*
 * Builds, on each call, a new clickable field: a Telerik RadBorder wrapping a one-row Grid. The
 * grid's first column stacks two images in the same cell, and its second column holds a caption.
 * The values that change come from bindings on the ServerUrl member of the binding context: border
 * color, image source, caption text, image visibility, and the pointer-enter, pointer-exit and tap
 * commands. Names are registered in a scope attached to the border. The controls are configured
 * first, then placed into the border at the end, and the border is returned as the root.
 */
namespace __XamlGeneratedCode__
{
    public partial class __Type7AE0F22F89C7085F : global::Microsoft.Maui.Controls.ResourceDictionary
    {
        private sealed partial class ServerUrlFieldButtonTemplate
        {
            /// <summary>
            /// Returns the root border typed as object. Every call creates new controls and a new
            /// name scope, so each use of the template gets its own separate tree.
            /// </summary>
            internal object LoadTemplate()
            {
                var pointerGestureRecognizer = new global::Microsoft.Maui.Controls.PointerGestureRecognizer();
                var tapGestureRecognizer = new global::Microsoft.Maui.Controls.TapGestureRecognizer();
                var connectImage = new global::Microsoft.Maui.Controls.Image();
                var fixWidthImage = new global::Microsoft.Maui.Controls.Image();
                var captionLabel = new global::Microsoft.Maui.Controls.Label();
                var grid = new global::Microsoft.Maui.Controls.Grid();
                var border = new global::Telerik.Maui.Controls.RadBorder();
                // The scope is attached to the root border, so the names registered below resolve
                // within this one tree and do not clash between several instances of the template.
                var nameScope = new global::Microsoft.Maui.Controls.Internals.NameScope();
                global::Microsoft.Maui.Controls.Internals.NameScope.SetNameScope(border, nameScope);
                ((global::Microsoft.Maui.Controls.Internals.INameScope)nameScope).RegisterName("borderedLayoutFixedWidthUrl", grid);
                // StyleId takes the registered name only when nothing has set it yet. The same
                // check is repeated for both images below.
                if ((object)grid.StyleId == null)
                    grid.StyleId = "borderedLayoutFixedWidthUrl";
                ((global::Microsoft.Maui.Controls.Internals.INameScope)nameScope).RegisterName("imgConnectUrl", connectImage);
                if ((object)connectImage.StyleId == null)
                    connectImage.StyleId = "imgConnectUrl";
                ((global::Microsoft.Maui.Controls.Internals.INameScope)nameScope).RegisterName("imgFixWidthUrl", fixWidthImage);
                if ((object)fixWidthImage.StyleId == null)
                    fixWidthImage.StyleId = "imgFixWidthUrl";
                border.SetValue(global::Telerik.Maui.Controls.RadBorder.BorderThicknessProperty, new global::Microsoft.Maui.Thickness(1D));
                // Border color follows ServerUrl.ButtonBorderColor on the binding context, while
                // thickness, padding, corner radius and margin are fixed values.
                border.SetBinding(global::Telerik.Maui.Controls.RadBorder.BorderColorProperty, new global::Microsoft.Maui.Controls.Binding("ServerUrl.ButtonBorderColor"));
                border.SetValue(global::Microsoft.Maui.Controls.Compatibility.Layout.PaddingProperty, new global::Microsoft.Maui.Thickness(7D));
                border.SetValue(global::Telerik.Maui.Controls.RadBorder.CornerRadiusProperty, new global::Microsoft.Maui.Thickness(7D));
                // The margin is 0 on the left and 3 on the top, right and bottom.
                border.SetValue(global::Microsoft.Maui.Controls.View.MarginProperty, new global::Microsoft.Maui.Thickness(0D, 3D, 3D, 3D));
                // The first column is fixed at 35 for the image, and the star column takes the
                // rest. With the grid's requested width of 100, the caption column gets 100 - 35 =
                // 65.
                grid.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnDefinitionsProperty, new global::Microsoft.Maui.Controls.ColumnDefinitionCollection(new global::Microsoft.Maui.Controls.ColumnDefinition[] { new global::Microsoft.Maui.Controls.ColumnDefinition(new global::Microsoft.Maui.GridLength(35D)), new global::Microsoft.Maui.Controls.ColumnDefinition(global::Microsoft.Maui.GridLength.Star) }));
                grid.SetValue(global::Microsoft.Maui.Controls.Grid.RowDefinitionsProperty, new global::Microsoft.Maui.Controls.RowDefinitionCollection(new global::Microsoft.Maui.Controls.RowDefinition[] { new global::Microsoft.Maui.Controls.RowDefinition(new global::Microsoft.Maui.GridLength(50D)) }));
                grid.SetValue(global::Microsoft.Maui.Controls.VisualElement.WidthRequestProperty, 100D);
                grid.SetValue(global::AlnoTro.MAUI7.CursorBehavior.CursorProperty, global::AlnoTro.MAUI7.CursorIcon.Hand);
                // Pointer enter/exit and tap recognizers are added to the grid itself, so the
                // whole grid area responds, not just the caption or image.
                pointerGestureRecognizer.SetBinding(global::Microsoft.Maui.Controls.PointerGestureRecognizer.PointerEnteredCommandProperty, new global::Microsoft.Maui.Controls.Binding("ServerUrl.ButtonPointerEnteredCommand"));
                pointerGestureRecognizer.SetBinding(global::Microsoft.Maui.Controls.PointerGestureRecognizer.PointerExitedCommandProperty, new global::Microsoft.Maui.Controls.Binding("ServerUrl.ButtonPointerExitedCommand"));
                grid.GestureRecognizers.Add(pointerGestureRecognizer);
                tapGestureRecognizer.SetBinding(global::Microsoft.Maui.Controls.TapGestureRecognizer.CommandProperty, new global::Microsoft.Maui.Controls.Binding("ServerUrl.ButtonTappedCommand"));
                grid.GestureRecognizers.Add(tapGestureRecognizer);
                // Both images share column 0, row 0 with the same 30 by 16 size and the same
                // ButtonValue source. Their IsVisible bindings read the same flag, and only
                // connectImage's goes through a converter.
                connectImage.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 0);
                connectImage.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 0);
                connectImage.SetValue(global::Microsoft.Maui.Controls.VisualElement.WidthRequestProperty, 30D);
                connectImage.SetValue(global::Microsoft.Maui.Controls.VisualElement.HeightRequestProperty, 16D);
                connectImage.SetBinding(global::Microsoft.Maui.Controls.Image.SourceProperty, new global::Microsoft.Maui.Controls.Binding("ServerUrl.ButtonValue"));
                // The converter is looked up in the application resources. If there is no current
                // application or no such key, the value stays null and the binding below has no
                // converter.
                object invertBoolConverter = null;
                global::Microsoft.Maui.Controls.Application.Current?.Resources.TryGetValue("InvertBoolConverter", out invertBoolConverter);
                // With the converter found, IsButtonValueAvailable true hides this image and false
                // shows it. Without the converter, this image follows the flag unchanged.
                connectImage.SetBinding(global::Microsoft.Maui.Controls.VisualElement.IsVisibleProperty, new global::Microsoft.Maui.Controls.Binding("ServerUrl.IsButtonValueAvailable", converter: invertBoolConverter as global::Microsoft.Maui.Controls.IValueConverter));
                grid.Children.Add(connectImage);
                fixWidthImage.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 0);
                fixWidthImage.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 0);
                fixWidthImage.SetValue(global::Microsoft.Maui.Controls.VisualElement.WidthRequestProperty, 30D);
                fixWidthImage.SetValue(global::Microsoft.Maui.Controls.VisualElement.HeightRequestProperty, 16D);
                fixWidthImage.SetBinding(global::Microsoft.Maui.Controls.Image.SourceProperty, new global::Microsoft.Maui.Controls.Binding("ServerUrl.ButtonValue"));
                // This binding has no converter, so this image shows exactly when
                // IsButtonValueAvailable is true.
                fixWidthImage.SetBinding(global::Microsoft.Maui.Controls.VisualElement.IsVisibleProperty, new global::Microsoft.Maui.Controls.Binding("ServerUrl.IsButtonValueAvailable"));
                grid.Children.Add(fixWidthImage);
                // The caption text is bound, and the label sits in the star column, centered
                // vertically, left-aligned, at font size 11.
                captionLabel.SetBinding(global::Microsoft.Maui.Controls.Label.TextProperty, new global::Microsoft.Maui.Controls.Binding("ServerUrl.ButtonText"));
                captionLabel.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 1);
                captionLabel.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 0);
                captionLabel.SetValue(global::Microsoft.Maui.Controls.View.VerticalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Center);
                captionLabel.SetValue(global::Microsoft.Maui.Controls.View.HorizontalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Start);
                captionLabel.SetValue(global::Microsoft.Maui.Controls.Label.HorizontalTextAlignmentProperty, global::Microsoft.Maui.TextAlignment.Start);
                captionLabel.SetValue(global::Microsoft.Maui.Controls.Label.FontSizeProperty, 11D);
                grid.Children.Add(captionLabel);
                // The grid becomes the border's content only after all its children and gesture
                // recognizers are attached.
                border.SetValue(global::Microsoft.Maui.Controls.ContentView.ContentProperty, grid);
                return border;
            }
        }
    }
}
