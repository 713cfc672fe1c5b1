/*
 * Builds, in code, the visual tree for one flyout menu entry. LoadTemplate returns a new Grid per
 * call, so no elements are shared between entries. The grid lays out an icon, an uppercase caption
 * and a busy spinner in three columns, and binds most of its properties to the item's binding
 * context. Taps go to a command on the enclosing page view model. Colors come from
 * application-level resources, which must exist before the template loads.
 */
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Graphics;

namespace __XamlGeneratedCode__
{
    public partial class DataTemplates : ResourceDictionary
    {
        private sealed partial class FlyoutItemTemplate
        {
            /// <summary>
            /// Create a <see cref="Grid"/> that represents one flyout page item.
            /// </summary>
            internal object LoadTemplate()
            {
                // Columns are 30 fixed, star and 15 fixed, inside 15 horizontal and 10 vertical
                // padding; with no column spacing, a 300-wide grid leaves 300 - 30 - 30 - 15 = 225
                // for the caption column.
                var grid = new Grid();
                grid.Padding = new Thickness(15, 10);
                grid.ColumnDefinitions = new ColumnDefinitionCollection(
                    new ColumnDefinition(new GridLength(30)),
                    new ColumnDefinition(GridLength.Star),
                    new ColumnDefinition(new GridLength(15)));

                //RowDefinitions
                grid.SetBinding(Grid.RowDefinitionsProperty, "RowDefinitions");
                //Opacity
                grid.SetBinding(VisualElement.OpacityProperty, "Opacity");
                //Margin
                grid.SetBinding(View.MarginProperty, "Margin");

                // Attached property from the app's own CursorBehavior, set to the Hand cursor on
                // the whole row.
                grid.SetValue(global::AlnoTro.MAUI7.CursorBehavior.CursorProperty, global::AlnoTro.MAUI7.CursorIcon.Hand);
                grid.HorizontalOptions = LayoutOptions.FillAndExpand;

                //BackgroundColor
                grid.SetBinding(VisualElement.BackgroundColorProperty, "BackgroundColor");
                //IsVisible
                grid.SetBinding(VisualElement.IsVisibleProperty, "IsVisible");

                // The command is resolved from the first ancestor whose BindingContext is a
                // FlyoutPageViewModel, not from the item, so all entries share one handler.
                var tapGestureRecognizer = new TapGestureRecognizer();
                //Command
                tapGestureRecognizer.SetBinding(TapGestureRecognizer.CommandProperty,
                    new Binding("OnItemTappedCommand",
                        source: new RelativeBindingSource(RelativeBindingSourceMode.FindAncestorBindingContext, typeof(global::AlnoTro.MAUI7.FlyoutPageViewModel))));
                // The path "." passes the item itself as the command parameter, which tells the
                // shared handler which entry was tapped.
                tapGestureRecognizer.SetBinding(TapGestureRecognizer.CommandParameterProperty, ".");
                grid.GestureRecognizers.Add(tapGestureRecognizer);

                // The Active state re-applies the item's bound BackgroundColor, so an active entry
                // shows its own color.
                var commonStates = new VisualStateGroup();
                commonStates.Name = "CommonStates";

                var activeState = new VisualState();
                activeState.Name = "Active";
                var activeSetter = new Setter();
                activeSetter.Property = VisualElement.BackgroundColorProperty;
                //BackgroundColor
                activeSetter.Value = new Binding("BackgroundColor");
                activeState.Setters.Add(activeSetter);
                commonStates.States.Add(activeState);

                // Normal replaces the item's color with the shared DefaultCardColor resource.
                var normalState = new VisualState();
                normalState.Name = "Normal";
                var normalSetter = new Setter();
                normalSetter.Property = VisualElement.BackgroundColorProperty;
                //BackgroundColor
                normalSetter.Value = FindStaticResource("DefaultCardColor");
                normalState.Setters.Add(normalSetter);
                commonStates.States.Add(normalState);

                // The visual states take effect only once attached to the grid here; until a state
                // is applied, the direct BackgroundColor binding on the grid is what shows.
                var visualStateGroups = new VisualStateGroupList();
                visualStateGroups.Add(commonStates);
                //VisualStateGroupList
                VisualStateManager.SetVisualStateGroups(grid, visualStateGroups);

                // Every child is placed in row 0, whatever row definitions the item binding
                // supplies.
                var icon = new Image();
                Grid.SetColumn(icon, 0);
                Grid.SetRow(icon, 0);
                icon.WidthRequest = 20;
                icon.HeightRequest = 20;
                icon.VerticalOptions = LayoutOptions.Center;
                //Source
                icon.SetBinding(Image.SourceProperty, "Icon");
                grid.Children.Add(icon);

                var label = new Label();
                Grid.SetColumn(label, 1);
                Grid.SetRow(label, 0);
                label.Margin = new Thickness(0);
                //Text
                label.SetBinding(Label.TextProperty, "Text");
                label.FontSize = 14;
                label.VerticalOptions = LayoutOptions.Center;
                // The cast requires the OpacityLow resource to hold a Color.
                label.TextColor = (Color)FindStaticResource("OpacityLow");
                label.TextTransform = TextTransform.Uppercase;
                grid.Children.Add(label);

                var activityIndicator = new ActivityIndicator();
                Grid.SetColumn(activityIndicator, 2);
                Grid.SetRow(activityIndicator, 0);
                activityIndicator.WidthRequest = 15;
                activityIndicator.HeightRequest = 15;
                activityIndicator.VerticalOptions = LayoutOptions.Center;
                activityIndicator.HorizontalOptions = LayoutOptions.End;
                // The spinner runs while the item's IsBusy is true.
                activityIndicator.SetBinding(ActivityIndicator.IsRunningProperty, "IsBusy");
                activityIndicator.Color = (Color)FindStaticResource("OpacityLow");
                grid.Children.Add(activityIndicator);

                return grid;
            }

            /// <summary>
            /// Resources are read when the template loads, not bound, so later changes to these
            /// keys are not reflected in rows already built.
            /// </summary>
            static object FindStaticResource(string key) =>
                Application.Current.Resources[key];
        }
    }
}
