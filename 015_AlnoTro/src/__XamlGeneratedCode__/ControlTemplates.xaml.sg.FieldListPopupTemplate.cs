/*
 * Builds a rounded, bordered popup panel in code. Its header holds a title and a round close icon,
 * followed by a toolbar row, a scrolling list of field views made from a bound item source, and a
 * footer with an action button and a close button. 졣 creates each element, sets its layout and
 * bindings, nests it into its parent, and returns the outer border as object. Colors, the glyph,
 * button styles and the item template selector come from FindResource. FindResource searches the
 * entries of 젇젻 in order, then the application resources, and throws KeyNotFoundException when
 * nothing matches.
 */
#pragma warning disable
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Graphics;

namespace __XamlGeneratedCode__ {
    public partial class __TypeF0CBCE1B5A3FF770: global::Microsoft.Maui.Controls.ResourceDictionary {
        private sealed partial class 졮 {
            /// <summary>
            /// Each call builds a fresh tree with nothing cached. Any missing resource key or a
            /// resource of the wrong type makes the call throw partway through.
            /// </summary>
            internal object 졣() {
                var root = new global::Telerik.Maui.Controls.RadBorder();
                // Gives this instance of the tree its own name scope, so element names in one
                // built popup do not collide with names in another.
                global::Microsoft.Maui.Controls.Internals.NameScope.SetNameScope(root, new global::Microsoft.Maui.Controls.Internals.NameScope());
                root.SetValue(global::Telerik.Maui.Controls.RadBorder.CornerRadiusProperty, new Thickness(15));
                root.BorderColor = (Color)FindResource(aa.aop.쟻());
                root.SetValue(global::Telerik.Maui.Controls.RadBorder.BorderThicknessProperty, new Thickness(0.5));
                root.BackgroundColor = (Color)FindResource(aa.aop.졂());
                root.SetValue(global::Microsoft.Maui.Controls.Compatibility.Layout.PaddingProperty, new Thickness(15));
                root.WidthRequest = 600;
                // The width is fixed at 600 while the height is capped by the bound value, so a
                // long field list scrolls instead of growing the panel.
                root.SetBinding(VisualElement.MaximumHeightRequestProperty, new Binding(aa.aop.졫젙()));
                root.Margin = new Thickness(0);
                // This binding points the root's BindingContext at the templated parent's
                // property. Every later binding without an explicit source resolves against that
                // result, so all of them depend on it.
                root.SetBinding(BindableObject.BindingContextProperty, new Binding(aa.aop.젡젠(), source: RelativeBindingSource.TemplatedParent));

                var layoutGrid = new Grid();
                layoutGrid.ColumnDefinitions = new ColumnDefinitionCollection(new ColumnDefinition(GridLength.Star));
                // The rows are header, toolbar, field list and footer. With a bound maximum height
                // of 500 and 15 padding on each side, about 470 remains inside, ignoring the
                // border line. The star row then gets 470 minus 150, which is 320.
                layoutGrid.RowDefinitions = new RowDefinitionCollection(
                    new RowDefinition(new GridLength(50)),
                    new RowDefinition(new GridLength(50)),
                    new RowDefinition(GridLength.Star),
                    new RowDefinition(new GridLength(50)));
                layoutGrid.ColumnSpacing = 0;
                layoutGrid.RowSpacing = 0;
                layoutGrid.Padding = new Thickness(0);
                layoutGrid.Margin = new Thickness(0);

                var headerGrid = new Grid();
                Grid.SetColumn(headerGrid, 0);
                Grid.SetRow(headerGrid, 0);
                // The title takes the remaining width, and the close icon gets a fixed 50-wide
                // column.
                headerGrid.ColumnDefinitions = new ColumnDefinitionCollection(
                    new ColumnDefinition(GridLength.Star),
                    new ColumnDefinition(new GridLength(50)));
                headerGrid.RowDefinitions = new RowDefinitionCollection(new RowDefinition(GridLength.Star));
                headerGrid.HorizontalOptions = LayoutOptions.FillAndExpand;
                headerGrid.VerticalOptions = LayoutOptions.FillAndExpand;

