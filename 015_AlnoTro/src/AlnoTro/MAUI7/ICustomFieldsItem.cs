/*
 * Exposes custom field values as a settable string-to-string dictionary, which can be replaced
 * whole or edited in place.
 */
using System.Collections.Generic;

namespace AlnoTro.MAUI7
{
    public interface ICustomFieldsItem
    {
        Dictionary<string, string> customFields { get; set; }
    }
}
