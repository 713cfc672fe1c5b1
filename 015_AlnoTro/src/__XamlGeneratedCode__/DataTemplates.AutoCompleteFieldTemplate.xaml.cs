/*
 * Builds the visual tree for one auto-complete field row: a two-column grid with a delete button
 * on the left and a wrapping list of filtered options on the right. The button binds to
 * DeleteCommand and IsAdministrator, and the list binds to FilteredOptions on the binding context.
 * Colors, the close glyph and the item template come from FindResource, which searches
 * ParentValues in order and then the application's resources.
 */
using AlnoTro.MAUI7;
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Graphics;

namespace __XamlGeneratedCode__
{
    public partial class __Type7AE0F22F89C7085F
    {
        private sealed partial class AutoCompleteFieldTemplate
        {
            internal object CreateContent()
            {
                Grid grid = new Grid();
                // The first column is fixed at 100 units for the button, and the Star column takes
                // all remaining width for the options.
                grid.ColumnDefinitions = new ColumnDefinitionCollection(new ColumnDefinition(new GridLength(100.0)), new ColumnDefinition(GridLength.Star));
                grid.RowDefinitions = new RowDefinitionCollection(new RowDefinition(GridLength.Auto));
                grid.RowSpacing = 15.0;

                Button deleteButton = new Button();
                deleteButton.Text = "X";
                Grid.SetColumn(deleteButton, 0);
                Grid.SetRow(deleteButton, 0);
                deleteButton.SetBinding(Button.CommandProperty, new Binding("DeleteCommand"));
                // The delete button shows only while IsAdministrator on the binding context is
                // true.
                deleteButton.SetBinding(VisualElement.IsVisibleProperty, new Binding("IsAdministrator"));
                // The direct casts throw if a resource under this key is not a Color.
                deleteButton.BackgroundColor = (Color)FindResource("WaterGrayColor");
                deleteButton.TextColor = (Color)FindResource("ElectricIndigoColor");
                deleteButton.SetValue(CursorBehavior.CursorProperty, CursorIcon.Hand);
                deleteButton.MinimumWidthRequest = 50.0;
                deleteButton.HeightRequest = 30.0;
                deleteButton.MinimumHeightRequest = 1.0;
                deleteButton.Padding = new Thickness(0.0, 7.0);

                FontImageSource closeIcon = new FontImageSource();
                closeIcon.FontFamily = "MaterialAssets";
                closeIcon.Glyph = (string)FindResource("Icon-Close");
                closeIcon.Color = (Color)FindResource("ElectricIndigoColor");
                closeIcon.Size = 20.0;
                deleteButton.ImageSource = closeIcon;
                grid.Children.Add(deleteButton);

                Telerik.Maui.Controls.RadWrapLayout optionsLayout = new Telerik.Maui.Controls.RadWrapLayout();
                Grid.SetColumn(optionsLayout, 1);
                Grid.SetRow(optionsLayout, 0);
                optionsLayout.SetBinding(BindableLayout.ItemsSourceProperty, new Binding("FilteredOptions"));
                // The template is looked up once when the content is created, so replacing the
                // resource later does not change existing rows.
                optionsLayout.SetValue(BindableLayout.ItemTemplateProperty, FindResource("AutoCompleteTemplate"));
                optionsLayout.HorizontalOptions = LayoutOptions.Fill;
                optionsLayout.Margin = new Thickness(0.0);
                optionsLayout.Padding = new Thickness(0.0);
                grid.Children.Add(optionsLayout);

                return grid;
            }

            private object FindResource(string key)
            {
                object value;
                // Each parent is checked as a ResourceDictionary and then through a
                // VisualElement's Resources, so the first match in ParentValues order wins over
                // later parents and the application.
                foreach (object parent in ParentValues)
                {
                    if (parent is ResourceDictionary dictionary && dictionary.TryGetValue(key, out value))
                        return value;
                    if (parent is VisualElement element && element.Resources.TryGetValue(key, out value))
                        return value;
                }
                // This is reached only when no parent holds the key.
                return Application.Current.Resources[key];
            }
        }
    }
}
