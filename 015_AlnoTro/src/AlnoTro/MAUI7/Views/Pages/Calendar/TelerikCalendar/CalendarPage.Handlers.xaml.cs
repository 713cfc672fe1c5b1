using Microsoft.Maui.Controls;
using SQLite;
using Telerik.Maui.Controls;
using Telerik.Maui.Controls.Compatibility;
using Telerik.Maui.Controls.CommonFeatures;
using Telerik.Maui.Controls.Scheduler;

namespace AlnoTro.MAUI7.Views.Pages.Calendar.TelerikCalendar;

public partial class CalendarPage : ContentPage, INavigationListener
{
    private readonly SchedulerViewModel _viewModel;

        public SchedulerViewModel ViewModel => _viewModel;

        public CalendarPage()
        {
            InitializeComponent();

            // Initialize the view model with the scheduler
            _viewModel = new SchedulerViewModel(MainScheduler);
            BindingContext = _viewModel;

            // Initial setup: day view for today
            scheduler.DisplayDate = DateTime.Today;
            scheduler.ViewDefinitions[0].IsSelected = true; // Triggers update via ViewDefinition's IsSelected setter

            MainScheduler.AppointmentLoadRequested += OnLoadAppointmentsRequested;

            // Add resource tooltip handler
            if (resourceOccurrenceTooltip != null)
            {
                resourceOccurrenceTooltip.ContentRequested += OnResourceTooltipContentRequested;
            }
        }

        /// <summary>
        /// Supplies the scheduler with a fresh data source each time it asks for a date range, so
        /// appointments exist only for the range being viewed. Earlier ranges are replaced rather
        /// than merged.
        /// </summary>
        private void OnLoadAppointmentsRequested(object sender, AppointmentLoadRequestedEventArgs e)
        {
            // Create appointments dynamically for the requested date range.
            var appointments = new List<CustomAppointment>();
            // The all-day bounds are cut to whole days so the loop below steps over calendar
            // dates. Both ends are included, so a single-day view with equal bounds still yields
            // one appointment.
            var startDate = e.AllDayStartDate.Date;
            var endDate = e.AllDayEndDate.Date;

            // Example: Add one appointment per day in the new range.
            for (var date = startDate; date <= endDate; date = date.AddDays(1))
            {
                // Each entry runs from 10:00 to 18:00 on its own day. For example, a three-day
                // range from the 4th to the 6th gives three eight-hour appointments, one per day.
                var startTime = date.AddHours(10);
                appointments.Add(new CustomAppointment
                {
                    Subject = $"Appointment on {date.Date:MM/dd/yyyy}",
                    Description = $"Description for {date}",
                    Location = "NYC",
                    Start = startTime,
                    End = startTime.AddHours(8),
                    Resources = new List<IResource>(){
                        new Resource
                        {
                            // The resource colour also drives the group header text colour,
                            // through the Color check in OnGroupHeaderCreated.
                            DisplayName = "Green",
                            Value = Colors.Green
                        }
                    },
                });
            }

            // Set the new data source for the scheduler.
            var dataSource = new AppointmentsDataSource();
            dataSource.Appointments.AddRange(appointments);
            // Assigning DataSource is what hands the generated appointments back to the scheduler.
            // Without it the requested range shows nothing.
            e.DataSource = dataSource;
        }

        #region INavigationListener

        public void OnNavigatedTo(object parameter = null)
        {
            // Handle navigation to page - no specific
        }

        public void OnRefresh()
        {
            // Refresh calendar data
            scheduler.ReloadData();
        }

        #endregion

        /// <summary>
        /// Only a drag that produced an edit context asks the scheduler to update the dragged
        /// occurrence. A drag without one leaves the occurrence as it was.
        /// </summary>
        private void OnDragEnded(object sender, AppointmentDragEndedEventArgs e)
        {
            if (e.EditContext != null)
            {
                // Handle the UI synchronization
                e.UpdateOccurrence = true;
            }
        }

        private void OnGroupHeaderCreated(object sender, GroupHeaderCreatedEventArgs e)
        {
            // Both casts throw InvalidCastException if the header template is not a RadBorder
            // wrapping a Label, or if the group is not a ResourceEntry. The header template and
            // grouping must keep that shape.
            Label label = (Label)((RadBorder)e.View).Content;
            ResourceEntry resource = (ResourceEntry)e.Group;

            label.Text = resource.DisplayName;
            // A resource whose Value is not a Color gets black header text instead of failing.
            label.TextColor = resource.Value is Color color ? color : Colors.Black;
        }

