/*
 * Four statuses numbered 0 to 3; Open is the default value.
 */
namespace AlnoTro.MAUI7
{
    public enum OpportunityStatuses
    {
        Open,
        ClosedWon,
        ClosedLost,
        Inactive
    }
}
