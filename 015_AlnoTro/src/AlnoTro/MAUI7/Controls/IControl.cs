/*
 * Contract for a control's lifecycle: appearing, disappearing, refresh and back navigation, all
 * awaitable.
 */
using System.Threading.Tasks;

namespace AlnoTro.MAUI7.Controls
{
    public interface IControl
    {
        Task OnAppearing();
        Task OnDisappearing();
        Task Refresh();
        Task<bool> OnNavigationBack();
    }
}
