/*
 * Binds the generic exporter to contacts, using the contacts exporter value and the given filters.
 */
namespace AlnoTro.MAUI7.MergeAdmin;

public class ContactsExporter : Exporter<Contact, ContactShort>
{
	public ContactsExporter(IItemFiltersRequest<Contact> filters)
		: base(Contacts.Exporter().Value, filters)
	{
	}
}
