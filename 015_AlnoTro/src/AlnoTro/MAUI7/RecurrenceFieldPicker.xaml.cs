/*
 * Holds the state behind a recurrence picker field: the chosen pattern, how often it repeats, the
 * weekday or day of month, how the series ends, and its times. RecurrencePickerViewModel carries
 * the pattern values and RecurrenceEndDateViewModel the end settings, and Clone on each builds a
 * new instance from the current values. WeeklyController keeps one day entry and one click command
 * per weekday, and RecurrenceTypeController adds a visibility flag to a pattern value.
 */
using System;
using System.ComponentModel;
using System.Windows.Input;
using static AlnoTro.MAUI7.ControlTemplates;
using static AlnoTro.MAUI7.RecurrenceFieldPicker.RecurrencePickerViewModel;
using static Microsoft.Maui.ApplicationModel.Permissions;

namespace AlnoTro.MAUI7;

public partial class RecurrenceFieldPicker : Field
{
    /// <summary>
    /// Explicit values fix each member's integer, so adding or reordering members leaves existing
    /// numbers unchanged.
    /// </summary>
    public enum ERecurrencePatternType
    {
        DAILY = 0,
        ANNUALLY = 1,
        ANNUALLY_MONTH = 2,
        ANNUALLY_WEEK = 3,
        MONTHLY = 4,
        MONTHLY_DAY = 5,
        MONTHLY_WEEK = 6,
        WEEKLY = 7,
        WEEKLY_CURRENT_DAY_CHECKBOX = 8,
        WEEKLY_ALL_CHECKBOX = 9,
        WEEKLY_ALL_RADIO = 10
    }

	/// <summary>
	/// A new instance describes a weekly pattern with frequency 1, falling on Sunday and on day 1
	/// of the month.
	/// </summary>
	public class RecurrencePickerViewModel : INotifyPropertyChanged, INotifyPropertyChanging, ICloneable
	{
		public ERecurrencePatternType RecurrenceType { get; set; } = ERecurrencePatternType.WEEKLY;

		public int Frequency { get; set; } = 1;

		public DayOfWeek DayOfWeek { get; set; } = DayOfWeek.Sunday;

		public int DayOfMonth { get; set; } = 1;

		public DateOptions NumberOfOccurences { get; set; } = new DateOptions { CellLayout = DataTemplateSelectors.OptionTemplateSelector.CellLayoutTypes.TitlePressed };

		public ERecurrencePatternType EWeeklytype { get; set; } = ERecurrencePatternType.WEEKLY_CURRENT_DAY_CHECKBOX;

		/// <summary>
		/// Both times are read from the clock each time an instance is constructed, so one created
		/// at 09:15:30 holds 09:15:30 in both.
		/// </summary>
		public TimeSpan StartTime { get; set; } = DateTime.Now.TimeOfDay;

		public TimeSpan Time { get; set; } = DateTime.Now.TimeOfDay;

		public event PropertyChangingEventHandler? PropertyChanging;

		public event PropertyChangedEventHandler? PropertyChanged;

		/// <summary>
		/// Copies the eight properties by assignment. The times carry over from the source rather
		/// than being read from the clock again, and the events are not copied, so the clone starts
		/// with no subscribers.
		/// </summary>
		public object Clone()
		{
			return new RecurrencePickerViewModel
			{
				RecurrenceType = RecurrenceType,
				Frequency = Frequency,
				DayOfWeek = DayOfWeek,
				DayOfMonth = DayOfMonth,
				NumberOfOccurences = NumberOfOccurences,
				EWeeklytype = EWeeklytype,
				StartTime = StartTime,
				Time = Time
			};
		}
	}

    /// <summary>
    /// Says how a series stops: never, after a count of occurrences, or at a date and time.
    /// </summary>
    public enum EEndDateMode
    {
        ENDLESS = 0,
        BY_NUM_OCCURANCES = 1,
        BY_DATETIME = 2
    }

    public partial class RecurrenceEndDateViewModel : ICloneable
	{
		/// <summary>
		/// Copies the seven end-date settings into a new instance by assignment; any other member
		/// of this partial class keeps its default in the copy.
		/// </summary>
		public object Clone()
		{
			return new RecurrenceEndDateViewModel
			{
				EndDateSeriesEndOption = EndDateSeriesEndOption,
				EndlessOptions = EndlessOptions,
				EndlessSelectedItem = EndlessSelectedItem,
				EndDateTime = EndDateTime,
				EndDateTimeVisible = EndDateTimeVisible,
				LowerEndDateDateTime = LowerEndDateDateTime,
				UpperEndDateDateTime = UpperEndDateDateTime
			};
		}
	}

    /// <summary>
    /// Adds a plain IsVisible flag to the pattern value held by the base class.
    /// </summary>
    public class RecurrenceTypeController : PropertyChangeObject<ERecurrencePatternType>
	{
        public bool IsVisible { get; set; }
	}

	/// <summary>
	/// Each weekday entry starts unchecked with its radio button enabled. Days that share an
	/// initial get distinct labels: Sunday is U and Saturday is Sa, Tuesday is T and Thursday is
	/// Th.
	/// </summary>
	public class WeeklyController
	{
		public RecurrencePickerViewModelDay Sunday { get; set; } = new RecurrencePickerViewModelDay()
        {
            Day = DayOfWeek.Sunday,
            Text = "U",
            IsCheckedBox = false,
            RadioButtonEnabled = true,
            IsChecked = false
        };

        public RecurrencePickerViewModelDay Monday { get; set; } = new RecurrencePickerViewModelDay()
        {
            Day = DayOfWeek.Monday,
            Text = "M",
            IsCheckedBox = false,
            RadioButtonEnabled = true,
            IsChecked = false
        };

        public RecurrencePickerViewModelDay Tuesday { get; set; } = new RecurrencePickerViewModelDay()
        {
            Day = DayOfWeek.Tuesday,
            Text = "T",
            IsCheckedBox = false,
            RadioButtonEnabled = true,
            IsChecked = false
        };

        public RecurrencePickerViewModelDay Wednesday { get; set; } = new RecurrencePickerViewModelDay()
        {
            Day = DayOfWeek.Wednesday,
            Text = "W",
            IsCheckedBox = false,
            RadioButtonEnabled = true,
            IsChecked = false
        };

        public RecurrencePickerViewModelDay Thursday { get; set; } = new RecurrencePickerViewModelDay()
        {
            Day = DayOfWeek.Thursday,
            Text = "Th",
            IsCheckedBox = false,
            RadioButtonEnabled = true,
            IsChecked = false
        };

        public RecurrencePickerViewModelDay Friday { get; set; } = new RecurrencePickerViewModelDay()
        {
            Day = DayOfWeek.Friday,
            Text = "F",
            IsCheckedBox = false,
            RadioButtonEnabled = true,
            IsChecked = false
        };

        public RecurrencePickerViewModelDay Saturday { get; set; } = new RecurrencePickerViewModelDay()
        {
            Day = DayOfWeek.Saturday,
            Text = "Sa",
            IsCheckedBox = false,
            RadioButtonEnabled = true,
            IsChecked = false
        };

        public ICommand OnClickSundayCommand { get; private set; }

		public ICommand OnClickMondayCommand { get; private set; }

		public ICommand OnClickTuesdayCommand { get; private set; }

		public ICommand OnClickWednesdayCommand { get; private set; }

		public ICommand OnClickThursdayCommand { get; private set; }

		public ICommand OnClickFridayCommand { get; private set; }

		public ICommand OnClickSaturdayCommand { get; private set; }
	}
}
