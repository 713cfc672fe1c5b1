/*
 * Back-button hook that is awaited and returns a bool result.
 */
using System.Threading.Tasks;

namespace AlnoTro.MAUI7
{
    public interface INavigationListener
    {
        Task<bool> OnBackButtonPressed();
    }
}
