/*
 * Header state for a grid: search bar placeholder and current text, the list of selected filters
 * with commands to clear or remove them, and toolbar items.
 */
using System.Collections.ObjectModel;
using System.Windows.Input;
using Telerik.Maui.Controls;
using ToolbarItem = Telerik.Maui.Controls.ToolbarItem;

namespace AlnoTro.MAUI7.Controls
{
    public interface IHeaderGrid
    {
        string SearchBarPlaceholder { get; }
        string CurrentSearch { get; set; }

        bool ContainsSelectedFilters { get; }
        ICommand ClearSelectedFiltersCommand { get; }
        ObservableCollection<ItemFilter> SelectedFilters { get; }
        ICommand RemoveFilterCommand { get; }

        ObservableCollection<ToolbarItem> ToolbarItems { get; }
    }

}