        // handle EntryCreated event and set header column template for ResourceEntryCollection
        private void OnEntryCreated(object sender, EntryCreatedEventArgs e)
        {
            // Only resource entry controls get the compact template. All other entry views keep
            // their default look.
            if (e.View is ResourceEntryControl control)
            {
                // The template collection is rebuilt on every EntryCreated call, so each entry
                // gets its own instance.
                control.HeaderColumns = new DataTemplateCollection()
                {
                    new DataTemplate(() =>
                    {
                        Label label = new Label();
                        label.FontSize = 10;
                        // The path assumes the entry's binding context exposes
                        // Occurrence.Appointment.Subject. If any step on that path is missing, the
                        // label stays empty rather than throwing.
                        label.SetBinding(Label.TextProperty, new Binding("Occurrence.Appointment.Subject"));
                        // These resource lookups throw KeyNotFoundException if the "Gray300" or
                        // "White" keys are missing from the application resources.
                        label.TextColor = (Color)Application.Current.Resources["Gray300"];
                        label.SetBinding(Label.TextDecorationsProperty, new Binding(nameof(ResourceEntryNode.Occurrence), source: new RelativeBindingSource(RelativeBindingSourceMode.FindAncestorBindingContext, typeof(AppointmentNode))));

                        label.LineHeight = 1;
                        // Middle truncation keeps both the start and the end of a long subject
                        // visible within the small 10-point line.
                        label.LineBreakMode = LineBreakMode.MiddleTruncation;
                        Grid grid = new Grid();
                        grid.Padding = 4;
                        grid.Children.Add(label);

                        RadBorder radBorder = new RadBorder();
                        radBorder.BackgroundColor = (Color)Application.Current.Resources["White"];
                        radBorder.BorderColor = (Color)Application.Current.Resources["Gray300"];
                        radBorder.BorderThickness = 1;
                        radBorder.CornerRadius = 4;
                        // Clipping keeps the inner grid from drawing past the rounded 4-unit
                        // corners.
                        radBorder.IsClippedToBounds = true;
                        radBorder.Content = grid;

                        return radBorder;
                    })
                };
            }
        }

        private void OnResourceOccurrenceTooltipContentRequested(object sender, TooltipContentRequestedEventArgs e)
        {        
            // Content is set only when the tooltip source carries an Occurrence. Otherwise the
            // template is left unset.
            if (e.Source.Occurrence is Occurrence occurrence)
            {
                var occurrenceTemplate = new DataTemplate(() =>
                {
                    // Create a grid that defines two columns: one for the icon and one for the text.
                    Grid grid = new Grid
                    {
                        // Default spacing between the icon and the text.
                        ColumnSpacing = 5
                    };
            
                    // Set the first column width automatically.
                    grid.ColumnDefinitions.Add(new ColumnDefinition { Width = GridLength.Auto });
            
                    // Set the second column to take the remaining space.
                    grid.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(1, GridUnitType.Star) });
            
                    // Create the FontImageSource for the tooltip icon.
                    var fontImageSource = new FontImageSource
                    {
                        Size = 20,
                        Glyph = "F",
                        Color = Color.FromArgb("#DCDFE2")
                    };

                    // Add the icon to the first column.
                    grid.Add(new Image
                    {
                        Margin = new Thickness(8, 8, 10, 8),
                        Source = fontImageSource,
                        VerticalOptions = LayoutOptions.Center
                    }, 0, 0);
        
                    // Add the text label to the second column.
                    grid.Add(new Label
                    {
                        Text = "Sample Clinic"
                    }, 1, 0);
        
                    // Return the grid as the content for the tooltip.
                    return grid;
                });
                e.ContentTemplate = occurrenceTemplate;
            }
        }

        private void OnResourceTooltipContentRequested(object sender, TooltipContentRequestedEventArgs e)
        {
            // The resource is captured by the template closure, so every view the template creates
            // shows the name of this one resource.
            var resource = e.Source.Resource;
            var resourceTemplate = new DataTemplate(() =>
            {
                Grid grid = new Grid
                {
                    ColumnSpacing = 5
                };
                grid.ColumnDefinitions.Add(new ColumnDefinition { Width = GridLength.Auto });
                grid.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(1, GridUnitType.Star) });

                // Optionally set an icon here. In this example, we use a font-based icon.
                var fontImageSource = new FontImageSource
                {
                    Glyph = "F",
                    Size = 20,
                    Color = Colors.White
                };

                // Add the icon image.
                grid.Add(new Image
                {
                    Source = fontImageSource,
                    VerticalOptions = LayoutOptions.Center,
                    Margin = new Thickness(5)
                // Add a wrapping label to display the resource's DisplayName with a white font.
                }, 0, 0);
                // The label wraps by default in the star column, which takes whatever width the
                // auto-sized icon column leaves.
                grid.Add(new Label
                {
                    Text = resource.DisplayName,
                    VerticalOptions = LayoutOptions.Center,
                    TextColor = Colors.White
                }, 1, 0);

                return grid;
            });

            // Supply our custom resource template.
            e.ContentTemplate = resourceTemplate;
        }
}
