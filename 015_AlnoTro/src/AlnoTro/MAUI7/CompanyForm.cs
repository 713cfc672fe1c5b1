/*
 * Company edit form that passes its master list, item and form context straight to ActItemForm.
 */
using Champ.Core;

namespace AlnoTro.MAUI7
{
    public class CompanyForm : ActItemForm<Company>
    {
        public CompanyForm(Companies master, Company item, FormContexts formType) : base(master, item, formType)
        {
        }
    }
}
