using System.Linq;
using System.Windows.Forms;
using Act.Framework;
using Act.Framework.Contacts;
using TeldaFen.Grid.Forms;
using TeldaFen.Helpers;
using Xunit;

namespace TeldaFenGrid.Tests
{
    public class LinkTests
    {
        [Fact]
        public void TheLinkDialogHandsBackThePickedContactsForTheRows()
        {
            using (var designer = new Designer("Orders"))
            using (var dialog = new EntityLinkForm { _actFwk = designer.App.ActFramework, LookupType = RecordType.Contact })
            {
                dialog.Show();
                Button Find(string name) => LayoutGridTests.Descendants(dialog).OfType<Button>().Single(b => b.Name == name);
                Find("_btnAddAll").PerformClick();
                Find("_btnOk").PerformClick();

                Assert.Equal(DialogResult.OK, dialog.DialogResult);
                var contacts = (ContactList)ActHelper.GetRecordListFromObjectList(dialog.SelectedRecords, RecordType.Contact);
                int all = designer.App.ActFramework.Contacts.GetContacts(null).Count;
                Assert.True(all > 0);
                Assert.Equal(all, contacts.Count);
            }
        }
    }
}
