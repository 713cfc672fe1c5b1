/*
 * A named provider with an awaited Configure that returns an AsyncResult and an awaited SignOut.
 */
using System.Threading.Tasks;
using Champ.Core;

namespace AlnoTro.MAUI7
{
    public interface IProvider
    {
        string Name { get; }
        Task<AsyncResult> Configure();
        Task SignOut();
    }
}
