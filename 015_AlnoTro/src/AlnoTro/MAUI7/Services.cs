// The app's settings and servers besides Act! (missing from the repository).
using Champ.Core;
using Newtonsoft.Json;
using SQLite;

namespace AlnoTro.ObjectModel
{
    /// <summary>A log entry as the logging server takes it.</summary>
    public class Log
    {
        public int Id { get; set; }
        public string Category { get; set; }
        public string Text { get; set; }
        public DateTime Date { get; set; }
        public string AppVersion { get; set; }
    }

    /// <summary>The device a subscriber's logs come from.</summary>
    public class DeviceInfo
    {
        public string Name { get; set; }
        public string Platform { get; set; }
        public string Version { get; set; }
    }
}

namespace AlnoTro.MAUI7
{
    /// <summary>The user's preferences, kept in the app's store.</summary>
    public partial class Preferences : Item
    {
        public bool IsDeveloperModeEnabled { get; set; }
        public bool IsAutoSyncEnabled { get; set; }
        public int SyncIntervalMinutes { get; set; } = 15;
        public int DefaultActivityDurationMinutes { get; set; } = 30;

        protected override DatabaseAbstract GetDatabase() => Database.INSTANCE.Value;
    }

    public class PreferencesAll(Database database) : Items<Preferences>(database)
    {
        public override string GetIcon() => string.Empty;
    }

    /// <summary>The app's settings.</summary>
    public partial class Settings(PreferencesAll preferences)
    {
        private static readonly Lazy<Settings> instance = new(Champ.Core.Services.Get<Settings>, LazyExtensions.Mode);

        internal static Lazy<Settings> Instance => instance;

        /// <summary>The stored preferences; the first call stores the defaults.</summary>
        public async Task<Preferences> Preferences()
        {
            var all = await preferences.All();
            if (all && all.Data.Count > 0) return all.Data[0];
            var created = new Preferences();
            await preferences.Insert(created);
            return created;
        }

        public async Task<AsyncResult> SavePreferences(Preferences value) =>
            !value.IsStored ? await preferences.Insert(value) : await preferences.Update(value);
    }

    /// <summary>The logging server (a setting).</summary>
    public static class PELTERIAServerSettings
    {
        public static bool UsePELTERIALogging { get; set; }
        public static string Url { get; set; }
    }

    /// <summary>A subscriber's logs sent to the logging server.</summary>
    public class SubscriberShipLogsRequest(ObjectModel.DeviceInfo device, ObjectModel.Log[] logs)
    {
        public const string Action = "subscriber-ShipLogs";
        public ObjectModel.DeviceInfo Device { get; } = device;
        public ObjectModel.Log[] Logs { get; } = logs;
    }

    /// <summary>Client of the logging server.</summary>
    public class PELTERIARestService : RestService
    {
        private readonly HttpClient client = new();

        public static readonly Lazy<PELTERIARestService> INSTANCE = new(() => new PELTERIARestService(), LazyExtensions.Mode);

        public async Task<AsyncResult> Post(SubscriberShipLogsRequest request)
        {
            if (PELTERIAServerSettings.Url.IsEmpty()) return new AsyncResult("No logging server is set.");
            var result = await GetResponse<string>(client, Methods.Post, PELTERIAServerSettings.Url.TrimEnd('/') + "/" + SubscriberShipLogsRequest.Action, JsonConvert.SerializeObject(request));
            return result ? new AsyncResult(true) : new AsyncResult(result.ErrorMessage);
        }
    }

    public static class DeviceExtensions
    {
        public static ObjectModel.DeviceInfo GetDeviceInfo() => new()
        {
            Name = Environment.MachineName,
            Platform = Environment.OSVersion.Platform.ToString(),
            Version = Environment.OSVersion.VersionString,
        };

        public static double GetCurrentWindowHeight(object source) =>
            (source as VisualElement)?.Window?.Height ?? Application.Current?.Windows.FirstOrDefault()?.Height ?? 0;
    }

    /// <summary>An issue with a queued change, as reported to the developer.</summary>
    public class ActRequestIssueInfo
    {
        public string ItemType { get; set; }
        public string ItemJson { get; set; }
        public string ErrorMessage { get; set; }
        public string RawServerResponse { get; set; }
    }

    /// <summary>Client of the support server (a setting), where issues are reported.</summary>
    public class SupportRestService : RestService
    {
        private static readonly Lazy<SupportRestService> instance = new(Champ.Core.Services.Get<SupportRestService>, LazyExtensions.Mode);
        private readonly HttpClient client = new();

        public static Lazy<SupportRestService> Instance() => instance;

        public static string Url { get; set; }

        public async Task<AsyncResult<ActRequestIssueInfo>> Report<T>(T item) where T : ActItem, new()
        {
            var issue = new ActRequestIssueInfo
            {
                ItemType = typeof(T).Name,
                ItemJson = JsonConvert.SerializeObject(item),
                ErrorMessage = item.Queue?.ErrorMessage,
                RawServerResponse = (item.Queue as ActQueuedItem<T>)?.RawServerResponse,
            };
            if (Url.IsEmpty()) return new AsyncResult<ActRequestIssueInfo>("No support server is set.");
            var result = await GetResponse<string>(client, Methods.Post, Url.TrimEnd('/') + "/issues", JsonConvert.SerializeObject(issue));
            return result ? new AsyncResult<ActRequestIssueInfo>(issue) : new AsyncResult<ActRequestIssueInfo>(result.ErrorMessage);
        }
    }
}

namespace AlnoTro.MAUI7.Services
{
    /// <summary>The app's log: each line goes to the Log table.</summary>
    public static class Extensions
    {
        public static void Log(string category, string text)
        {
            System.Diagnostics.Debug.WriteLine(category + ": " + text);
            if (Champ.Core.Services.IsReady)
                _ = Champ.Core.Services.Get<Logs>().Insert(new MAUI7.Log(category, text));
        }
    }

    /// <summary>Writes log lines to a file in the app's data folder.</summary>
    public class FileLogger
    {
        public string Path { get; } = System.IO.Path.Combine(DatabaseAbstract.Folder, "log.txt");

        public void Write(string category, string text)
        {
            Directory.CreateDirectory(DatabaseAbstract.Folder);
            File.AppendAllText(Path, $"{DateTime.Now:s} {category}: {text}{Environment.NewLine}");
        }
    }
}
