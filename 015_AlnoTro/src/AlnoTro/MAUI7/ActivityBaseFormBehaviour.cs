/*
 * Keeps an activity form's start time, end time and a remembered duration in step as the user
 * edits them. It also enables or disables time entry with the timeless flag and shows or hides the
 * recurrence field with the alarm flag. The FieldBehaviour attributes tie each handler to a field
 * name, and the handlers share the Duration property. OnStarted applies the item's current flags,
 * then moves an end time that lies before the start. The start, end and recurrence getters return
 * failed results here, so the handlers that need those fields stop early unless a subclass
 * overrides the getters.
 */
using Champ.Core;
using Localization;

namespace AlnoTro.MAUI7;

public class ActivityBaseFormBehaviour<T>(ItemForm<T> form) : ItemFormBehaviour<T>(form)
    where T : ActivityBase
{
    /// <summary>
    /// Starts from the item's DurationInMinutes. The duration and end-time handlers write it; the
    /// start-time handler and OnStarted read it to place the end time.
    /// </summary>
    protected double Duration { get; set; } = form.Item.DurationInMinutes;

    protected override async Task OnStarted()
    {
        await base.OnStarted();

        // Both flags are applied before the time check, so field visibility and time entry match
        // the loaded item even when the method returns early below.
        await OnIsTimelessChanged(Item.isTimeless);
        await OnIsAlarmedChanged(Item.isAlarmed);

        if (Item.isTimeless) return;

        var endTimeField = await GetEndTimeField();
        if (!endTimeField) return;

        var startTimeField = await GetStartTimeField();
        if (!startTimeField) return;

        // Example: start 10:00, end 09:30 and Duration 45 give a new end of 10:45.
        if (endTimeField.Data.GetDateValue() < startTimeField.Data.GetDateValue())
            await endTimeField.Data.SetValue(startTimeField.Data.GetDateValue().AddMinutes(Duration));
    }

    /// <summary>
    /// Carries the StartTimeFieldMissing message as its failure. A subclass overrides this and the
    /// two getters below to supply its real fields.
    /// </summary>
    protected virtual Task<AsyncResult<DateTimeField>> GetStartTimeField()
    {
        return Task.FromResult(new AsyncResult<DateTimeField>(StringTable.StartTimeFieldMissing()));
    }

    protected virtual Task<AsyncResult<DateTimeField>> GetEndTimeField()
    {
        return Task.FromResult(new AsyncResult<DateTimeField>(StringTable.EndTimeFieldMissing()));
    }

    protected virtual Task<AsyncResult<RecurrenceFieldPicker>> GetRecurrenceField()
    {
        return Task.FromResult(new AsyncResult<RecurrenceFieldPicker>(StringTable.RecurrenceFieldMissing()));
    }

    protected async Task<AsyncResult<CheckBoxField>> GetIsTimelessField()
    {
        return await GetField<CheckBoxField>(nameof(Item.isTimeless));
    }

    /// <summary>
    /// Looks the field up by the name "recurrence" instead of through GetRecurrenceField. A missing
    /// field counts as not set.
    /// </summary>
    protected async Task<bool> IsRecurrenceEnabled()
    {
        var recurrence = await GetField<RecurrenceFieldPicker>("recurrence");
        if (!recurrence) return false;

        return await recurrence.Data.IsSet();
    }

    /// <summary>
    /// A missing checkbox reads as false, so the time handlers then act as if the item has times.
    /// </summary>
    protected async Task<bool> IsTimelessEnabled()
    {
        var isTimelessField =  await GetIsTimelessField();
        if (!isTimelessField) return false;

        return isTimelessField.Data.Value;
    }

    [FieldBehaviour($"{nameof(Item.activityTypeId)}")]
    protected async Task OnActivityTypeChanged(Field field, string typeId)
    {
        var taskType =  await TaskTypes.Get().Value.GetByActId(typeId);
        if (!taskType)
        {
            this.Log("No task type with Id " + taskType.ErrorMessage);
            return;
        }

        var defSettings = taskType.Data.GetDefaultPreferences();
        
        await SetFieldValue(nameof(Item.DurationInMinutes), $"{defSettings.duration}");
        var isTimelessField = await GetIsTimelessField();
        if (isTimelessField)
        {
            await isTimelessField.Data.SetValue(defSettings.isAllDayEvent);
        }
    }

    [FieldBehaviour($"{nameof(Item.DurationInMinutes)}")]
    protected async Task OnDurationChanged(Field field, string duration)
    {
        this.Log("Attempting to set endtime with duration");
        if (await IsTimelessEnabled()) return;

        // Stored before the field checks below, so the remembered duration changes even when no
        // end time can be written. Example: "30" with a start of 14:00 sets the end to 14:30.
        Duration = duration.ToDouble();

        var startTimeField = await GetStartTimeField();
        if (!startTimeField)
        {
            this.Log("No start time field found");
            return;
        }

        if (!startTimeField.Data.Value.HasValue)
        {
            this.Log("No start time value found");
            return;
        }

        var startTime = startTimeField.Data.Value.Value;
        var newValue = startTime.AddMinutes(duration.ToDouble());

        var endTimeField = await GetEndTimeField();
        if (!endTimeField)
        {
            this.Log("No end time field");
            return;
        }

        this.Log($"Updating 'EndTime' field with {newValue}");
        await endTimeField.Data.SetValue(newValue);
    }

    [FieldBehaviour($"isTimeless")]
    protected async Task OnIsTimelessChanged(Field field, string isTimeless) => await OnIsTimelessChanged(isTimeless.ToBool());
    /// <summary>
    /// A timeless item turns off time entry on both fields and hides the end field. The start field
    /// is updated even when the end field is missing.
    /// </summary>
    private async Task OnIsTimelessChanged(bool isTimeless)
    {
        this.Log("Attempting to set time fields based on 'isTimlessValue'");
        var startTimeField = await GetStartTimeField();

        if (startTimeField)
        {
            this.Log($"Updating Starttimefields value to {!isTimeless}");
            startTimeField.Data.IsTimeEnabled = !isTimeless;
        }

        var endTimeField = await GetEndTimeField();
        if (!endTimeField) return;

        this.Log($"Updating EndTIme fields value to {!isTimeless}");
        endTimeField.Data.IsTimeEnabled = !isTimeless;

        if (isTimeless)
        {
            this.Log($"Isetimeless ist rue, Hidding stärttimefield and shoing endtime field");
            await endTimeField.Data.Hide();
        }
        else
        {
            this.Log($"Isetimeless is false, Hidding endtime field and shoing starttime field");

            await endTimeField.Data.Show();
        }
    }

    [FieldBehaviour($"startTime")]
    protected async Task OnStartTimeChanged(Field field, string _startTime)
    {
        if(await IsTimelessEnabled()) return;

        var startTime = _startTime.ToDateTime();

        var endTimeField = await GetEndTimeField();
        if (!endTimeField) return;

        // A Duration of zero or less falls back to five minutes, so a start of 09:00 gives an end
        // of 09:05.
        if (Duration > 0)
        {
            await endTimeField.Data.SetValue(startTime.AddMinutes(Duration));
        }
        else
        {
            await endTimeField.Data.SetValue(startTime.AddMinutes(5));
        }
    }

    [FieldBehaviour($"endTime")]
    protected async Task OnEndTimeChanged(Field field, string _endtime)
    {
        if (await IsTimelessEnabled()) return;

        var startTimeField = await GetStartTimeField();
        if (!startTimeField) return;

        var startValue = await startTimeField.Data.GetValue();
        var startTime = startValue.ToDateTime();

        // Only a positive difference replaces Duration. For example, an end of 11:15 and a start
        // of 10:00 give 75. An end at or before the start leaves the old value. The log line
        // prints the value from before the assignment.
        var duration = (_endtime.ToDateTime() - startTime).TotalMinutes;
        if (duration > 0)
        {
            this.Log($"{StringTable.DurationUpdatePrefix()}{Duration}{StringTable.DurationUpdateSuffix()}");
            Duration = duration;
        }
    }

    [FieldBehaviour($"isAlarmed")]
    protected async Task OnIsAlarmedChanged(Field field, string isAlarmed)
    {
        await OnIsAlarmedChanged(isAlarmed.ToBool());
    }

    /// <summary>
    /// The recurrence field is visible only while the alarm flag is on.
    /// </summary>
    private async Task OnIsAlarmedChanged(bool isAlarmed)
    {
        var recurrenceField = await GetRecurrenceField();
        if (!recurrenceField)
        {
            this.Log("Activityform: No recurrenceField found");
            return;
        }

        if (isAlarmed)
            await recurrenceField.Data.Show();
        else
            await recurrenceField.Data.Hide();
    }

    public override async Task<AsyncResult> ValidateAsync()
    {
        var baseResult = await base.ValidateAsync();
        if (!baseResult)
            return baseResult;

        // The start-after-end check runs only on create forms for items that are not timeless. On
        // failure it puts a warning on the end field and returns that message. Otherwise it clears
        // any earlier warning from the end field.
        if (Form.Type == FormContexts.Create)
        {
            if (!await IsTimelessEnabled())
            {
                var startDateField = await GetStartTimeField();
                if (startDateField)
                {
                    var endField = await GetEndTimeField();
                    if (endField)
                    {
                        if (startDateField.Data.GetDateValue() > endField.Data.GetDateValue())
                        {
                            await endField.Data.AddWarning(StringTable.StartAfterEndWarning());
                            return new AsyncResult(StringTable.StartAfterEndWarning());
                        }
                        else
                        {
                            await endField.Data.RemoveWarning();
                        }
                    }
                }
            }
        }

        return new AsyncResult(true);
    }

    [FieldValidator("subject")]
    public async Task<AsyncResult> ValidateSubject(Field field)
    {
        // A subject that is empty or only whitespace fails validation.
        var subject = await field.GetValue();
        if (subject.Trim().IsEmpty())
        {
            return new AsyncResult("Subject cannot be empty");
        }

        return new AsyncResult(true);
    }
}
