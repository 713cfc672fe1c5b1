/*
 * Builds the file-saver view in code: a provider picker, a current-directory label, a list of
 * items, a filename entry and a save button, stacked in a five-row grid. Every binding sets only a
 * property path with no source, so each resolves against whatever BindingContext the view
 * inherits.
 */
using Microsoft.Maui.Controls;
using AlnoTro.MAUI7.FileStorage;

namespace AlnoTro.MAUI8.Resources.Styles;

public partial class ControlTemplates : ResourceDictionary
{
    private static View CreateFileSaverContent()
    {
        var providers = new Picker();
        providers.SetBinding(Picker.ItemsSourceProperty, nameof(FileSaverViewModel.Providers));
        providers.SetBinding(Picker.SelectedItemProperty, nameof(FileSaverViewModel.CurrentProvider));

        var currentDirectory = new Label();
        // A dotted path reads Name from the CurrentDirectory object, so nameof cannot express it
        // as one name.
        currentDirectory.SetBinding(Label.TextProperty, "CurrentDirectory.Name");

        var items = new CollectionView { SelectionMode = SelectionMode.Single };
        items.SetBinding(ItemsView.ItemsSourceProperty, nameof(FileSaverViewModel.Items));
        items.SetBinding(SelectableItemsView.SelectedItemProperty, nameof(FileSaverViewModel.SelectedFileSystemObject));

        var filename = new Entry();
        filename.SetBinding(Entry.TextProperty, nameof(FileSaverViewModel.Filename));

        var save = new Button();
        save.SetBinding(Button.CommandProperty, nameof(FileSaverViewModel.SaveCommand));

        // Only the third row is star-sized, so the item list takes the leftover height and the
        // other rows fit their content.
        var layout = new Grid
        {
            RowDefinitions =
            {
                new RowDefinition(GridLength.Auto),
                new RowDefinition(GridLength.Auto),
                new RowDefinition(GridLength.Star),
                new RowDefinition(GridLength.Auto),
                new RowDefinition(GridLength.Auto)
            }
        };
        // Grid.Add takes the column first and then the row, so every control sits in column zero.
        layout.Add(providers, 0, 0);
        layout.Add(currentDirectory, 0, 1);
        layout.Add(items, 0, 2);
        layout.Add(filename, 0, 3);
        layout.Add(save, 0, 4);
        return layout;
    }
}
