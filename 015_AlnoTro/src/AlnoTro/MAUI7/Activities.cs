// Activities the user creates (missing from the repository): the new-activity record, its store, views,
// form and fields, and the recurrence of a series.
using Champ.Core;
using Newtonsoft.Json;
using SQLiteNetExtensions.Attributes;

namespace AlnoTro.MAUI7
{
    /// <summary>How a series of activities recurs.</summary>
    public class RecurringTaskSpec
    {
        public ReccurrenceTypes type { get; set; }
        public int frequency { get; set; }
        public DateTimeOffset seriesStart { get; set; }
        public DateTimeOffset? seriesEnd { get; set; }
        public RecurringTaskDayTypes dayType { get; set; }

        /// <summary>Fills what is not set: none, once, from its start.</summary>
        public RecurringTaskSpec PopulateDefaults()
        {
            if (frequency <= 0) frequency = 1;
            if (seriesStart == default) seriesStart = DateTimeOffset.Now;
            return this;
        }

        public bool IsSet() => type != ReccurrenceTypes.None;
    }

    /// <summary>An activity being made by the user, before Act! has it.</summary>
    public class CreatableActivity : ActivityBase
    {
        [TextBlob(nameof(RecurSpecJson))]
        public RecurringTaskSpec recurSpec { get; set; }

        [JsonIgnore]
        public string RecurSpecJson { get; set; }

        /// <summary>Kept where CreatableActivities keeps it, with its queued changes.</summary>
        protected override DatabaseAbstract GetDatabase() => MAUI7.Database.INSTANCE.Value;

        public void CopyFrom(Activity item)
        {
            subject = item.subject;
            activityTypeId = item.activityTypeId;
            startTime = item.startTime;
            endTime = item.endTime;
            isTimeless = item.isTimeless;
            isAlarmed = item.isAlarmed;
            scheduledForId = item.scheduledForId;
        }

        /// <summary>The form field of one of its times.</summary>
        public IFormField<CreatableActivity> GetTimeField(string label, string name, DateTimeOffset value) =>
            new FormField<CreatableActivity>(label, name, value.ToString("s"));
    }

    /// <summary>A yes/no field of a form.</summary>
    public class ToggleField<T>(string label, string name, bool value) : FormField<T>(label, name, value.ToString()) where T : Item { }

    /// <summary>The recurrence field of a form.</summary>
    public class RecurrenceField<T>(string label, string name, RecurringTaskSpec spec) : FormField<T>(label, name, JsonConvert.SerializeObject(spec)) where T : Item
    {
        public RecurringTaskSpec Spec { get; } = spec;
    }

    /// <summary>The stores of activity kinds: their end point is Act!'s activities.</summary>
    public abstract class ActivitiesBase<T>(DatabaseAbstract database, string endPoint) : ActItems<T>(database, endPoint ?? "activities") where T : ActivityBase, new() { }

    /// <summary>The screens of an activity kind: the creator page, its form and the default tabs of the form.</summary>
    public abstract class ActivitiesBaseViews<TMaster, T>(TMaster master) : ItemViews<TMaster, T>(master) where TMaster : ActivitiesBase<T> where T : ActivityBase, new()
    {
        public abstract override Task<ContentViewModel> GetCreatorPage(T newItem);

        public override ItemForm<T> GetCreateForm(T item) => new ActItemForm<T>(Master, item, FormContexts.Create);

        protected abstract FormLayoutCategory GetDefaultRecurrenceTab();

        protected abstract FormLayoutCategory GetDefaultTimeTab();

        /// <summary>The tabs a new activity's form has.</summary>
        public FormLayoutCategory[] GetDefaultTabs() => [GetDefaultTimeTab(), GetDefaultRecurrenceTab()];

        public virtual Task<IItemField<T>[]> GetCustomFieldGetters() => Task.FromResult(new IItemField<T>[]
        {
            new ItemField<T>(nameof(ActivityBase.subject), a => new FormField<T>(nameof(ActivityBase.subject), nameof(ActivityBase.subject), a.subject)),
            new ItemField<T>(nameof(ActivityBase.isTimeless), a => new ToggleField<T>(nameof(ActivityBase.isTimeless), nameof(ActivityBase.isTimeless), a.isTimeless)),
            new ItemField<T>(nameof(ActivityBase.isAlarmed), a => new ToggleField<T>(nameof(ActivityBase.isAlarmed), nameof(ActivityBase.isAlarmed), a.isAlarmed)),
            new ItemField<T>(nameof(ActivityBase.DurationInMinutes), a => new FormField<T>(nameof(ActivityBase.DurationInMinutes), nameof(ActivityBase.DurationInMinutes), a.DurationInMinutes.ToString())),
        });
    }

    public class CreatableActivityForm(CreatableActivities master, CreatableActivity item, FormContexts type) : ActItemForm<CreatableActivity>(master, item, type) { }

    /// <summary>The form layout fields of an activity's time tab.</summary>
    public static class ActivityExtensions
    {
        public static List<FormLayoutField> WithIsTimeless(List<FormLayoutField> fields) => Add(fields, nameof(ActivityBase.isTimeless));
        public static List<FormLayoutField> WithStartAndEndTimes(List<FormLayoutField> fields) => Add(Add(fields, nameof(ActivityBase.startTime)), nameof(ActivityBase.endTime));
        public static List<FormLayoutField> WithDuration(List<FormLayoutField> fields) => Add(fields, nameof(ActivityBase.DurationInMinutes));
        public static List<FormLayoutField> WithAlarm(List<FormLayoutField> fields) => Add(fields, nameof(ActivityBase.isAlarmed));

        private static List<FormLayoutField> Add(List<FormLayoutField> fields, string name)
        {
            fields.Add(new FormLayoutField(name));
            return fields;
        }
    }

    public static class StringExtensions
    {
        private const string Letters = "abcdefghijklmnopqrstuvwxyz0123456789";

        public static string RandomString(int length) =>
            new(Enumerable.Range(0, length).Select(_ => Letters[Random.Shared.Next(Letters.Length)]).ToArray());
    }

    public partial class Preferences
    {
        /// <summary>Gives a new activity the user's default length.</summary>
        public Task ApplyDefaultsTo(ActivityBase activity)
        {
            activity.DurationInMinutes = DefaultActivityDurationMinutes;
            return Task.CompletedTask;
        }
    }

    public partial class Settings
    {
        /// <summary>The Act! server settings (whose user's contact is MyContactId).</summary>
        public Task<ActServerSettingsAll> ActServer() => Task.FromResult(Champ.Core.Services.Get<ActServerSettingsAll>());
    }
}

namespace AlnoTro.MAUI7.Views
{
    /// <summary>The page a new item is made on: its form, saved with SaveChanges.</summary>
    public class ItemCreatorViewModel2<T> : ContentViewModel where T : ActivityBase, new()
    {
        public ItemCreatorViewModel2(ActivitiesBase<T> master, T item)
        {
            Master = master;
            Item = item;
            Form = master.Views.GetCreateForm(item);
            Title = master.Views.GetTitleSingle();
        }

        public ActivitiesBase<T> Master { get; }
        public T Item { get; }
        public ItemForm<T> Form { get; }
    }
}
