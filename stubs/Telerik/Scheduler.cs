// Stands in for Telerik's MAUI Scheduler (not served by NuGet): a scheduler holding its appointments,
// view definitions and commands, and raising its events, without drawing a calendar.
using System.Collections;
using System.Collections.ObjectModel;
using System.Windows.Input;
using Telerik.Maui.Controls.Scheduler;

[assembly: XmlnsDefinition("http://schemas.telerik.com/2022/xaml/maui", "Telerik.Maui.Controls")]
[assembly: XmlnsDefinition("http://schemas.telerik.com/2022/xaml/maui", "Telerik.Maui.Controls.Scheduler")]
[assembly: XmlnsDefinition("http://schemas.telerik.com/2022/xaml/maui", "Telerik.Maui.Controls.DataGrid")]

namespace Telerik.Maui.Controls
{
    public partial interface IStyleSelector
    {
        Style SelectStyle(object item, BindableObject container);
    }

    /// <summary>A scheduler over its appointments, one of its view definitions active.</summary>
    public partial class RadScheduler : View
    {
        public static readonly BindableProperty AppointmentsSourceProperty = BindableProperty.Create(nameof(AppointmentsSource), typeof(IEnumerable), typeof(RadScheduler));
        public static readonly BindableProperty AppointmentTapCommandProperty = BindableProperty.Create(nameof(AppointmentTapCommand), typeof(ICommand), typeof(RadScheduler));
        public static readonly BindableProperty SlotTapCommandProperty = BindableProperty.Create(nameof(SlotTapCommand), typeof(ICommand), typeof(RadScheduler));
        public static readonly BindableProperty SlotDoubleTapCommandProperty = BindableProperty.Create(nameof(SlotDoubleTapCommand), typeof(ICommand), typeof(RadScheduler));
        public static readonly BindableProperty MonthDayTapCommandProperty = BindableProperty.Create(nameof(MonthDayTapCommand), typeof(ICommand), typeof(RadScheduler));
        public static readonly BindableProperty MonthDayDoubleTapCommandProperty = BindableProperty.Create(nameof(MonthDayDoubleTapCommand), typeof(ICommand), typeof(RadScheduler));
        public static readonly BindableProperty VisibleRangeProperty = BindableProperty.Create(nameof(VisibleRange), typeof(DateRange), typeof(RadScheduler), null, BindingMode.TwoWay);
        public static readonly BindableProperty ActiveViewDefinitionIndexProperty = BindableProperty.Create(nameof(ActiveViewDefinitionIndex), typeof(int), typeof(RadScheduler), 0,
            propertyChanged: (b, o, n) => ((RadScheduler)b).Load());
        public static readonly BindableProperty DisplayDateProperty = BindableProperty.Create(nameof(DisplayDate), typeof(DateTime), typeof(RadScheduler), DateTime.Today,
            propertyChanged: (b, o, n) => ((RadScheduler)b).Load());

        public RadScheduler()
        {
            ViewDefinitions.CollectionChanged += (s, e) =>
            {
                foreach (var view in e.NewItems?.OfType<ViewDefinitionBase>() ?? [])
                    view.Owner = this;
            };
            // Shown on its page, it asks for the range it shows.
            Loaded += (s, e) => Load();
        }

        public IEnumerable AppointmentsSource { get => (IEnumerable)GetValue(AppointmentsSourceProperty); set => SetValue(AppointmentsSourceProperty, value); }
        public ICommand AppointmentTapCommand { get => (ICommand)GetValue(AppointmentTapCommandProperty); set => SetValue(AppointmentTapCommandProperty, value); }
        public ICommand SlotTapCommand { get => (ICommand)GetValue(SlotTapCommandProperty); set => SetValue(SlotTapCommandProperty, value); }
        public ICommand SlotDoubleTapCommand { get => (ICommand)GetValue(SlotDoubleTapCommandProperty); set => SetValue(SlotDoubleTapCommandProperty, value); }
        public ICommand MonthDayTapCommand { get => (ICommand)GetValue(MonthDayTapCommandProperty); set => SetValue(MonthDayTapCommandProperty, value); }
        public ICommand MonthDayDoubleTapCommand { get => (ICommand)GetValue(MonthDayDoubleTapCommandProperty); set => SetValue(MonthDayDoubleTapCommandProperty, value); }
        public DateRange VisibleRange { get => (DateRange)GetValue(VisibleRangeProperty); set => SetValue(VisibleRangeProperty, value); }
        public int ActiveViewDefinitionIndex { get => (int)GetValue(ActiveViewDefinitionIndexProperty); set => SetValue(ActiveViewDefinitionIndexProperty, value); }
        public DateTime DisplayDate { get => (DateTime)GetValue(DisplayDateProperty); set => SetValue(DisplayDateProperty, value); }

