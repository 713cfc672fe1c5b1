/*
 * Kinds of email provider; None is first, so it is the default.
 */
using Champ.Core;

namespace AlnoTro.MAUI7.Emailing.Providers
{
    public enum EmailSendingProviderTypes
    {
        None,
        Custom,
        Office365,
        Gmail
    }
}
