/*
 * Builds, in code, a clickable bordered button view for a data template: a RadBorder wraps a
 * one-row Grid holding a bold caption label. Border colour, hover commands, tap command and
 * caption text all come from bindings, so the view depends on its BindingContext to supply those
 * members. The method returns the border as the template's root.
 */
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Internals;
using Telerik.Maui.Controls;

namespace AlnoTro.MAUI7
{
    public partial class DataTemplates : ResourceDictionary
    {
        private sealed partial class TemplateLoader
        {
            internal object LoadEmailSendingProviderFieldButton()
            {
                var buttonBorder = new RadBorder();
                var buttonGrid = new Grid();

                // The name scope is attached to the border so the grid's registered name is looked
                // up in a scope owned by this template instance.
                var nameScope = new NameScope();
                NameScope.SetNameScope(buttonBorder, nameScope);
                ((INameScope)nameScope).RegisterName(aa.aop.젅졤(), buttonGrid);
                // StyleId takes the same name only when nothing has set it already.
                if (buttonGrid.StyleId == null)
                    buttonGrid.StyleId = aa.aop.젅졤();

                buttonBorder.BorderThickness = new Thickness(2);
                buttonBorder.SetBinding(RadBorder.BorderColorProperty, new Binding(aa.aop.젅졧()));
                buttonBorder.Padding = new Thickness(7);
                buttonBorder.CornerRadius = new Thickness(7);
                buttonBorder.Margin = new Thickness(0, 3, 3, 3);
                buttonBorder.SetValue(CursorBehavior.CursorProperty, CursorIcon.Hand);

                buttonGrid.ColumnDefinitions = new ColumnDefinitionCollection(new ColumnDefinition(GridLength.Star));
                // A fixed 50-unit row and a 100-unit width request keep each button the same size;
                // the border adds 7 padding and 2 thickness around it.
                buttonGrid.RowDefinitions = new RowDefinitionCollection(new RowDefinition(new GridLength(50)));
                buttonGrid.WidthRequest = 100;

                // Gestures are attached to the grid, so hover and tap respond over the grid's area
                // inside the border's padding.
                var pointerGesture = new PointerGestureRecognizer();
                pointerGesture.SetBinding(PointerGestureRecognizer.PointerEnteredCommandProperty, new Binding(aa.aop.젅졍()));
                pointerGesture.SetBinding(PointerGestureRecognizer.PointerExitedCommandProperty, new Binding(aa.aop.젅졑()));
                buttonGrid.GestureRecognizers.Add(pointerGesture);

                var tapGesture = new TapGestureRecognizer();
                tapGesture.SetBinding(TapGestureRecognizer.CommandProperty, new Binding(aa.aop.젅젼()));
                buttonGrid.GestureRecognizers.Add(tapGesture);

                var captionLabel = new Label
                {
                    VerticalOptions = LayoutOptions.Center,
                    HorizontalOptions = LayoutOptions.Center,
                    HorizontalTextAlignment = TextAlignment.Center,
                    FontSize = 11,
                    FontAttributes = FontAttributes.Bold
                };
                captionLabel.SetBinding(Label.TextProperty, new Binding(aa.aop.졏쟺()));
                Grid.SetColumn(captionLabel, 1);
                Grid.SetRow(captionLabel, 0);
                buttonGrid.Children.Add(captionLabel);

                // The grid is the border's only content.
                buttonBorder.Content = buttonGrid;
                return buttonBorder;
            }
        }
    }
}
