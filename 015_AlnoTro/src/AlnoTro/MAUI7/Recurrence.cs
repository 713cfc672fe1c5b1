// The parts of the recurrence picker that are missing from the repository.
using System.Collections.ObjectModel;
using CommunityToolkit.Mvvm.ComponentModel;

namespace AlnoTro.MAUI7
{
    /// <summary>A value that tells when it changes.</summary>
    public class PropertyChangeObject<T> : ObservableObject
    {
        private T value;

        public T Value
        {
            get => value;
            set => SetProperty(ref this.value, value);
        }
    }

    /// <summary>The options of a date choice and how their cells look.</summary>
    public class DateOptions
    {
        public DataTemplateSelectors.OptionTemplateSelector.CellLayoutTypes CellLayout { get; set; }
        public ObservableCollection<string> Options { get; set; } = new();
        public string SelectedOption { get; set; }
    }

    public partial class RecurrenceFieldPicker
    {
        /// <summary>How the series ends.</summary>
        public partial class RecurrenceEndDateViewModel
        {
            public EEndDateMode EndDateSeriesEndOption { get; set; }
            public ObservableCollection<string> EndlessOptions { get; set; } = new();
            public string EndlessSelectedItem { get; set; }
            public DateTime EndDateTime { get; set; } = DateTime.Today.AddMonths(1);
            public bool EndDateTimeVisible { get; set; }
            public DateTime LowerEndDateDateTime { get; set; } = DateTime.Today;
            public DateTime UpperEndDateDateTime { get; set; } = DateTime.Today.AddYears(10);
        }

        public RecurrenceFieldPicker() : base("recurrence", "Recurrence", null) { }

        public RecurrencePickerViewModel Pattern { get; set; } = new();
        public RecurrenceEndDateViewModel EndDate { get; set; } = new();

        /// <summary>Whether the series recurs (a pattern is picked).</summary>
        public bool IsRecurring { get; set; }

        public Task<bool> IsSet() => Task.FromResult(IsRecurring);
    }
}

namespace AlnoTro.MAUI7.DataTemplateSelectors
{
    public class OptionTemplateSelector
    {
        public enum CellLayoutTypes
        {
            Title,
            TitlePressed,
            TitleAndDescription
        }
    }
}