                var titleLabel = new Label();
                Grid.SetColumn(titleLabel, 0);
                Grid.SetRow(titleLabel, 0);
                titleLabel.SetBinding(Label.TextProperty, new Binding(aa.aop.졫젝()));
                titleLabel.HorizontalOptions = LayoutOptions.Fill;
                titleLabel.HorizontalTextAlignment = TextAlignment.Start;
                titleLabel.Padding = new Thickness(0);
                titleLabel.Margin = new Thickness(0);
                titleLabel.TextColor = (Color)FindResource(aa.aop.졎());
                titleLabel.FontAttributes = FontAttributes.Bold;
                titleLabel.FontSize = 20;
                headerGrid.Children.Add(titleLabel);

                var closeBorder = new global::Telerik.Maui.Controls.RadBorder();
                Grid.SetColumn(closeBorder, 1);
                Grid.SetRow(closeBorder, 0);
                // The 30 by 30 close border sits at the top right of its cell. A corner radius of
                // 15, half its side, makes it round.
                closeBorder.VerticalOptions = LayoutOptions.Start;
                closeBorder.HorizontalOptions = LayoutOptions.End;
                closeBorder.WidthRequest = 30;
                closeBorder.HeightRequest = 30;
                closeBorder.SetValue(global::Telerik.Maui.Controls.RadBorder.BorderThicknessProperty, new Thickness(0.5));
                closeBorder.BorderColor = (Color)FindResource(aa.aop.쟻());
                closeBorder.SetValue(global::Telerik.Maui.Controls.RadBorder.CornerRadiusProperty, new Thickness(15));
                closeBorder.SetValue(global::AlnoTro.MAUI7.CursorBehavior.CursorProperty, global::AlnoTro.MAUI7.CursorIcon.Hand);

                var closeTap = new TapGestureRecognizer();
                // This uses the same binding path as the footer close button, so tapping the icon
                // and pressing the button run the same command.
                closeTap.SetBinding(TapGestureRecognizer.CommandProperty, new Binding(aa.aop.졫젯()));
                closeBorder.GestureRecognizers.Add(closeTap);

                var closeImage = new Image();
                closeImage.WidthRequest = 10;
                closeImage.HeightRequest = 10;
                closeImage.VerticalOptions = LayoutOptions.Center;
                closeImage.HorizontalOptions = LayoutOptions.Center;

                var closeIcon = new FontImageSource();
                closeIcon.FontFamily = aa.aop.졏쟽();
                closeIcon.Glyph = (string)FindResource(aa.aop.젘졜());
                // The glyph is drawn at size 30 but placed in an image requested at 10 by 10, so
                // it is shown scaled down.
                closeIcon.Size = 30;
                closeIcon.Color = (Color)FindResource(aa.aop.졤());
                closeImage.Source = closeIcon;

                closeBorder.SetValue(ContentView.ContentProperty, closeImage);
                headerGrid.Children.Add(closeBorder);
                layoutGrid.Children.Add(headerGrid);

                var toolbar = new global::Telerik.Maui.Controls.RadToolbar();
                Grid.SetColumn(toolbar, 0);
                Grid.SetRow(toolbar, 1);
                toolbar.HorizontalOptions = LayoutOptions.FillAndExpand;
                toolbar.VerticalOptions = LayoutOptions.FillAndExpand;
                // The toolbar corner radius is set through RadBorderContentView's property rather
                // than a RadToolbar member.
                toolbar.SetValue(global::Telerik.Maui.Controls.RadBorderContentView.CornerRadiusProperty, new Thickness(7));
                toolbar.Margin = new Thickness(0);
                toolbar.SetValue(global::Microsoft.Maui.Controls.Compatibility.Layout.PaddingProperty, new Thickness(0));
                // The toolbar's items come from a bound collection through an attached property.
                // Visibility is bound one way, so the view only reads it.
                toolbar.SetBinding(global::AlnoTro.MAUI7.RadToolbarExtensions.ItemsSourceProperty, new Binding(aa.aop.졫졟()));
                // Hiding the toolbar does not free its space, because row 1 has a fixed height of
                // 50 that stays reserved.
                toolbar.SetBinding(VisualElement.IsVisibleProperty, new Binding(aa.aop.졫쟽(), BindingMode.OneWay));
                toolbar.SetValue(global::Telerik.Maui.Controls.RadBorderContentView.BackgroundColorProperty, Colors.White);
                layoutGrid.Children.Add(toolbar);