        public ObservableCollection<ViewDefinitionBase> ViewDefinitions { get; } = new();
        public Style HeaderBorderStyle { get; set; }
        public Style HeaderLabelStyle { get; set; }
        public Style IncreaseVisibleRangeButtonStyle { get; set; }
        public Style DecreaseVisibleRangeButtonStyle { get; set; }
        public Style TodayButtonStyle { get; set; }
        public Style HeaderIndicatorLabelStyle { get; set; }
        public Style ViewDefinitionHeaderItemStyle { get; set; }
        public Style ActiveViewDefinitionHeaderItemStyle { get; set; }
        public DataTemplate AppointmentTemplate { get; set; }
        public IStyleSelector AppointmentStyleSelector { get; set; }

        /// <summary>Asks for the appointments of the visible range where none are bound.</summary>
        public event EventHandler<AppointmentLoadRequestedEventArgs> AppointmentLoadRequested;

        /// <summary>The appointments of the visible range the last load got.</summary>
        public IList<IAppointment> LoadedAppointments { get; private set; } = [];

        public ViewDefinitionBase ActiveView => ActiveViewDefinitionIndex >= 0 && ActiveViewDefinitionIndex < ViewDefinitions.Count ? ViewDefinitions[ActiveViewDefinitionIndex] : null;

        internal void Select(ViewDefinitionBase view)
        {
            var index = ViewDefinitions.IndexOf(view);
            if (index >= 0) ActiveViewDefinitionIndex = index;
            Load();
        }

        /// <summary>Loads the appointments of the visible range again.</summary>
        public void ReloadData() => Load();

        private void Load()
        {
            var days = ActiveView?.DaysShown ?? 1;
            var start = DisplayDate.Date;
            VisibleRange = new DateRange(start, start.AddDays(days).AddTicks(-1));
            if (AppointmentLoadRequested == null) return;
            var args = new AppointmentLoadRequestedEventArgs(start, start.AddDays(days - 1));
            AppointmentLoadRequested(this, args);
            LoadedAppointments = args.DataSource?.Appointments.ToList() ?? [];
        }
    }

    public static partial class RadSchedulerExtensions
    {
        public static readonly BindableProperty ViewProperty = BindableProperty.CreateAttached("View", typeof(object), typeof(RadSchedulerExtensions), null);
    }

    public partial class DataTemplateCollection : List<DataTemplate> { }
}

namespace Telerik.Maui.Controls.Scheduler
{
    public partial class DateRange(DateTime from, DateTime to)
    {
        public DateTime From { get; } = from;
        public DateTime To { get; } = to;
    }

    public partial interface IAppointment
    {
        string Subject { get; }
        DateTime Start { get; }
        DateTime End { get; }
        bool IsAllDay { get; }
    }

    public partial interface IResource
    {
        string DisplayName { get; }
        object Value { get; }
    }

    public partial class Resource : IResource
    {
        public string DisplayName { get; set; }
        public object Value { get; set; }
    }

    public partial class Appointment : IAppointment
    {
        public string Subject { get; set; }
        public string Description { get; set; }
        public string Location { get; set; }
        public DateTime Start { get; set; }
        public DateTime End { get; set; }
        public bool IsAllDay { get; set; }
        public List<IResource> Resources { get; set; } = new();
    }

