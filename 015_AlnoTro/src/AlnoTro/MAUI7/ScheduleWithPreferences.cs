/*
 * MyRecord is 0, so an unset preference reads as MyRecord; LastSelectedContact is 1.
 */
namespace AlnoTro.MAUI7
{
    public enum ScheduleWithPreferences
    {
        MyRecord,
        LastSelectedContact
    }
}
