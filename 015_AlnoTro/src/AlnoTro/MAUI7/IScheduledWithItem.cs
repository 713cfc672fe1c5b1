/*
 * Extends IContactsItem with two settable name strings, one full and one abbreviated.
 */
namespace AlnoTro.MAUI7
{
    public interface IScheduledWithItem : IContactsItem
    {
        string ScheduledWithNames { get; set; }
        string ScheduledWithNamesAbbreviated { get; set; }
    }
}
