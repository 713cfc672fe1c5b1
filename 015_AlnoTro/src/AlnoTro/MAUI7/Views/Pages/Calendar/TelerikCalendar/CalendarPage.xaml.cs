/*
 * Builds the calendar page in code: a grid sized by the view model holds a header, loader overlay,
 * a Telerik scheduler with five views, a message box bound to Message, and an activities list with
 * sync status. Styles and templates come from FindStaticResource.
 */
using Telerik.Maui.Controls;
using Microsoft.Maui.Layouts;
using Microsoft.Maui.Controls.Shapes;
using AlnoTro.MAUI7.Controls;
using Telerik.Maui.Controls.Scheduler;
using System.Globalization;
using CommunityToolkit.Maui.Markup.LeftToRight;
using CommunityToolkit.Maui.Markup;
using Microsoft.Maui.Controls.Hosting;
using Microsoft.Maui.Controls.Xaml;
using System;
using Microsoft.Maui.Platform;
using Microsoft.Maui.Dispatching;
using Telerik.Maui.Data;
using Microsoft.Maui.Controls.Internals;
using System.Resources;
using CommunityToolkit.Maui.Storage;
using Folder = CommunityToolkit.Maui.Storage.Folder;
using System.Diagnostics.CodeAnalysis;
using Microsoft.Maui.Devices.Sensors;

namespace AlnoTro.MAUI7.Views.Pages.Calendar.TelerikCalendar;

