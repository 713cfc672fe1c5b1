namespace __XamlGeneratedCode__ {
    #pragma warning disable CS0105
    using AlnoTro.Mobility.Core;
    using AlnoTro.MauiXamlDataTypes;
    using AlnoTro.Datafiles;
    using AlnoTro.Datafiles.ChampPersistence;
    using AlnoTro.Datafiles.ChampERP;
    using AlnoTro.Menu;
    using CommunityToolkit.Maui.Behaviors;
    using Newtonsoft.Json;
    using Microsoft.Maui;
    using Microsoft.Maui.Controls;
    using Microsoft.Maui.Controls.Xaml;
    using Telerik.Maui.Controls;
    using Microsoft.Maui.Controls.Compatibility;
    using CommunityToolkit.Maui;
    #nullable disable

    public partial class DataTemplates : global::Microsoft.Maui.Controls.ResourceDictionary {

        private sealed partial class CategoryBoxTemplate {

            internal object CreateContent() {
                global::Telerik.Maui.Controls.RadBorder border = new global::Telerik.Maui.Controls.RadBorder();
                border.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 0);
                border.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 0);
                border.BorderColor = (global::Microsoft.Maui.Graphics.Color)FindResource("Background");
                border.SetBinding(global::Telerik.Maui.Controls.RadBorder.BorderThicknessProperty, new global::Microsoft.Maui.Controls.Binding("Margin"));
                border.SetValue(global::Microsoft.Maui.Controls.View.HorizontalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Fill);
                border.SetValue(global::Microsoft.Maui.Controls.View.VerticalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Fill);
                border.Style = (global::Microsoft.Maui.Controls.Style)FindResource("FormGeneratorResizeBox");
                border.SetBinding(global::AlnoTro.MAUI7.GestureRecognizersExtensions.GestureRecognizersListProperty, new global::Microsoft.Maui.Controls.Binding("GestureRecognizersList"));
                border.SetValue(global::Telerik.Maui.Controls.RadBorder.CornerRadiusProperty, new global::Microsoft.Maui.Thickness(7));
                border.SetValue(global::Microsoft.Maui.Controls.Compatibility.Layout.PaddingProperty, new global::Microsoft.Maui.Thickness(0));
                border.SetBinding(global::Microsoft.Maui.Controls.View.MarginProperty, new global::Microsoft.Maui.Controls.Binding("Margin"));
                border.SetBinding(global::Microsoft.Maui.Controls.VisualElement.WidthRequestProperty, new global::Microsoft.Maui.Controls.Binding("Padding.Left"));
                border.BackgroundColor = (global::Microsoft.Maui.Graphics.Color)FindResource("OnCatalystIOS");

                global::Microsoft.Maui.Controls.Grid contentGrid = new global::Microsoft.Maui.Controls.Grid();
                contentGrid.SetValue(global::Microsoft.Maui.Controls.View.HorizontalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Fill);
                contentGrid.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnDefinitionsProperty, new global::Microsoft.Maui.Controls.ColumnDefinitionCollection {
                    new global::Microsoft.Maui.Controls.ColumnDefinition {
                        Width = global::Microsoft.Maui.GridLength.Star}});
                contentGrid.SetValue(global::Microsoft.Maui.Controls.Grid.RowDefinitionsProperty, new global::Microsoft.Maui.Controls.RowDefinitionCollection {
                    new global::Microsoft.Maui.Controls.RowDefinition {
                        Height = new global::Microsoft.Maui.GridLength(50d)},
                    new global::Microsoft.Maui.Controls.RowDefinition {
                        Height = global::Microsoft.Maui.GridLength.Auto}});
                contentGrid.SetValue(global::Microsoft.Maui.Controls.Grid.RowSpacingProperty, 0.0);
                contentGrid.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnSpacingProperty, 0.0);

                global::Microsoft.Maui.Controls.Grid headerGrid = new global::Microsoft.Maui.Controls.Grid();
                headerGrid.SetValue(global::Microsoft.Maui.Controls.View.HorizontalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Fill);
                headerGrid.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnDefinitionsProperty, new global::Microsoft.Maui.Controls.ColumnDefinitionCollection {
                    new global::Microsoft.Maui.Controls.ColumnDefinition {
                        Width = new global::Microsoft.Maui.GridLength(70d)},
                    new global::Microsoft.Maui.Controls.ColumnDefinition {
                        Width = global::Microsoft.Maui.GridLength.Star},
                    new global::Microsoft.Maui.Controls.ColumnDefinition {
                        Width = new global::Microsoft.Maui.GridLength(70d)}});
                headerGrid.SetValue(global::Microsoft.Maui.Controls.Grid.RowDefinitionsProperty, new global::Microsoft.Maui.Controls.RowDefinitionCollection {
                    new global::Microsoft.Maui.Controls.RowDefinition {
                        Height = new global::Microsoft.Maui.GridLength(50d)}});
                headerGrid.BackgroundColor = (global::Microsoft.Maui.Graphics.Color)FindResource("Background");

                global::Microsoft.Maui.Controls.Picker sizePicker = new global::Microsoft.Maui.Controls.Picker();
                sizePicker.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 0);
                sizePicker.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 0);
                sizePicker.SetValue(global::Microsoft.Maui.Controls.View.HorizontalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Fill);
                sizePicker.SetValue(global::Microsoft.Maui.Controls.View.VerticalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Fill);
                sizePicker.SetValue(global::Microsoft.Maui.Controls.VisualElement.MinimumHeightRequestProperty, 1d);
                sizePicker.SetValue(global::Microsoft.Maui.Controls.VisualElement.MinimumWidthRequestProperty, 1d);
                sizePicker.SetValue(global::Microsoft.Maui.Controls.Picker.FontSizeProperty, 11.0);
                sizePicker.SetBinding(global::Microsoft.Maui.Controls.Picker.SelectedIndexProperty, new global::Microsoft.Maui.Controls.Binding("SelectedIndex", global::Microsoft.Maui.Controls.BindingMode.TwoWay));
                sizePicker.SetValue(global::Microsoft.Maui.Controls.Picker.ItemsSourceProperty, new string[]
                    {
                        "Option1",
                        "Option2",
                        "Option3",
                        "Option4",
                        "Option5",
                        "Option6",
                        "Option7",
                        "Option8",
                        "Option9",
                        "Option10",
                        "Option11",
                        "Option12",
                    });
                headerGrid.Children.Add(sizePicker);

                global::Microsoft.Maui.Controls.Label titleLabel = new global::Microsoft.Maui.Controls.Label();
                titleLabel.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 1);
                titleLabel.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 0);
                titleLabel.SetBinding(global::Microsoft.Maui.Controls.Label.TextProperty, new global::Microsoft.Maui.Controls.Binding("Label"));
                titleLabel.SetValue(global::Microsoft.Maui.Controls.Label.FontSizeProperty, 10.0);
                titleLabel.SetValue(global::Microsoft.Maui.Controls.View.HorizontalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Fill);
                titleLabel.SetValue(global::Microsoft.Maui.Controls.Label.HorizontalTextAlignmentProperty, global::Microsoft.Maui.TextAlignment.Center);
                titleLabel.SetValue(global::Microsoft.Maui.Controls.View.VerticalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Fill);
                titleLabel.SetValue(global::Microsoft.Maui.Controls.Label.VerticalTextAlignmentProperty, global::Microsoft.Maui.TextAlignment.Center);
                headerGrid.Children.Add(titleLabel);

                global::Microsoft.Maui.Controls.ImageButton resizeButton = new global::Microsoft.Maui.Controls.ImageButton();
                resizeButton.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 2);
                resizeButton.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 0);
                resizeButton.BackgroundColor = (global::Microsoft.Maui.Graphics.Color)FindResource("Background");
                resizeButton.Style = (global::Microsoft.Maui.Controls.Style)FindResource("FormGeneratorResizeButton");
                resizeButton.SetBinding(global::Microsoft.Maui.Controls.ImageButton.CommandProperty, new global::Microsoft.Maui.Controls.Binding("Command"));

                global::Microsoft.Maui.Controls.FontImageSource resizeIcon = new global::Microsoft.Maui.Controls.FontImageSource();
                resizeIcon.SetValue(global::Microsoft.Maui.Controls.FontImageSource.FontFamilyProperty, @"FontAwesome5Solid");
                resizeIcon.SetValue(global::Microsoft.Maui.Controls.FontImageSource.SizeProperty, 15.0);
                resizeIcon.Color = (global::Microsoft.Maui.Graphics.Color)FindResource("Foreground");
                resizeIcon.Glyph = (string)FindResource("iconGripHorizontalCircular");
                resizeButton.SetValue(global::Microsoft.Maui.Controls.ImageButton.SourceProperty, resizeIcon);
                headerGrid.Children.Add(resizeButton);
                contentGrid.Children.Add(headerGrid);

                global::Telerik.Maui.Controls.RadWrapLayout fieldsLayout = new global::Telerik.Maui.Controls.RadWrapLayout();
                fieldsLayout.SetValue(global::Microsoft.Maui.Controls.Grid.ColumnProperty, 0);
                fieldsLayout.SetValue(global::Microsoft.Maui.Controls.Grid.RowProperty, 1);
                fieldsLayout.SetValue(global::Microsoft.Maui.Controls.View.HorizontalOptionsProperty, global::Microsoft.Maui.Controls.LayoutOptions.Fill);
                fieldsLayout.SetValue(global::Telerik.Maui.Controls.RadWrapLayout.StretchLastChildProperty, false);
                fieldsLayout.SetBinding(global::Microsoft.Maui.Controls.BindableLayout.ItemsSourceProperty, new global::Microsoft.Maui.Controls.Binding("Fields"));
                fieldsLayout.SetValue(global::Microsoft.Maui.Controls.BindableLayout.ItemTemplateProperty, FindResource("FormHHCInputLayoutSurfaceString"));
                contentGrid.Children.Add(fieldsLayout);

                border.SetValue(global::Microsoft.Maui.Controls.ContentView.ContentProperty, contentGrid);
                return border;
            }

            private static object FindResource(string key) {
                if (global::Microsoft.Maui.Controls.Application.Current != null
                    && global::Microsoft.Maui.Controls.Application.Current.Resources.TryGetValue(key, out object value)) {
                    return value;
                }
                return null;
            }
        }
    }
}
