/*
 * Builds, in code, the view for a contact field item: a rounded, clickable border that holds a
 * one-row grid with an icon and a busy spinner in a 15-unit first column and a caption beside
 * them. The border, command, spinner and caption bind to BorderColor, TapCommand, IndicatorColor,
 * IsBusy and Caption on the binding context. Hover styling comes from visual states.
 */
using AlnoTro.MAUI7;

using Telerik.Maui.Controls;
using Telerik.Maui.Controls.Compatibility;

using Font = Microsoft.Maui.Font;

namespace AlnoTro.MAUI7
{
    [XamlCompilation(XamlCompilationOptions.Compile)]
    public partial class DataTemplates : ResourceDictionary
    {
        /// <summary>
        /// Returns the RadBorder as object. Nothing is cached, so each call builds a separate view
        /// tree.
        /// </summary>
        private object CreateContactFieldItemView()
        {
            var border = new RadBorder
            {
                BorderThickness = new Thickness(1),
                Margin = new Thickness(2),
                CornerRadius = new Thickness(5),
                MinimumWidthRequest = 70
            };
            border.SetBinding(RadBorder.BorderColorProperty, new Binding("BorderColor"));
            // Sets the hand cursor through the CursorBehavior attached property.
            border.SetValue(CursorBehavior.CursorProperty, CursorIcon.Hand);

            var tapGesture = new TapGestureRecognizer();
            // No CommandParameter is set, so TapCommand runs with a null parameter.
            tapGesture.SetBinding(TapGestureRecognizer.CommandProperty, new Binding("TapCommand"));
            border.GestureRecognizers.Add(tapGesture);

            // The group and state names match the ones the VisualStateManager switches on pointer
            // hover. Other names would never be entered.
            var commonStates = new VisualStateGroup { Name = "CommonStates" };

            var pointerOverState = new VisualState { Name = "PointerOver" };
            pointerOverState.Setters.Add(new Setter
            {
                Property = VisualElement.BackgroundColorProperty,
                Value = FindResource("ContactFieldHoverColor")
            });
            commonStates.States.Add(pointerOverState);

            var normalState = new VisualState { Name = "Normal" };
            normalState.Setters.Add(new Setter
            {
                Property = VisualElement.BackgroundColorProperty,
                Value = new Binding("BorderColor")
            });
            commonStates.States.Add(normalState);

            var stateGroups = new VisualStateGroupList();
            stateGroups.Add(commonStates);
            VisualStateManager.SetVisualStateGroups(border, stateGroups);

            var grid = new Grid
            {
                ColumnDefinitions =
                {
                    new ColumnDefinition(new GridLength(15)),
                    new ColumnDefinition(GridLength.Auto)
                },
                RowDefinitions =
                {
                    new RowDefinition(GridLength.Auto)
                },
                RowSpacing = 0,
                ColumnSpacing = 0,
                Padding = new Thickness(0),
                Margin = new Thickness(0),
                HorizontalOptions = LayoutOptions.Start
            };

            var icon = new Image
            {
                WidthRequest = 15,
                HeightRequest = 15,
                Source = new FontImageSource
                {
                    FontFamily = "IconFont",
                    Glyph = (string)FindResource("ContactFieldIconGlyph"),
                    Size = 15,
                    Color = (Color)FindResource("ContactFieldIconColor")
                }
            };
            Grid.SetColumn(icon, 0);
            Grid.SetRow(icon, 0);
            grid.Children.Add(icon);

            var busyIndicator = new ActivityIndicator
            {
                WidthRequest = 15,
                HeightRequest = 15
            };
            // The spinner shares cell (0,0) with the icon. It is added later, so it draws on top
            // while IsBusy is true.
            Grid.SetColumn(busyIndicator, 0);
            Grid.SetRow(busyIndicator, 0);
            busyIndicator.SetBinding(ActivityIndicator.ColorProperty, new Binding("IndicatorColor"));
            busyIndicator.SetBinding(ActivityIndicator.IsRunningProperty, new Binding("IsBusy"));
            grid.Children.Add(busyIndicator);

            var caption = new Label
            {
                FontSize = 10,
                HorizontalOptions = LayoutOptions.Center,
                Margin = new Thickness(10, 2)
            };
            Grid.SetColumn(caption, 1);
            Grid.SetRow(caption, 0);
            caption.SetBinding(Label.TextProperty, new Binding("Caption"));
            grid.Children.Add(caption);

            border.Content = grid;
            return border;
        }

    }
}
