/*
 * A provider that names its kind and sends a Message asynchronously, reporting the outcome as an
 * AsyncResult.
 */
using System;
using System.Threading.Tasks;

using Champ.Core;

namespace AlnoTro.MAUI7.Emailing.Providers
{
    public interface IEmailSendingProvider : IProvider
    {
        EmailSendingProviderTypes Type { get; }

        Task<AsyncResult> SendEmail(Message message);
    }
}
