/*
 * View-model side of a loader: bindable busy flag, text, progress and its visibility; unlike
 * ILoader, LoaderFinish and SetProgress take no key.
 */
using System.Threading.Tasks;

namespace AlnoTro.MAUI7.Controls
{
    public interface ILoaderViewModel
    {
        bool IsLoaderLoading { get; set; }
        bool IsLoaderProgressVisible { get; set; }
        string LoaderText { get; set; }
        double LoaderProgress { get; set; }

        Task<string> LoaderStart(string text);
        Task LoaderFinish();
        Task SetProgress(double pct, string text);
    }

}