    public partial class Occurrence(IAppointment appointment)
    {
        public IAppointment Appointment { get; } = appointment;
        public DateTime Start => Appointment.Start;
        public DateTime End => Appointment.End;
    }

    public partial class AppointmentNode(Occurrence occurrence, IResource resource)
    {
        public Occurrence Occurrence { get; } = occurrence;
        public IResource Resource { get; } = resource;
    }

    public partial class AppointmentsDataSource
    {
        public List<IAppointment> Appointments { get; } = new();
    }

    public partial class AppointmentLoadRequestedEventArgs(DateTime allDayStartDate, DateTime allDayEndDate) : EventArgs
    {
        public DateTime AllDayStartDate { get; } = allDayStartDate;
        public DateTime AllDayEndDate { get; } = allDayEndDate;
        public AppointmentsDataSource DataSource { get; set; }
    }

    public partial class AppointmentDragEndedEventArgs(object editContext) : EventArgs
    {
        public object EditContext { get; } = editContext;
        public bool UpdateOccurrence { get; set; }
    }

    public partial class GroupHeaderCreatedEventArgs(View view, object group) : EventArgs
    {
        public View View { get; } = view;
        public object Group { get; } = group;
    }

    public partial class EntryCreatedEventArgs(View view) : EventArgs
    {
        public View View { get; } = view;
    }

    public partial class ResourceEntry : IResource
    {
        public string DisplayName { get; set; }
        public object Value { get; set; }
    }

    public partial class ResourceEntryNode(Occurrence occurrence)
    {
        public Occurrence Occurrence { get; } = occurrence;
    }

    public partial class ResourceEntryControl : ContentView
    {
        public DataTemplateCollection HeaderColumns { get; set; }
    }

    /// <summary>How the scheduler shows its days.</summary>
    public abstract partial class ViewDefinitionBase : BindableObject
    {
        private bool isSelected;

        internal RadScheduler Owner { get; set; }

        public string Title { get; set; }

        /// <summary>Selecting a view makes it the scheduler's active one.</summary>
        public bool IsSelected
        {
            get => isSelected;
            set
            {
                isSelected = value;
                if (value) Owner?.Select(this);
            }
        }

        internal abstract int DaysShown { get; }
    }

    public abstract partial class MultidayViewDefinitionBase : ViewDefinitionBase
    {
        public static readonly BindableProperty TimeRulerMajorTickStringFormatProperty = BindableProperty.Create(nameof(TimeRulerMajorTickStringFormat), typeof(string), typeof(MultidayViewDefinitionBase), "{0:HH:mm}");

        public string TimeRulerMajorTickStringFormat { get => (string)GetValue(TimeRulerMajorTickStringFormatProperty); set => SetValue(TimeRulerMajorTickStringFormatProperty, value); }
        public Style TimeRulerLabelStyle { get; set; }
    }

    public partial class DayViewDefinition : MultidayViewDefinitionBase
    {
        internal override int DaysShown => 1;
    }

    public partial class MultidayViewDefinition : MultidayViewDefinitionBase
    {
        public int VisibleDays { get; set; } = 1;
        internal override int DaysShown => VisibleDays;
    }

    public partial class WeekViewDefinition : MultidayViewDefinitionBase
    {
        public bool IsWeekendVisible { get; set; } = true;
        internal override int DaysShown => IsWeekendVisible ? 7 : 5;
    }

    public partial class MonthViewDefinition : ViewDefinitionBase
    {
        internal override int DaysShown => 42;
    }
}

namespace Telerik.Maui.Controls.CommonFeatures
{
    using Telerik.Maui.Controls.Scheduler;

    /// <summary>A popup tip shown over a part of a control.</summary>
    public partial class RadToolTip : BindableObject
    {
        public event EventHandler<TooltipContentRequestedEventArgs> ContentRequested;

        public void RequestContent(TooltipContentRequestedEventArgs args) => ContentRequested?.Invoke(this, args);
    }

    public partial class TooltipContentRequestedEventArgs(AppointmentNode source) : EventArgs
    {
        public AppointmentNode Source { get; } = source;
        public DataTemplate ContentTemplate { get; set; }
    }
}
