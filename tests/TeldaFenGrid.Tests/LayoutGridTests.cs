using System.Linq;
using System.Windows.Forms;
using Act.Framework;
using TeldaFen.Layout;
using Xunit;

namespace TeldaFenGrid.Tests
{
    public class LayoutGridTests
    {
        [Fact]
        public void TableNameDropDownListsTheCustomTablesSorted()
        {
            using (var designer = new Designer("Zeta", "alpha", "Mid"))
            {
                var values = new CustomTableNameConverter().GetStandardValues(null).Cast<string>().ToArray();
                // The sample database holds CUST_PROJECTS; the culture's order ignores case first.
                Assert.Equal(new[] { "alpha", "CUST_PROJECTS", "Mid", "Zeta" }, values);
            }
        }

        [Fact]
        public void InlineGridOnALayoutOffersAddAndDeleteAsAllowed()
        {
            using (var designer = new Designer("Orders"))
            {
                var grid = new DesignerInlineLayoutGrid { CustomTableName = "orders", LayoutType = RecordType.Contact, AllowAdd = false, AllowDelete = true };
                designer.App.Show();
                designer.App.AddLayoutControl("Contacts", grid);

                var buttons = grid.Controls.OfType<Control>().SelectMany(Descendants).OfType<ToolStrip>()
                    .SelectMany(s => s.Items.Cast<ToolStripItem>()).ToList();
                Assert.False(buttons.Single(b => b.Text == "Add").Enabled);
                Assert.True(buttons.Single(b => b.Text == "Delete").Enabled);
            }
        }

        internal static System.Collections.Generic.IEnumerable<Control> Descendants(Control c) =>
            new[] { c }.Concat(c.Controls.Cast<Control>().SelectMany(Descendants));
    }
}
