/*
 * Read-only sync status for binding: text, in-progress flag, percent, whether the sync-required
 * button shows, and the sync command.
 */
using System.Windows.Input;
using Telerik.Maui.Controls;

namespace AlnoTro.MAUI7.Controls
{
    public interface ISyncStatusGrid
    {
        string SyncText { get; }
        bool IsSyncInProgress { get; }
        double SyncProgressPercent { get; }
        bool IsSyncRequiredButtonVisible { get; }

        ICommand SyncCommand { get; }
    }
}