public partial class CalendarPage : ContentPage, INavigationListener
{
    /// <summary>
    /// The template selector must be added to Resources before the scheduler looks up
    /// "CustomAppointmentTemplate".
    /// </summary>
    private void InitializeComponent()
    {
        Padding = new Thickness(30, 0);
        NavigationPage.SetTitleView(this, new NavigationTitleBar());

        var appointmentTemplateSelector = new CustomAppointmentDataTemplate
        {
            AllDayAppointmentTemplate = new DataTemplate(CreateAllDayAppointmentView),
            AppointmentTemplate = new DataTemplate(CreateAppointmentView)
        };
        Resources.Add("CustomAppointmentTemplate", appointmentTemplateSelector);

        var mainGrid = new Grid();
        mainGrid.SetBinding(Grid.ColumnDefinitionsProperty, nameof(CalendarPageViewModel.ColumnDefinitions));
        mainGrid.SetBinding(Grid.RowDefinitionsProperty, nameof(CalendarPageViewModel.RowDefinitions));
        mainGrid.VerticalOptions = LayoutOptions.FillAndExpand;
        mainGrid.RowSpacing = 7;
        mainGrid.Margin = new Thickness(0, 0, 0, 0);

        var headerGrid = new HeaderGrid();
        Grid.SetColumn(headerGrid, 0);
        Grid.SetRow(headerGrid, 0);
        Grid.SetColumnSpan(headerGrid, 3);
        mainGrid.Children.Add(headerGrid);

        var pageLoader = new PageLoader();
        Grid.SetColumn(pageLoader, 0);
        Grid.SetRow(pageLoader, 0);
        Grid.SetColumnSpan(pageLoader, 1);
        Grid.SetRowSpan(pageLoader, 2);
        pageLoader.ZIndex = 3;
        pageLoader.VerticalOptions = LayoutOptions.Center;
        pageLoader.HorizontalOptions = LayoutOptions.Fill;
        pageLoader.SetBinding(BindableObject.BindingContextProperty, nameof(CalendarPageViewModel.LoaderViewModel));
        mainGrid.Children.Add(pageLoader);

        scheduler = new RadScheduler
        {
            AutomationId = "Scheduler",
            Margin = new Thickness(0)
        };
        Grid.SetColumn(scheduler, 0);
        Grid.SetRow(scheduler, 1);
        scheduler.ZIndex = 1;
        scheduler.SetBinding(RadScheduler.AppointmentsSourceProperty, nameof(CalendarPageViewModel.Appointments));
        scheduler.HeaderBorderStyle = FindStaticResource<Style>("SchedulerHeaderBorderStyle");
        scheduler.SetBinding(RadSchedulerExtensions.ViewProperty,
            new Binding(nameof(CalendarPageViewModel.SchedulerView),
                source: new RelativeBindingSource(RelativeBindingSourceMode.FindAncestorBindingContext, typeof(CalendarPageViewModel))));
        scheduler.HeaderLabelStyle = FindStaticResource<Style>("SchedulerHeaderLabelStyle");
        scheduler.IncreaseVisibleRangeButtonStyle = FindStaticResource<Style>("SchedulerIncreaseVisibleRangeButtonStyle");
        scheduler.DecreaseVisibleRangeButtonStyle = FindStaticResource<Style>("SchedulerDecreaseVisibleRangeButtonStyle");
        scheduler.TodayButtonStyle = FindStaticResource<Style>("SchedulerTodayButtonStyle");
        scheduler.HeaderIndicatorLabelStyle = FindStaticResource<Style>("SchedulerHeaderIndicatorLabelStyle");
        scheduler.ViewDefinitionHeaderItemStyle = FindStaticResource<Style>("SchedulerViewDefinitionHeaderItemStyle");
        scheduler.ActiveViewDefinitionHeaderItemStyle = FindStaticResource<Style>("SchedulerActiveViewDefinitionHeaderItemStyle");
        scheduler.AppointmentTemplate = FindStaticResource<DataTemplate>("CustomAppointmentTemplate");
        scheduler.SetBinding(RadScheduler.AppointmentTapCommandProperty, nameof(CalendarPageViewModel.AppointmentTapCommand));
        scheduler.SetBinding(RadScheduler.SlotTapCommandProperty, nameof(CalendarPageViewModel.SlotTapCommand));
        scheduler.SetBinding(RadScheduler.SlotDoubleTapCommandProperty, nameof(CalendarPageViewModel.SlotDoubleTapCommand));
        scheduler.SetBinding(RadScheduler.MonthDayTapCommandProperty, nameof(CalendarPageViewModel.MonthDayTapCommand));
        scheduler.SetBinding(RadScheduler.MonthDayDoubleTapCommandProperty, nameof(CalendarPageViewModel.MonthDayDoubleTapCommand));
        scheduler.SetBinding(RadScheduler.VisibleRangeProperty, new Binding(nameof(CalendarPageViewModel.VisibleRange), BindingMode.TwoWay));
        scheduler.AppointmentStyleSelector = FindStaticResource<IStyleSelector>("AppointmentStyleSelector");
        scheduler.SetBinding(RadScheduler.ActiveViewDefinitionIndexProperty, nameof(CalendarPageViewModel.ActiveViewDefinitionIndex));

        var dayView = new DayViewDefinition
        {
            Title = "Day",
            TimeRulerLabelStyle = FindStaticResource<Style>("TimeRulerLabelStyle")
        };
        dayView.SetBinding(MultidayViewDefinitionBase.TimeRulerMajorTickStringFormatProperty, nameof(CalendarPageViewModel.TimeRulerFormat));
        scheduler.ViewDefinitions.Add(dayView);

        var threeDayView = new MultidayViewDefinition
        {
            VisibleDays = 3,
            Title = "3 Days",
            TimeRulerLabelStyle = FindStaticResource<Style>("TimeRulerLabelStyle")
        };
        threeDayView.SetBinding(MultidayViewDefinitionBase.TimeRulerMajorTickStringFormatProperty, nameof(CalendarPageViewModel.TimeRulerFormat));
        scheduler.ViewDefinitions.Add(threeDayView);

        var workWeekView = new WeekViewDefinition
        {
            Title = "Work Week",
            IsWeekendVisible = false,
            TimeRulerLabelStyle = FindStaticResource<Style>("TimeRulerLabelStyle")
        };
        workWeekView.SetBinding(MultidayViewDefinitionBase.TimeRulerMajorTickStringFormatProperty, nameof(CalendarPageViewModel.TimeRulerFormat));
        scheduler.ViewDefinitions.Add(workWeekView);

        var weekView = new WeekViewDefinition
        {
            Title = "Week",
            TimeRulerLabelStyle = FindStaticResource<Style>("TimeRulerLabelStyle")
        };
        weekView.SetBinding(MultidayViewDefinitionBase.TimeRulerMajorTickStringFormatProperty, nameof(CalendarPageViewModel.TimeRulerFormat));
        scheduler.ViewDefinitions.Add(weekView);

        var monthView = new MonthViewDefinition
        {
            Title = "Month"
        };
        scheduler.ViewDefinitions.Add(monthView);

        mainGrid.Children.Add(scheduler);

        var messageBorder = new RadBorder();
        Grid.SetColumn(messageBorder, 0);
        Grid.SetRow(messageBorder, 1);
        messageBorder.ZIndex = 20;
        messageBorder.WidthRequest = 200;
        messageBorder.HeightRequest = 200;
        messageBorder.VerticalOptions = LayoutOptions.Center;
        messageBorder.HorizontalOptions = LayoutOptions.Center;
        messageBorder.BackgroundColor = FindStaticResource<Color>("MessageBackgroundColor");
        messageBorder.CornerRadius = new Thickness(7);
        messageBorder.BorderColor = FindStaticResource<Color>("MessageBorderColor");
        messageBorder.BorderThickness = new Thickness(0.5);
        messageBorder.SetBinding(VisualElement.IsVisibleProperty,
            new Binding(nameof(CalendarPageViewModel.Message),
                converter: FindStaticResource<IValueConverter>("StringToBoolConverter")));

        var messageLabel = new Label();
        messageLabel.SetBinding(Label.TextProperty, nameof(CalendarPageViewModel.Message));
        messageLabel.FontSize = 20;
        messageLabel.HorizontalOptions = LayoutOptions.Center;
        messageLabel.HorizontalTextAlignment = TextAlignment.Center;
        messageLabel.VerticalOptions = LayoutOptions.Center;
        messageBorder.Content = messageLabel;
        mainGrid.Children.Add(messageBorder);

        var activitiesGrid = new Grid();
        activitiesGrid.SetBinding(Grid.ColumnProperty, nameof(CalendarPageViewModel.ActivitiesColumn));
        activitiesGrid.SetBinding(Grid.RowProperty, nameof(CalendarPageViewModel.ActivitiesRow));
        activitiesGrid.ColumnDefinitions = new ColumnDefinitionCollection(new ColumnDefinition(GridLength.Star));
        activitiesGrid.RowDefinitions = new RowDefinitionCollection(
            new RowDefinition(new GridLength(30)),
            new RowDefinition(GridLength.Star),
            new RowDefinition(new GridLength(30)));
        activitiesGrid.Padding = new Thickness(7, 0);

        var activitiesHeaderLabel = new Label();
        Grid.SetColumn(activitiesHeaderLabel, 0);
        Grid.SetRow(activitiesHeaderLabel, 0);
        activitiesHeaderLabel.Text = string.Empty;
        activitiesHeaderLabel.HorizontalOptions = LayoutOptions.StartAndExpand;
        activitiesHeaderLabel.HorizontalTextAlignment = TextAlignment.Start;
        activitiesHeaderLabel.VerticalOptions = LayoutOptions.Center;
        activitiesHeaderLabel.FontSize = 16;

        var activitiesHeaderText = new FormattedString();
        var titleSpan = new Span();
        titleSpan.SetBinding(Span.TextProperty, nameof(CalendarPageViewModel.ActivitiesTitle));
        titleSpan.TextColor = FindStaticResource<Color>("PrimaryTextColor");
        activitiesHeaderText.Spans.Add(titleSpan);
        var subtitleSpan = new Span();
        subtitleSpan.SetBinding(Span.TextProperty, nameof(CalendarPageViewModel.ActivitiesSubtitle));
        subtitleSpan.TextColor = FindStaticResource<Color>("SecondaryTextColor");
        activitiesHeaderText.Spans.Add(subtitleSpan);
        activitiesHeaderLabel.FormattedText = activitiesHeaderText;
        activitiesGrid.Children.Add(activitiesHeaderLabel);

        var activitiesView = new CollectionView();
        Grid.SetColumn(activitiesView, 0);
        Grid.SetRow(activitiesView, 1);
        activitiesView.SetBinding(ItemsView.ItemsSourceProperty, nameof(CalendarPageViewModel.Activities));
        activitiesView.SelectionMode = Microsoft.Maui.Controls.SelectionMode.Single;
        activitiesView.EmptyView = "No activities";
        activitiesView.ItemSizingStrategy = Microsoft.Maui.Controls.ItemSizingStrategy.MeasureAllItems;
        activitiesView.SetBinding(ItemsView.ItemTemplateProperty, nameof(CalendarPageViewModel.ActivityTemplate));
        activitiesView.SetBinding(SelectableItemsView.SelectedItemProperty, nameof(CalendarPageViewModel.SelectedActivity));
        activitiesGrid.Children.Add(activitiesView);

        var syncStatusGrid = new SyncStatusGrid();
        Grid.SetColumn(syncStatusGrid, 0);
        Grid.SetRow(syncStatusGrid, 2);
        syncStatusGrid.HorizontalOptions = LayoutOptions.FillAndExpand;
        syncStatusGrid.VerticalOptions = LayoutOptions.FillAndExpand;
        activitiesGrid.Children.Add(syncStatusGrid);

        mainGrid.Children.Add(activitiesGrid);

        Content = mainGrid;
    }

    private T FindStaticResource<T>(string key)
    {
        // Page resources are checked first, then application resources; a wrong type throws on
        // cast.
        if (Resources.TryGetValue(key, out var value))
            return (T)value;

        if (Application.Current != null && Application.Current.Resources.TryGetValue(key, out value))
            return (T)value;

        // A missing key yields default, null for styles, templates and converters.
        return default;
    }
}
