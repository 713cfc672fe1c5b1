/*
 * Reports a Gmail read count that is always zero.
 */
namespace AlnoTro.MAUI7.PlatformServices
{
    public class UsageTracker
    {
        public int GmailReadCount => 0;
    }
}
