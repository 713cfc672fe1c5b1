#pragma warning disable
namespace __XamlGeneratedCode__ {
    [global::Microsoft.Maui.Controls.Xaml.XamlFilePathAttribute("Resources\\Styles\\DataTemplates.xaml")]
    [global::Microsoft.Maui.Controls.Xaml.XamlCompilationAttribute(global::Microsoft.Maui.Controls.Xaml.XamlCompilationOptions.Compile)]
    [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
    public partial class Resources_Styles_DataTemplates_xaml : global::Microsoft.Maui.Controls.ResourceDictionary {
        
        public Resources_Styles_DataTemplates_xaml() {
            this.InitializeComponent();
        }
        
        private global::Microsoft.Maui.Controls.DataTemplate CreateMetaDataFieldShortTemplate(string borderStyleKey) {
            return new global::Microsoft.Maui.Controls.DataTemplate(() => {
                var border = new global::Microsoft.Maui.Controls.Border();
                border.Padding = new global::Microsoft.Maui.Thickness(20d, 5d);
                border.Style = this.FindStyle(borderStyleKey);
                
                var grid = new global::Microsoft.Maui.Controls.Grid();
                grid.ColumnDefinitions = new global::Microsoft.Maui.Controls.ColumnDefinitionCollection(
                    new global::Microsoft.Maui.Controls.ColumnDefinition(global::Microsoft.Maui.GridLength.Star),
                    new global::Microsoft.Maui.Controls.ColumnDefinition(new global::Microsoft.Maui.GridLength(100d)));
                grid.RowDefinitions = new global::Microsoft.Maui.Controls.RowDefinitionCollection(
                    new global::Microsoft.Maui.Controls.RowDefinition(new global::Microsoft.Maui.GridLength(50d)));
                grid.ColumnSpacing = 0d;
                grid.RowSpacing = 0d;
                grid.Margin = new global::Microsoft.Maui.Thickness(0d);
                grid.Padding = new global::Microsoft.Maui.Thickness(0d);
                
                var stack = new global::Microsoft.Maui.Controls.VerticalStackLayout();
                global::Microsoft.Maui.Controls.Grid.SetColumn(stack, 0);
                stack.Margin = new global::Microsoft.Maui.Thickness(0d);
                stack.Padding = new global::Microsoft.Maui.Thickness(0d);
                stack.VerticalOptions = global::Microsoft.Maui.Controls.LayoutOptions.Center;
                
                var label = new global::Microsoft.Maui.Controls.Label();
                label.SetBinding(global::Microsoft.Maui.Controls.Label.TextProperty, nameof(global::AlnoTro.MAUI7.MetaDataFieldShort.displayName));
                label.FontSize = 14d;
                
                stack.Children.Add(label);
                grid.Children.Add(stack);
                border.Content = grid;
                return border;
            });
        }
        
        private global::Microsoft.Maui.Controls.Style FindStyle(string key) {
            if (this.TryGetValue(key, out var value))
                return (global::Microsoft.Maui.Controls.Style)value;
            var application = global::Microsoft.Maui.Controls.Application.Current;
            if (application != null && application.Resources.TryGetValue(key, out value))
                return (global::Microsoft.Maui.Controls.Style)value;
            throw new global::System.Collections.Generic.KeyNotFoundException(key);
        }
    }
}
