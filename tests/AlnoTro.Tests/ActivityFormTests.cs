using AlnoTro.MAUI7;
using Newtonsoft.Json.Linq;
using Xunit;

namespace AlnoTro.Tests;

[Collection("app")]
public class ActivityFormTests
{
    private static async Task<ItemForm<CreatableActivity>> Form(CreatableActivity activity)
    {
        var activities = TestApp.Get<CreatableActivities>();
        var form = activities.Views.GetCreateForm(activity);
        var getters = await ((CreatableActivitiesViews)activities.Views).GetCustomFieldGetters();
        form.CategoriesGetter = async a => [new FormCategory<CreatableActivity>
        {
            Label = "Activity",
            Items = (await Task.WhenAll(getters.Select(g => g.Getter(a))))
                .Append(new FormField<CreatableActivity>("Type", nameof(ActivityBase.activityTypeId), a.activityTypeId)).ToList(),
        }];
        return form;
    }

    [Fact]
    public async Task PickingATaskTypeGivesTheActivityTheTypesLength()
    {
        await TestApp.Get<TaskTypes>().Insert(new TaskType { id = "call", name = "Call", defaultDuration = 15 });
        var activity = await TestApp.Get<CreatableActivities>().GetCreatorItem();
        var form = await Form(activity);
        await form.StartListening();

        await (await form.Fields()).Single(f => f.Key == nameof(ActivityBase.activityTypeId)).SetValue("call");

        var duration = (await form.Fields()).Single(f => f.Key == nameof(ActivityBase.DurationInMinutes));
        for (int i = 0; i < 100 && await duration.GetValue() != "15"; i++) await Task.Delay(20);
        Assert.Equal("15", await duration.GetValue());
    }

    [Fact]
    public async Task TheAlarmOptionStaysOnTheFormOfAnActivityWithoutAnAlarm()
    {
        var activity = await TestApp.Get<CreatableActivities>().GetCreatorItem();
        var form = await Form(activity);

        await form.StartListening();

        var alarm = (await form.Fields()).Single(f => f.Key == nameof(ActivityBase.isAlarmed));
        Assert.True(alarm.IsVisible);
    }

    [Fact]
    public async Task AnActivitySavedFromItsFormIsSentToAct()
    {
        var api = new FakeActApi();
        TestApp.Act.Handler = api.Handle;
        var activity = await TestApp.Get<CreatableActivities>().GetCreatorItem();
        var form = await Form(activity);
        await (await form.Fields()).Single(f => f.Key == nameof(ActivityBase.subject)).SetValue("Lunch with Ann");

        var saved = await form.SaveChanges();

        Assert.True(saved, saved.ErrorMessage);
        var sent = Assert.Single(api.Of("activities"));
        Assert.Equal("Lunch with Ann", (string)sent["subject"]);
        Assert.Equal((string)sent["id"], activity.id);
    }

    [Fact]
    public async Task AnActivitySavedWhileActIsDownIsQueuedWithWhy()
    {
        TestApp.Act.Handler = new FakeActApi { IsDown = true }.Handle;
        var activities = TestApp.Get<CreatableActivities>();
        var activity = await activities.GetCreatorItem();
        var form = await Form(activity);
        await (await form.Fields()).Single(f => f.Key == nameof(ActivityBase.subject)).SetValue("Call Bob");

        Assert.False(await form.SaveChanges());

        var note = Assert.Single(await activities.GetNotifications(), n => n.Text.StartsWith("Call Bob"));
        Assert.Contains("503", note.Text);
    }

    [Fact]
    public async Task AnActivityWithoutASubjectIsNotSaved()
    {
        var activity = await TestApp.Get<CreatableActivities>().GetCreatorItem();
        var form = await Form(activity);

        var saved = await form.SaveChanges();

        Assert.False(saved);
        Assert.Contains("Subject cannot be empty", saved.ErrorMessage);
        Assert.False(activity.IsStored);
    }
}
