/*
 * Busy indicator: Start returns a string, while Finish and SetProgress each take a string naming
 * the loader.
 */
using System.Threading.Tasks;

namespace AlnoTro.MAUI7.Controls
{
    public interface ILoader
    {
        bool IsLoaderLoading { get; set; }
        string LoaderText { get; set; }

        Task<string> Start(string text);
        Task Finish(string key);
        Task SetProgress(string loaderId, double pct, string text);
        void HideProgress();
    }
}
