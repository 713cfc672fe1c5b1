namespace __XamlGeneratedCode__
{
    public partial class __Type7AE0F22F89C7085F : global::Microsoft.Maui.Controls.ResourceDictionary
    {
        private sealed partial class ServerUrlFieldButtonTemplate
        {
            /// <summary>
            /// Builds a fresh element tree on every call; all bindings use relative paths under
            /// "ServerUrl", so they resolve against whatever binding context the returned border
            /// inherits.
            /// </summary>
            internal object LoadTemplate()
            {
                var pointerGestureRecognizer__8 = new global::Microsoft.Maui.Controls.PointerGestureRecognizer();
                var tapGestureRecognizer__8 = new global::Microsoft.Maui.Controls.TapGestureRecognizer();
                var image__1 = new global::Microsoft.Maui.Controls.Image();
                var image__2 = new global::Microsoft.Maui.Controls.Image();
                var label__1 = new global::Microsoft.Maui.Controls.Label();
                var grid__2 = new global::Microsoft.Maui.Controls.Grid();
                var radBorder__4 = new global::Telerik.Maui.Controls.RadBorder();
                var nameScope__1 = new global::Microsoft.Maui.Controls.Internals.NameScope();
                // The name scope is attached to the border, the root of each instance, so every
                // instance built from this template registers its own names and repeated buttons
                // do not clash.
                global::Microsoft.Maui.Controls.Internals.NameScope.SetNameScope(radBorder__4, nameScope__1);
                ((global::Microsoft.Maui.Controls.Internals.INameScope)nameScope__1).RegisterName("borderedLayoutFixedWidthUrl", grid__2);
                // StyleId is filled from the registered name only when nothing else has set it, so
                // an existing StyleId is kept.
                if ((object)grid__2.StyleId == null)
                    grid__2.StyleId = "borderedLayoutFixedWidthUrl";
                ((global::Microsoft.Maui.Controls.Internals.INameScope)nameScope__1).RegisterName("imgConnectUrl", image__1);
                if ((object)image__1.StyleId == null)
                    image__1.StyleId = "imgConnectUrl";
                ((global::Microsoft.Maui.Controls.Internals.INameScope)nameScope__1).RegisterName("imgFixWidthUrl", image__2);
                if ((object)image__2.StyleId == null)
                    image__2.StyleId = "imgFixWidthUrl";
                radBorder__4.SetValue(global::Telerik.Maui.Controls.RadBorder.BorderThicknessProperty, new global::Microsoft.Maui.Thickness(1D));
                radBorder__4.SetBinding(global::Telerik.Maui.Controls.RadBorder.BorderColorProperty, new global::Microsoft.Maui.Controls.Binding("ServerUrl.ButtonBorderColor"));
                radBorder__4.SetValue(global::Microsoft.Maui.Controls.Compatibility.Layout.PaddingProperty, new global::Microsoft.Maui.Thickness(7D));
                radBorder__4.SetValue(global::Telerik.Maui.Controls.RadBorder.CornerRadiusProperty, new global::Microsoft.Maui.Thickness(7D));
                radBorder__4.SetValue(global::Microsoft.Maui.Controls.View.MarginProperty, new global::Microsoft.Maui.Thickness(0D, 3D, 3D, 3D));
                // Fixed 35-unit first column holds the icon, and the star column gives the caption
                // the remaining width; with the grid requested at 100 units wide, the caption gets
                // about 65 units.
                grid__2.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnDefinitionsProperty, new global::Microsoft.Maui.Controls.ColumnDefinitionCollection(new global::Microsoft.Maui.Controls.ColumnDefinition[] { new global::Microsoft.Maui.Controls.ColumnDefinition(new global::Microsoft.Maui.GridLength(35D)), new global::Microsoft.Maui.Controls.ColumnDefinition(global::Microsoft.Maui.GridLength.Star) }));
                // A single 50-unit row sets the button's content height; all three children sit in
                // row 0.
                grid__2.SetValue(global::Microsoft.Maui.Controls.Grid.RowDefinitionsProperty, new global::Microsoft.Maui.Controls.RowDefinitionCollection(new global::Microsoft.Maui.Controls.RowDefinition[] { new global::Microsoft.Maui.Controls.RowDefinition(new global::Microsoft.Maui.GridLength(50D)) }));
                grid__2.SetValue(global::Microsoft.Maui.Controls.VisualElement.WidthRequestProperty, 100D);
                // Requests a hand cursor over the grid on platforms that honour it, signalling
                // that the area is clickable.
                grid__2.SetValue(global::AlnoTro.MAUI7.CursorBehavior.CursorProperty, global::AlnoTro.MAUI7.CursorIcon.Hand);
                pointerGestureRecognizer__8.SetBinding(global::Microsoft.Maui.Controls.PointerGestureRecognizer.PointerEnteredCommandProperty, new global::Microsoft.Maui.Controls.Binding("ServerUrl.ButtonPointerEnteredCommand"));
                pointerGestureRecognizer__8.SetBinding(global::Microsoft.Maui.Controls.PointerGestureRecognizer.PointerExitedCommandProperty, new global::Microsoft.Maui.Controls.Binding("ServerUrl.ButtonPointerExitedCommand"));
                // Pointer and tap recognizers are attached to the grid, not the border, so only
                // the grid's area responds; the 7-unit border padding around it does not.
                grid__2.GestureRecognizers.Add(pointerGestureRecognizer__8);
                tapGestureRecognizer__8.SetBinding(global::Microsoft.Maui.Controls.TapGestureRecognizer.CommandProperty, new global::Microsoft.Maui.Controls.Binding("ServerUrl.ButtonTappedCommand"));
                grid__2.GestureRecognizers.Add(tapGestureRecognizer__8);
                image__1.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 0);
                image__1.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 0);
                // The 30-unit icon fits inside the 35-unit first column, leaving 5 units of
                // spacing before the caption.
                image__1.SetValue(global::Microsoft.Maui.Controls.VisualElement.WidthRequestProperty, 30D);
                image__1.SetValue(global::Microsoft.Maui.Controls.VisualElement.HeightRequestProperty, 16D);
                image__1.SetBinding(global::Microsoft.Maui.Controls.Image.SourceProperty, new global::Microsoft.Maui.Controls.Binding("ServerUrl.ButtonValue"));
                // If no application is running or no "InvertBoolConverter" resource exists, this
                // stays null and the binding below runs without a converter, so the first image
                // would follow IsButtonValueAvailable directly and both images would show or hide
                // together.
                object valueConverter__49 = null;
                global::Microsoft.Maui.Controls.Application.Current?.Resources.TryGetValue("InvertBoolConverter", out valueConverter__49);
                // The two images share cell 0,0 and bind the same source; this one shows only when
                // IsButtonValueAvailable is false (via the inverted converter), and the second
                // only when it is true, so exactly one is visible at a time.
                image__1.SetBinding(global::Microsoft.Maui.Controls.VisualElement.IsVisibleProperty, new global::Microsoft.Maui.Controls.Binding("ServerUrl.IsButtonValueAvailable", converter: valueConverter__49 as global::Microsoft.Maui.Controls.IValueConverter));
                grid__2.Children.Add(image__1);
                image__2.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 0);
                image__2.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 0);
                image__2.SetValue(global::Microsoft.Maui.Controls.VisualElement.WidthRequestProperty, 30D);
                image__2.SetValue(global::Microsoft.Maui.Controls.VisualElement.HeightRequestProperty, 16D);
                image__2.SetBinding(global::Microsoft.Maui.Controls.Image.SourceProperty, new global::Microsoft.Maui.Controls.Binding("ServerUrl.ButtonValue"));
                image__2.SetBinding(global::Microsoft.Maui.Controls.VisualElement.IsVisibleProperty, new global::Microsoft.Maui.Controls.Binding("ServerUrl.IsButtonValueAvailable"));
                grid__2.Children.Add(image__2);
                label__1.SetBinding(global::Microsoft.Maui.Controls.Label.TextProperty, new global::Microsoft.Maui.Controls.Binding("ServerUrl.ButtonText"));
                label__1.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 1);
                label__1.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 0);
                label__1.SetValue(global::Microsoft.Maui.Controls.View.VerticalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Center);
                label__1.SetValue(global::Microsoft.Maui.Controls.View.HorizontalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Start);
                label__1.SetValue(global::Microsoft.Maui.Controls.Label.HorizontalTextAlignmentProperty, global::Microsoft.Maui.TextAlignment.Start);
                label__1.SetValue(global::Microsoft.Maui.Controls.Label.FontSizeProperty, 11D);
                grid__2.Children.Add(label__1);
                // The grid becomes the border's content only after all children are added, and the
                // border is what callers receive.
                radBorder__4.SetValue(global::Microsoft.Maui.Controls.ContentView.ContentProperty, grid__2);
                return radBorder__4;
            }
        }
    }
}
