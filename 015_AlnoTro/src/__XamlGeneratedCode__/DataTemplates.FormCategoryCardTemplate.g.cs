namespace __XamlGeneratedCode__
{
	[global::Microsoft.Maui.Controls.Xaml.XamlFilePathAttribute("Resources\\Styles\\DataTemplates.xaml")]
	[global::Microsoft.Maui.Controls.Xaml.XamlCompilationAttribute(global::Microsoft.Maui.Controls.Xaml.XamlCompilationOptions.Compile)]
	[global::System.ComponentModel.EditorBrowsable(global::System.ComponentModel.EditorBrowsableState.Never)]
	public partial class __Type7AE0F22F89C7085F : global::Microsoft.Maui.Controls.ResourceDictionary
	{
	    private sealed partial class FormCategoryCardTemplate
	    {
	        internal object CreateContent()
	        {
	            global::Telerik.Maui.Controls.RadBorder border = new global::Telerik.Maui.Controls.RadBorder();
	            global::Microsoft.Maui.Controls.Grid grid = new global::Microsoft.Maui.Controls.Grid();
	            global::Microsoft.Maui.Controls.Label categoryLabel = new global::Microsoft.Maui.Controls.Label();
	            global::Telerik.Maui.Controls.RadWrapLayout fieldsLayout = new global::Telerik.Maui.Controls.RadWrapLayout();

	            border.BorderColor = (global::Microsoft.Maui.Graphics.Color)FindResource("CardBackgroundColor");
	            border.BackgroundColor = (global::Microsoft.Maui.Graphics.Color)FindResource("CardBackgroundColor");
	            border.Margin = new global::Microsoft.Maui.Thickness(7d);
	            border.Padding = new global::Microsoft.Maui.Thickness(15d);
	            border.BorderThickness = new global::Microsoft.Maui.Thickness(1d);
	            border.CornerRadius = new global::Microsoft.Maui.Thickness(7d);
	            border.SetBinding(global::Microsoft.Maui.Controls.VisualElement.WidthRequestProperty, new global::Microsoft.Maui.Controls.Binding("DefaultFormViewWidth"));
	            border.SetBinding(global::Microsoft.Maui.Controls.BindableObject.BindingContextProperty, new global::Microsoft.Maui.Controls.Binding(".", source: global::Microsoft.Maui.Controls.RelativeBindingSource.TemplatedParent));
	            border.SetBinding(global::Microsoft.Maui.Controls.VisualElement.IsVisibleProperty, new global::Microsoft.Maui.Controls.Binding("TemplateIdUsed"));

	            grid.ColumnDefinitions = new global::Microsoft.Maui.Controls.ColumnDefinitionCollection(
	                new global::Microsoft.Maui.Controls.ColumnDefinition(global::Microsoft.Maui.GridLength.Star));
	            grid.RowDefinitions = new global::Microsoft.Maui.Controls.RowDefinitionCollection(
	                new global::Microsoft.Maui.Controls.RowDefinition(global::Microsoft.Maui.GridLength.Auto),
	                new global::Microsoft.Maui.Controls.RowDefinition(global::Microsoft.Maui.GridLength.Auto));
	            grid.Margin = new global::Microsoft.Maui.Thickness(0d);
	            grid.ColumnSpacing = 0d;
	            grid.RowSpacing = 0d;

	            global::Microsoft.Maui.Controls.Grid.SetColumn(categoryLabel, 0);
	            global::Microsoft.Maui.Controls.Grid.SetRow(categoryLabel, 0);
	            categoryLabel.TextColor = (global::Microsoft.Maui.Graphics.Color)FindResource("CategoryLabelColorSelector");
	            categoryLabel.FontSize = 12d;
	            categoryLabel.SetBinding(global::Microsoft.Maui.Controls.VisualElement.IsVisibleProperty, new global::Microsoft.Maui.Controls.Binding("CurrentLocale", converter: (global::Microsoft.Maui.Controls.IValueConverter)FindResource("HexCellDefaultStyle")));
	            categoryLabel.SetBinding(global::Microsoft.Maui.Controls.Label.TextProperty, new global::Microsoft.Maui.Controls.Binding("CurrentLocale"));
	            categoryLabel.Margin = new global::Microsoft.Maui.Thickness(0d);
	            grid.Children.Add(categoryLabel);

	            global::Microsoft.Maui.Controls.Grid.SetColumn(fieldsLayout, 0);
	            global::Microsoft.Maui.Controls.Grid.SetRow(fieldsLayout, 1);
	            fieldsLayout.Padding = new global::Microsoft.Maui.Thickness(0d);
	            fieldsLayout.Margin = new global::Microsoft.Maui.Thickness(0d);
	            fieldsLayout.HorizontalOptions = global::Microsoft.Maui.Controls.LayoutOptions.Fill;
	            fieldsLayout.SetBinding(global::Microsoft.Maui.Controls.BindableLayout.ItemsSourceProperty, new global::Microsoft.Maui.Controls.Binding("DynamicDataCollection"));
	            fieldsLayout.SetValue(global::Microsoft.Maui.Controls.BindableLayout.ItemTemplateSelectorProperty, FindResource("DynamicFormFieldDataTemplateSelector"));
	            grid.Children.Add(fieldsLayout);

	            border.Content = grid;
	            return border;
	        }

	        private static object FindResource(string key)
	        {
	            object value = null;
	            global::Microsoft.Maui.Controls.Application.Current?.Resources.TryGetValue(key, out value);
	            return value;
	        }
	    }
	}
}
