/*
 * None is 0 and the default value, followed by Named, Typed and Numbered as 1 to 3.
 */
namespace AlnoTro.MAUI7
{
    public enum RecurringTaskDayTypes
    {
        None,
        Named,
        Typed,
        Numbered
    }
}
