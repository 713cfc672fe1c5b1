/*
 * View-model contract for a paged, selectable list screen that also extends ISyncStatusGrid and
 * IHeaderGrid. It exposes paging state and commands, multi-select flags, a continue button,
 * bindable ItemsSource and SelectedItems collections, a loader and the main layout columns.
 * OnAppearing, Refresh and OnDisappearing are the awaited lifecycle calls.
 */
using System.Collections.ObjectModel;
using System.Threading.Tasks;
using System.Windows.Input;
using AlnoTro.MAUI7.Controls;
using Microsoft.Maui.Controls;

namespace AlnoTro.MAUI7
{
    public interface IMasterViewModel : ISyncStatusGrid, IHeaderGrid
    {
        string Title { get; }
        ImageSource IconImageSource { get; }
        bool IsFirstPage { get; }
        bool IsLastPage { get; }
        ICommand PreviousPageCommand { get; }
        ICommand NextPageCommand { get; }
        ICommand ContinueButtonCommand { get; }
        string CurrentPageDisplay { get; }
        string TotalItemsText { get; }
        ControlTemplate HeaderGridControlTemplate { get; }
        DataTemplate SelectedItemsDataTemplate { get; }
        bool IsMultiSelectEnabled { get; }
        bool IsMultiDeleteButtonEnabled { get; }
        /// <summary>
        /// Only IsMultiSelectButtonVisible and IsMultiSelectMenuVisible have setters; every other
        /// member is read-only through this interface.
        /// </summary>
        bool IsMultiSelectButtonVisible { get; set; }
        bool IsMultiSelectMenuVisible { get; set; }
        string ContinueButtonText { get; }
        bool IsContinueButtonVisible { get; }
        bool IsContinueButtonEnabled { get; }
        /// <summary>
        /// Both collections hold object, so views can bind to them without knowing the item type.
        /// </summary>
        ObservableCollection<object> ItemsSource { get; }
        ObservableCollection<object> SelectedItems { get; }
        LoaderViewModel Loader { get; }
        int SelectedItemsTotal { get; }
        Task OnAppearing();
        Task Refresh();
        Task OnDisappearing();
        Task WithExhaustiveSearch(string search);
        double MainColumnsSpacing { get; }
        ColumnDefinitionCollection MainColumns { get; }
    }
}
