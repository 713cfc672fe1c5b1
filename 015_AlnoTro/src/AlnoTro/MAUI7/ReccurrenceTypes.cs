/*
 * None is 0 and the default value; Daily through Yearly are 1 to 4.
 */
namespace AlnoTro.MAUI7
{
    public enum ReccurrenceTypes
    {
        None,
        Daily,
        Weekly,
        Monthly,
        Yearly
    }
}
