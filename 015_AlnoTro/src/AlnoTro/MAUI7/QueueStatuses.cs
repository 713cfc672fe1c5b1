/*
 * NotQueued is 0, so an unset value reads as not queued; Pushed is 1 and Queued is 2.
 */
namespace AlnoTro.MAUI7
{
    public enum QueueStatuses
    {
        NotQueued,
        Pushed,
        Queued
    }
}
