/*
 * Pulls Contact items in a multi-item sync, calling StartCaching on the shared GroupsContacts
 * service after the base start and EndCaching after the base finish.
 */
using System;
using System.Dynamic;
using System.Threading.Tasks;

namespace AlnoTro.MAUI7
{
    public class MultiContactsSync : ActSyncServiceProgressItemPullerMulti<Contact>
    {
        protected override async Task OnStarted()
        {
            await base.OnStarted();

            await Champ.Core.Services.Get<GroupsContacts>().StartCaching();
        }

        protected override async Task OnFinished()
        {
            await base.OnFinished();

            await Champ.Core.Services.Get<GroupsContacts>().EndCaching();
        }
    }
}
