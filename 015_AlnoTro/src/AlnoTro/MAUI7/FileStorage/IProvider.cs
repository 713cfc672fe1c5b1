/*
 * Storage backend contract on top of the general AlnoTro.MAUI7.IProvider: its kind, its root
 * directory and a storage test.
 */
using System;
using System.Threading.Tasks;

using Champ.Core;

namespace AlnoTro.MAUI7.FileStorage
{
    public interface IProvider : AlnoTro.MAUI7.IProvider
    {
        ProviderTypes Type { get; }

        Task<AsyncResult<IDirectory>> GetRootDirectory();

        Task<AsyncResult> TestFileStorage();
    }
}
