/*
 * Lets a type produce its short form asynchronously; TShort must derive from ShortItem.
 */
using System.Threading.Tasks;

namespace AlnoTro.MAUI7
{
    public interface IShortable<TShort> where TShort : ShortItem
    {
        Task<TShort> ToShort();
    }
}
