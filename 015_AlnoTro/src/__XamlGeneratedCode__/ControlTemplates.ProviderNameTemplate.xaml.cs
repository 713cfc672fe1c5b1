/*
 * Defines a data template whose view is a grid holding one bold label of size 17, bound to the
 * item's Name.
 */
using AlnoTro.MAUI7.FileStorage;

namespace __XamlGeneratedCode__
{
    [XamlCompilation(XamlCompilationOptions.Compile)]
    public partial class FirstComponent : ResourceDictionary
    {
        private static DataTemplate CreateProviderNameTemplate()
        {
            // The factory lambda runs for each templated item, so every item gets its own grid and
            // label.
            return new DataTemplate(() =>
            {
                var grid = new Grid
                {
                    HorizontalOptions = LayoutOptions.FillAndExpand
                };

                var nameLabel = new Label
                {
                    FontSize = 17,
                    FontAttributes = FontAttributes.Bold
                };
                // The binding uses the path string "Name", so it resolves against whatever object
                // is the binding context.
                nameLabel.SetBinding(Label.TextProperty, nameof(IProvider.Name));

                grid.Children.Add(nameLabel);
                return grid;
            });
        }
    }
}
