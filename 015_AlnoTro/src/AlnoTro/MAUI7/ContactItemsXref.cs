/*
 * ItemContacts links an item to Contacts through an xref collection and replaces links through
 * Set. ItemContacts2 reads the ids from an item's own contacts list and loads matching Contact
 * records with a single query.
 */
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using Champ.Core;

namespace AlnoTro.MAUI7
{
	public abstract class ItemContacts<TMaster1, T1, TXrefs, TXref>
		: XrefsAsItem1<TMaster1, T1, Contacts, Contact, TXrefs, TXref>
		where TMaster1: ActItems<T1>
		where T1: ActItem, new()
		where TXrefs : ContactsXrefs<TMaster1, T1, TXref>
		where TXref : Xref<T1, Contact>, new()
	{
		public ItemContacts(T1 parent, string endPoint) : base(parent, endPoint) {
		}

		public async Task<AsyncResult> Set(ContactItemIdentifier[] ids) {
			// Set hands this collection's Parent, together with the ids, to the shared xrefs
			// object.
			return await _Xrefs.Value.Set(Parent, ids);
		}
	}

	public class ItemContacts2<TParent> where TParent : class, IContactsItem
	{
        public async Task<AsyncResult<List<Contact>>> All(TParent item) {
            // A null contacts list returns an empty result without querying.
            if (item.contacts == null) 
                return new AsyncResult<List<Contact>>(new List<Contact>());

            var ids = item.contacts.Select(a => a.id).ToArray();

            // Each id goes through InnerQuote, is wrapped in single quotes and is comma-joined, so
            // ids a and b become 'a','b'.
            return await Contacts.Singlton().Value.Query(ids.Select(a => "'" + Extensions.InnerQuote(a) + "'").Join(","));
        }
    }
}
