/*
 * Joins grid, master, sync and header contracts, adding a SearchPlaceholder beside
 * SearchBarPlaceholder.
 */
namespace AlnoTro.MAUI7.Controls
{
    public interface ISearchPanelViewModel : IDataGridViewModel, IMasterViewModel, ISyncStatusGrid, IHeaderGrid
    {
        string SearchPlaceholder { get; }
    }
}
