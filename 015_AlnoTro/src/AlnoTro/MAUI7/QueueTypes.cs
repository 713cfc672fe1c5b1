/*
 * None is 0 and the default value; Create, Update and Delete are 1 to 3.
 */
namespace AlnoTro.MAUI7
{
    public enum QueueTypes
    {
        None,
        Create,
        Update,
        Delete
    }
}
