/*
 * Menu binding: an observable list of MenuItem entries and one click command.
 */
using System.Collections.ObjectModel;
using System.Windows.Input;

namespace AlnoTro.MAUI7.Views
{
    public interface IMenuViewModel
    {
        ObservableCollection<MenuItem> MenuItems { get; }
        ICommand OnClickCommand { get; }
    }
}
