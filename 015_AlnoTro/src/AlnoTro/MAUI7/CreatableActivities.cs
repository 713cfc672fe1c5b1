/*
 * Acts as the shared data source for creatable activities and builds new blank items for creation.
 * The single instance is created lazily from the service container. The static
 * GetGlolbalCreatorPage overloads fetch a fresh item from GetCreatorItem and hand it to the views
 * object's creator page. The overload that takes an activity first applies preference defaults and
 * copies fields from that activity.
 */
using System;
using System.Threading.Tasks;
using Champ.Core;
using Localization;

namespace AlnoTro.MAUI7
{
    public class CreatableActivities : ActivitiesBase<CreatableActivity>
    {
        public const string Icon = "\uF0AE";

        /// <summary>
        /// Resolved from Champ.Core.Services on first access to Value, with the thread-safety mode
        /// taken from LazyExtensions.Mode.
        /// </summary>
        static readonly Lazy<CreatableActivities> instance =
            new(Champ.Core.Services.Get<CreatableActivities>, LazyExtensions.Mode);

        internal static Lazy<CreatableActivities> Instance() => instance;

        public CreatableActivities(Database database) : base(database, null) {}

        protected override IItemViews<CreatableActivity> GetViews()
            => new CreatableActivitiesViews(this);

        public override string GetIcon()
            => StringTable.젍족();

        public static async Task<ContentViewModel> GetGlolbalCreatorPage(Activity item)
        {
            var newItem = await Instance().Value.GetCreatorItem();
            var pref = await Settings.Instance.Value.Preferences();
            // CopyFrom runs after the defaults, so whatever it copies from item is written last.
            await pref.ApplyDefaultsTo(newItem);
            newItem.CopyFrom(item);
            return await Instance().Value.Views.GetCreatorPage(newItem);
        }

        public static async Task<ContentViewModel> GetGlolbalCreatorPage()
        {
            var newItem = await Instance().Value.GetCreatorItem();
            return await Instance().Value.Views.GetCreatorPage(newItem);
        }

        public override async Task<CreatableActivity> GetCreatorItem()
        {
            var settings = await Settings.Instance.Value.ActServer();
            // The id joins a table prefix, the current tick count, a separator and 8 random
            // characters. For a call at 9:00, start is 10:00, end 10:10, and the series starts at
            // 10:00.
            var newItem = new CreatableActivity
            {
                id = $"{StringTable.졡졝()}{DateTime.Now.Ticks}{StringTable.젥졪()}{StringExtensions.RandomString(8)}",
                startTime = (DateTimeOffset)DateTime.Now.AddHours(1),
                endTime = (DateTimeOffset)(DateTime.Now.AddHours(1).AddMinutes(10)),
                scheduledForId = settings.MyContactId,
                recurSpec = new RecurringTaskSpec
                {
                    seriesStart = (DateTimeOffset)DateTime.Now.AddHours(1),
                }.PopulateDefaults(),
            };
            // Preferences are applied after the generated values, so they can replace them.
            var pref = await Settings.Instance.Value.Preferences();
            await pref.ApplyDefaultsTo(newItem);
            return newItem;
        }
    }
}
