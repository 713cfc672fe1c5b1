/*
 * Three categories numbered 0 to 2; Completed, as 0, is the default value.
 */
namespace AlnoTro.MAUI7
{
    public enum HistoryResultCategories
    {
        Completed,
        NotCompleted,
        Erase
    }
}
