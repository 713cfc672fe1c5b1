// The calendar page's view models and templates (missing from the repository) and the rest of the page.
using System.Collections.ObjectModel;
using System.Windows.Input;
using AlnoTro.MAUI7.Controls;
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;
using Telerik.Maui.Controls;
using Telerik.Maui.Controls.CommonFeatures;
using Telerik.Maui.Controls.Scheduler;

namespace AlnoTro.MAUI7.Views.Pages.Calendar.TelerikCalendar
{
    /// <summary>An appointment of the calendar.</summary>
    public class CustomAppointment : Appointment { }

    /// <summary>Picks the all-day or the timed appointment template.</summary>
    public class CustomAppointmentDataTemplate : DataTemplateSelector
    {
        public DataTemplate AllDayAppointmentTemplate { get; set; }
        public DataTemplate AppointmentTemplate { get; set; }

        protected override DataTemplate OnSelectTemplate(object item, BindableObject container) =>
            item is IAppointment { IsAllDay: true } || item is AppointmentNode { Occurrence.Appointment.IsAllDay: true } ? AllDayAppointmentTemplate : AppointmentTemplate;
    }

    /// <summary>The scheduler's state: its active view and the range it shows.</summary>
    public partial class SchedulerViewModel : ObservableObject
    {
        public SchedulerViewModel(RadScheduler scheduler)
        {
            Scheduler = scheduler;
        }

        public RadScheduler Scheduler { get; }

        public string ActiveView => Scheduler.ActiveView?.Title;
    }

    /// <summary>The calendar page's view model: the activities of the range shown and the scheduler's commands.</summary>
    public partial class CalendarPageViewModel : ObservableObject
    {
        [ObservableProperty] private ObservableCollection<IAppointment> appointments = new();
        [ObservableProperty] private object schedulerView;
        [ObservableProperty] private DateRange visibleRange;
        [ObservableProperty] private int activeViewDefinitionIndex;
        [ObservableProperty] private string timeRulerFormat = "{0:HH:mm}";
        [ObservableProperty] private string message;
        [ObservableProperty] private int activitiesColumn = 1;
        [ObservableProperty] private int activitiesRow = 1;
        [ObservableProperty] private string activitiesTitle = "Activities";
        [ObservableProperty] private string activitiesSubtitle;
        [ObservableProperty] private ObservableCollection<ActivityShort> activities = new();
        [ObservableProperty] private DataTemplate activityTemplate;
        [ObservableProperty] private ActivityShort selectedActivity;

        public ColumnDefinitionCollection ColumnDefinitions { get; } = new(new ColumnDefinition(GridLength.Star), new ColumnDefinition(new GridLength(300)));
        public RowDefinitionCollection RowDefinitions { get; } = new(new RowDefinition(GridLength.Auto), new RowDefinition(GridLength.Star));
        public LoaderViewModel LoaderViewModel { get; } = new();

        public ICommand AppointmentTapCommand => new RelayCommand<object>(_ => { });
        public ICommand SlotTapCommand => new RelayCommand<object>(_ => { });
        public ICommand SlotDoubleTapCommand => new RelayCommand<object>(_ => { });
        public ICommand MonthDayTapCommand => new RelayCommand<object>(_ => { });
        public ICommand MonthDayDoubleTapCommand => new RelayCommand<object>(_ => { });
    }

    public partial class CalendarPage
    {
        private RadScheduler scheduler;
        private RadToolTip resourceOccurrenceTooltip;

        private RadScheduler MainScheduler => scheduler;

        Task<bool> INavigationListener.OnBackButtonPressed() => Task.FromResult(OnBackButtonPressed());

        private static View CreateAppointmentView()
        {
            var subject = new Label { FontSize = 12, LineBreakMode = LineBreakMode.TailTruncation };
            subject.SetBinding(Label.TextProperty, "Occurrence.Appointment.Subject");
            return new RadBorder { Padding = 4, CornerRadius = new Thickness(4), BorderThickness = new Thickness(1), Content = subject };
        }

        private static View CreateAllDayAppointmentView()
        {
            var subject = new Label { FontSize = 11, FontAttributes = FontAttributes.Bold };
            subject.SetBinding(Label.TextProperty, "Occurrence.Appointment.Subject");
            return new RadBorder { Padding = 2, Content = subject };
        }
    }
}

namespace AlnoTro.MAUI7
{
    /// <summary>Sets the mouse cursor over a view (where the platform shows one).</summary>
    public static class CursorBehavior
    {
        public static readonly BindableProperty CursorProperty = BindableProperty.CreateAttached("Cursor", typeof(CursorIcon), typeof(CursorBehavior), CursorIcon.Arrow);

        public static CursorIcon GetCursor(BindableObject view) => (CursorIcon)view.GetValue(CursorProperty);

        public static void SetCursor(BindableObject view, CursorIcon value) => view.SetValue(CursorProperty, value);
    }
}

namespace AlnoTro.MAUI7.Views
{
    /// <summary>The app's log: the entries of the Log table, newest first.</summary>
    public class LogsPage : ContentPage
    {
        public LogsPage(Logs logs)
        {
            Title = "Logs";
            var list = new CollectionView { ItemTemplate = Log.ItemTemplate };
            Content = list;
            Appearing += async (s, e) =>
            {
                var all = await logs.All();
                if (all) list.ItemsSource = all.Data.OrderByDescending(l => l.Date).ToList();
            };
        }

        /// <summary>Opens the log.</summary>
        public static Task Show() => NavigationExtensions.NavigateTo(typeof(LogsPage), Champ.Core.Services.Get<LogsPage>());
    }
}
