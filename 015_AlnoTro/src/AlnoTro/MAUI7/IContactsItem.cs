/*
 * Items carrying a settable array of ContactItemIdentifier and an awaited hook, OnContactsUpdated,
 * named to follow changes to that array.
 */
using System.Threading.Tasks;

namespace AlnoTro.MAUI7
{
    public interface IContactsItem
    {
        ContactItemIdentifier[] contacts { get; set; }
        Task OnContactsUpdated();
    }
}
