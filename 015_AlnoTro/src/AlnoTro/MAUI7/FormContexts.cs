/*
 * Create is 0, so it is the value of any unset field; Update is 1.
 */
namespace AlnoTro.MAUI7
{
    public enum FormContexts
    {
        Create,
        Update
    }
}