                var scrollView = new ScrollView();
                Grid.SetColumn(scrollView, 0);
                Grid.SetRow(scrollView, 2);
                scrollView.HorizontalOptions = LayoutOptions.FillAndExpand;
                scrollView.VerticalOptions = LayoutOptions.FillAndExpand;
                // A Thickness of (0, 15) means no horizontal padding and 15 above and below the
                // list.
                scrollView.SetValue(global::Microsoft.Maui.Controls.Compatibility.Layout.PaddingProperty, new Thickness(0, 15));
                scrollView.Margin = new Thickness(0);

                var fieldsLayout = new VerticalStackLayout();
                // BindableLayout adds one child per item of the bound source to this stack.
                // VerticalStackLayout does not virtualize, so every item gets a view at once.
                fieldsLayout.SetBinding(BindableLayout.ItemsSourceProperty, new Binding(aa.aop.졫쟴()));
                // The selector resource is passed without a cast, so its type is checked only when
                // BindableLayout uses it.
                fieldsLayout.SetValue(BindableLayout.ItemTemplateSelectorProperty, FindResource(aa.aop.젏졁()));
                fieldsLayout.HorizontalOptions = LayoutOptions.Fill;
                fieldsLayout.Margin = new Thickness(0);
                fieldsLayout.Padding = new Thickness(0);
                fieldsLayout.Spacing = 7;
                scrollView.Content = fieldsLayout;
                layoutGrid.Children.Add(scrollView);

                var buttonGrid = new Grid();
                Grid.SetColumn(buttonGrid, 0);
                Grid.SetRow(buttonGrid, 3);
                // The footer has three equal columns. The action button spans the first two and
                // the close button takes the third. With 570 of inner width that gives 380 and
                // 190.
                buttonGrid.ColumnDefinitions = new ColumnDefinitionCollection(
                    new ColumnDefinition(GridLength.Star),
                    new ColumnDefinition(GridLength.Star),
                    new ColumnDefinition(GridLength.Star));
                buttonGrid.HorizontalOptions = LayoutOptions.FillAndExpand;
                buttonGrid.VerticalOptions = LayoutOptions.FillAndExpand;
                buttonGrid.Padding = new Thickness(0);
                buttonGrid.Margin = new Thickness(0);

                var actionButton = new Button();
                Grid.SetColumn(actionButton, 0);
                Grid.SetRow(actionButton, 0);
                Grid.SetColumnSpan(actionButton, 2);
                actionButton.SetBinding(Button.TextProperty, new Binding(aa.aop.졫졕()));
                actionButton.SetBinding(Button.CommandProperty, new Binding(aa.aop.졫쟺()));
                actionButton.Style = (Style)FindResource(aa.aop.젩젅());
                buttonGrid.Children.Add(actionButton);

                var closeButton = new Button();
                Grid.SetColumn(closeButton, 2);
                Grid.SetRow(closeButton, 0);
                // This label is set once from a fixed string, unlike the action button's text,
                // which is bound.
                closeButton.Text = aa.aop.졏졞();
                closeButton.SetBinding(Button.CommandProperty, new Binding(aa.aop.졫젯()));
                closeButton.Style = (Style)FindResource(aa.aop.젩졋());
                buttonGrid.Children.Add(closeButton);

                layoutGrid.Children.Add(buttonGrid);
                // The grid becomes the border's content only after every child has been added.
                root.SetValue(ContentView.ContentProperty, layoutGrid);
                return root;
            }

            /// <summary>
            /// Each entry of 젇젻 is checked in sequence, and the first match wins, so earlier
            /// entries shadow later ones with the same key. An entry is tried first as a
            /// ResourceDictionary, then as an IResourcesProvider. The provider is used only if its
            /// resources already exist, so a lookup does not create them.
            /// </summary>
            private object FindResource(string key) {
                foreach (object parent in 젇젻) {
                    if (parent is ResourceDictionary dictionary && dictionary.TryGetValue(key, out object value))
                        return value;
                    if (parent is IResourcesProvider provider && provider.IsResourcesCreated && provider.Resources.TryGetValue(key, out value))
                        return value;
                }
                // When there is no current Application, this fallback is skipped and the lookup
                // goes straight to the exception.
                if (Application.Current != null && Application.Current.Resources.TryGetValue(key, out object appValue))
                    return appValue;
                // The message names the missing key, which shows which resource failed while the
                // tree was being built.
                throw new global::System.Collections.Generic.KeyNotFoundException("StaticResource not found for key " + key);
            }
        }
    }
}
#pragma warning restore
