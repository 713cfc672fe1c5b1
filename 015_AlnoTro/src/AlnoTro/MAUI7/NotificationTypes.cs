/*
 * The only member, None, is also the default value 0.
 */
namespace AlnoTro.MAUI7
{
    public enum NotificationTypes
    {
        None
    }
}
