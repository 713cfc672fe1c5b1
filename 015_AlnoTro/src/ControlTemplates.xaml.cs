[Microsoft.Maui.Controls.Xaml.XamlFilePathAttribute("Resources\\Styles\\ControlTemplates.xaml")]
[Microsoft.Maui.Controls.Xaml.XamlCompilationAttribute(Microsoft.Maui.Controls.Xaml.XamlCompilationOptions.Compile)]
public partial class ControlTemplates : Microsoft.Maui.Controls.ResourceDictionary {
  public ControlTemplates() {
     // Fills this dictionary with the templates declared in the XAML file; without this call it
     // stays empty.
     InitializeComponent();
  }
}
