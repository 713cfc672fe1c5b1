/*
 * Declares what a view model must provide for a Telerik RadDataGrid: an object collection of
 * items, footer visibility flags, a busy flag and grid commands.
 */
using System.Collections.ObjectModel;
using System.Runtime.CompilerServices;
using Telerik.Maui.Controls;
using Telerik.Maui.Controls.DataGrid;

namespace AlnoTro.MAUI7
{
    public interface IDataGridViewModel
    {
        ObservableCollection<object> ItemsSource { get; }
        bool ShowColumnFooters { get; }
        bool ShowGroupFooters { get; }
        /// <summary>
        /// This is the only member with a setter, so code that holds just this interface can change
        /// it.
        /// </summary>
        bool IsBusy { get; set; }
        ObservableCollection<ControlCommandBase<RadDataGrid>> Commands { get; }
    }
}
