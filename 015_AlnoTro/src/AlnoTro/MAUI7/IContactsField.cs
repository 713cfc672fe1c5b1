/*
 * A form field that also exposes ObservableCollection<ContactFieldItem>, which raises change
 * events that bound UI can react to when contacts are added or removed.
 */
using System.Collections.ObjectModel;

namespace AlnoTro.MAUI7
{
    public interface IContactsField : IFormField
    {
        ObservableCollection<ContactFieldItem> Contacts { get; }
    }
}
