/*
 * Updates one item, passed as object, asynchronously and returns an AsyncResult.
 */
using System.Threading.Tasks;
using Champ.Core;

namespace AlnoTro.MAUI7
{
    public interface ITable
    {
        Task<AsyncResult> UpdateAsync(object item);
    }
}
