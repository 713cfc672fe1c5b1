/*
 * One notification entry with a category, text, date, menu items and a busy flag, plus OnCleared,
 * a settable callback that returns a Task.
 */
using System;
using System.Collections.ObjectModel;
using System.Threading.Tasks;

namespace AlnoTro.MAUI7
{
    public interface INotification
    {
        string Category { get; }
        string Text { get; }
        DateTime Date { get; }
        ObservableCollection<MenuItem> Menu { get; }
        bool IsWorking { get; }
        Func<Task> OnCleared { get; set; }
    }
}
