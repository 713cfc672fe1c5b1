// The setup wizard's preferences, Act! task types and field metadata stores (missing from the repository).
using System.Windows.Input;
using Champ.Core;
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;

namespace AlnoTro.MAUI7.MergeAdmin
{
    public class MergeAdminProfiles { }
}

namespace AlnoTro.MAUI7
{
    /// <summary>The defaults a new activity of a task type gets.</summary>
    public class TaskTypePreferences
    {
        public int duration { get; set; } = 30;
        public bool isAllDayEvent { get; set; }
    }

    /// <summary>An Act! task (activity) type.</summary>
    public class TaskType : ActItem<TaskTypeShort>
    {
        public string name { get; set; }
        public int defaultDuration { get; set; } = 30;
        public bool isAllDayEvent { get; set; }

        protected override DatabaseAbstract GetDatabase() => ActivitiesDatabase.INSTANCE.Value;

        public override string GetName() => name;

        public TaskTypePreferences GetDefaultPreferences() => new() { duration = defaultDuration, isAllDayEvent = isAllDayEvent };

        public override Task<TaskTypeShort> ToShort() => Task.FromResult(new TaskTypeShort { Id = Id, ActId = id, Name = name });
    }

    public class TaskTypeShort : ShortActItem<TaskType> { }

    public class TaskTypes(ActivitiesDatabase database) : ActItems<TaskType>(database, "activity-types")
    {
        private static readonly Lazy<TaskTypes> instance = new(Champ.Core.Services.Get<TaskTypes>, LazyExtensions.Mode);

        public static Lazy<TaskTypes> Get() => instance;

        public override string GetIcon() => "\uf0ae";
    }

    /// <summary>The Act! fields of every record type.</summary>
    public class MetaDataFields(Database database) : Items<MetaDataField>(database)
    {
        public override string GetIcon() => string.Empty;

        public async Task<MetaDataFieldMappings> GetMappings()
        {
            var all = await All();
            return new MetaDataFieldMappings(all ? all.Data : []);
        }
    }
}

namespace AlnoTro.MAUI7.Views
{
    /// <summary>The preferences step of the setup wizard: the user's preferences, saved with Save.</summary>
    public partial class SetupWizardPreferencesPageViewModel : ObservableObject
    {
        private readonly Settings settings;
        private Preferences preferences;

        [ObservableProperty] private bool isDeveloperModeEnabled;
        [ObservableProperty] private bool isAutoSyncEnabled;
        [ObservableProperty] private int syncIntervalMinutes;
        [ObservableProperty] private int defaultActivityDurationMinutes;
        [ObservableProperty] private string message;

        public SetupWizardPreferencesPageViewModel(Settings settings)
        {
            this.settings = settings;
            LoadCommand = new AsyncRelayCommand(Load);
            SaveCommand = new AsyncRelayCommand(Save);
        }

        public IAsyncRelayCommand LoadCommand { get; }
        public IAsyncRelayCommand SaveCommand { get; }

        public async Task Load()
        {
            preferences = await settings.Preferences();
            IsDeveloperModeEnabled = preferences.IsDeveloperModeEnabled;
            IsAutoSyncEnabled = preferences.IsAutoSyncEnabled;
            SyncIntervalMinutes = preferences.SyncIntervalMinutes;
            DefaultActivityDurationMinutes = preferences.DefaultActivityDurationMinutes;
        }

        /// <summary>Saves the preferences; the sync interval and activity length must be more than zero.</summary>
        public async Task<AsyncResult> Save()
        {
            if (SyncIntervalMinutes <= 0 || DefaultActivityDurationMinutes <= 0)
            {
                Message = "Minutes must be more than zero.";
                return new AsyncResult(Message);
            }
            if (preferences == null) await Load();
            preferences.IsDeveloperModeEnabled = IsDeveloperModeEnabled;
            preferences.IsAutoSyncEnabled = IsAutoSyncEnabled;
            preferences.SyncIntervalMinutes = SyncIntervalMinutes;
            preferences.DefaultActivityDurationMinutes = DefaultActivityDurationMinutes;
            var saved = await settings.SavePreferences(preferences);
            Message = saved ? "Saved." : saved.ErrorMessage;
            return saved;
        }
    }
}
