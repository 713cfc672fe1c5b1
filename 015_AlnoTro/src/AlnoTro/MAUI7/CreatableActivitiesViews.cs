/*
 * Supplies the titles, creator page, create form, default form tabs and extra field getters for
 * CreatableActivities, which constructs this class with itself as master. The creator page is
 * built synchronously and wrapped with Task.FromResult.
 */
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using Localization;

namespace AlnoTro.MAUI7
{
    public class CreatableActivitiesViews : ActivitiesBaseViews<CreatableActivities, CreatableActivity>
    {
        public CreatableActivitiesViews(CreatableActivities master) : base(master) { }

        public override string GetTitlePlural() => StringTable.젌졠();
        public override string GetTitleSingle() => StringTable.젌쟸();

        public override Task<ContentViewModel> GetCreatorPage(CreatableActivity newItem)
            => Task.FromResult<ContentViewModel>(new Views.ItemCreatorViewModel2<CreatableActivity>(Master, newItem));
        
        public override ItemForm<CreatableActivity> GetCreateForm(CreatableActivity item)
        {
            // The form is opened in the FormContexts.Create context.
            return new CreatableActivityForm(Master, item, FormContexts.Create);
        }

        protected override FormLayoutCategory GetDefaultRecurrenceTab()
        {
            return new FormLayoutCategory(StringTable.졡젳())
            {
                Fields = [new FormLayoutField(StringTable.젌젅())],
            };
        }

        protected override FormLayoutCategory GetDefaultTimeTab()
        {
			// The helpers are nested, so each receives the list returned by the one inside it. The
			// chain starts from an empty list, with WithIsTimeless applied first.
			return new FormLayoutCategory(StringTable.졡젒())
			{
                Fields = ActivityExtensions.WithAlarm(ActivityExtensions.WithDuration(ActivityExtensions.WithStartAndEndTimes(ActivityExtensions.WithIsTimeless(new List<FormLayoutField>()))))
			};
        }

        public override async Task<IItemField<CreatableActivity>[]> GetCustomFieldGetters()
        {
            // The base fields are kept, and four are appended after them. In each added ItemField
            // the key string is also the second argument of the field it builds.
            var fields = (await base.GetCustomFieldGetters()).ToList();
            fields.Add(new ItemField<CreatableActivity>(StringTable.젃쟽(), a => a.GetTimeField(StringTable.젃젟(), StringTable.젃쟽(), a.startTime)));
            fields.Add(new ItemField<CreatableActivity>(StringTable.젃졕(), a => a.GetTimeField(StringTable.젃젷(), StringTable.젃졕(), a.endTime)));
			// NotEditable is applied to the ItemField wrapping the isCleared toggle.
			fields.Add(new ItemField<CreatableActivity>(StringTable.졡젞(),
				a => new ToggleField<CreatableActivity>(StringTable.젌졪(), StringTable.졡젞(), a.isCleared)).NotEditable());
            fields.Add(new ItemField<CreatableActivity>(StringTable.젌젅(), a => new RecurrenceField<CreatableActivity>(StringTable.졡젳(), StringTable.젌젅(), a.recurSpec)));

            return fields.ToArray();
        }
    }
}
