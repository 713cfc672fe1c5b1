/*
 * Microsoft Graph sign-in settings: client id, redirect URI and scopes, plus the file, directory,
 * keychain and Linux keyring names under which a cache is kept.
 */
using System.Collections.Generic;

namespace AlnoTro.MAUI7.MicrosoftGraph
{
    public interface ISettingsService
    {
        string ClientId { get; }
        string RedirectUri { get; }
        string[] GraphScopes { get; }
        string CacheFileName { get; }
        string CacheDirectory { get; }
        string KeyChainServiceName { get; }
        string KeyChainAccountName { get; }
        string LinuxKeyRingSchema { get; }
        string LinuxKeyRingCollection { get; }
        string LinuxKeyRingLabel { get; }
        /// <summary>
        /// Each keyring attribute is a single key/value pair, and two are given.
        /// </summary>
        KeyValuePair<string, string> LinuxKeyRingAttr1 { get; }
        KeyValuePair<string, string> LinuxKeyRingAttr2 { get; }
    }
}
