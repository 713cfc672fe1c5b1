/*
 * Tile view model joining master, sync and header contracts with template and selection.
 */
using Microsoft.Maui.Controls;

namespace AlnoTro.MAUI7.Controls
{
    public interface ITilesViewModel : IMasterViewModel, ISyncStatusGrid, IHeaderGrid
    {
        DataTemplate ItemTemplate { get; }
        object SelectedItem { get; set; }
    }
}
