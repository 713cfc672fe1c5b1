using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Act.Framework.Database;
using TeldaFen.Grid.Controls;
using TeldaFen.Grid.Enums;
using Xunit;
using Word = Microsoft.Office.Interop.Word;

namespace TeldaFenGrid.Tests
{
    /// <summary>The grid's merge buttons: to Word, to e-mail, to Excel.</summary>
    public partial class GridTests
    {
        /// <summary>Behind the designer's licence check (full edition): an Orders grid whose records, one per
        /// note and e-mail address, are all selected.</summary>
        private static DesignerGridView OrdersGrid(Designer designer, Form form, params string[] notesAndMail)
        {
            designer.Metadata._isLicenseUnlocked = designer.Metadata._isFullEdition = true;
            var table = designer.Metadata.CTM.get_CustomTable("Orders");
            table.AddField("EMAIL", "EMAIL", "Email", FieldDataType.Email, true);
            table.RefreshFieldsLists();
            var grid = ShownGrid(designer, form, GridLinkType.List);
            var ids = new Guid[notesAndMail.Length / 2];
            for (int i = 0; i < ids.Length; i++)
            {
                var record = table.Manager.CreateCustomEntity();
                record.Fields["Notes"] = notesAndMail[2 * i];
                record.Fields["Email"] = notesAndMail[2 * i + 1];
                record.Update();
                ids[i] = record.ID;
            }
            ShowRecords(grid, ids).SelectRows(Enumerable.Range(0, ids.Length).ToArray());
            return grid;
        }

        /// <summary>A merge template, as the designer's template editor saves it, in the workgroup's Templates folder.</summary>
        private static string Template(Designer designer, string text, params string[] fields)
        {
            string folder = designer.App.ActFramework.SupplementalFileManager.Workgroup.Path + "/Templates";
            Directory.CreateDirectory(folder);
            var word = new Word.Application();
            var doc = word.Documents.Add();
            doc.Content.Text = text;
            foreach (string field in fields)
                doc.MailMerge.Fields.Add(doc.Range(doc.Content.Text.Length, doc.Content.Text.Length), field);
            string file = Path.Combine(folder, "Order.adtd");
            doc.SaveAs(file);
            doc.Close(false);
            word.Quit();
            return file;
        }

        /// <summary>The user picks the template in the open dialog and answers the other windows the merge opens.</summary>
        private static Timer AnsweringWithTemplate(Form main, string template, Action<Form> other) =>
            Answering(main, open =>
            {
                if (open.Text == "Open")
                {
                    open.Controls.OfType<ComboBox>().First(c => c.Text == "").Text = template;
                    open.Controls.OfType<Button>().First(b => b.Text == "Open").PerformClick();
                }
                else other(open);
            });

        private static void CloseOthers(Form main)
        {
            foreach (Form open in Application.OpenForms.Cast<Form>().ToList())
                if (open != main) open.Close();
        }

        /// <summary>Merge to Word with the template: the text of the merged document.</summary>
        private static string MergedToWord(DesignerGridView grid, Form form, string template)
        {
            try
            {
                using (AnsweringWithTemplate(form, template, d => d.DialogResult = DialogResult.OK))
                    Button(grid, "Merge to Word").PerformClick();

                var word = Application.OpenForms.Cast<Form>().Single(f => f.Text.EndsWith(" - Word"));
                return word.Controls.OfType<TextBox>().Single().Text;
            }
            finally { CloseOthers(form); }
        }

        /// <summary>Merge to e-mail with the template: the messages it sent.</summary>
        private static string[] SentByEmail(DesignerGridView grid, Form form, string template)
        {
            string outbox = Microsoft.Office.Interop.Outlook.MailItem.OutboxFolder;
            Directory.CreateDirectory(outbox);
            var before = Directory.GetFiles(outbox);
            try
            {
                // The e-mail wizard: the address field and the subject, then Next to the end.
                using (AnsweringWithTemplate(form, template, d =>
                {
                    if (d.GetType().Name != "WordEmailPopup") { d.DialogResult = DialogResult.OK; return; }
                    ((ComboBox)d.Controls.Find("cboEmailField", true)[0]).SelectedItem = "Primary__Email";
                    d.Controls.Find("txtSubject", true)[0].Text = "Your order";
                    var next = (Button)d.Controls.Find("btnNext", true)[0];
                    while (!d.IsDisposed && d.Visible) next.PerformClick();
                }))
                    Button(grid, "Merge to e-mail").PerformClick();

                return Directory.GetFiles(outbox).Except(before).Select(File.ReadAllText).ToArray();
            }
            finally
            {
                CloseOthers(form);
                foreach (string message in Directory.GetFiles(outbox).Except(before)) File.Delete(message);
            }
        }

        /// <summary>Another user deletes the Orders record with these notes while the grid still shows it.</summary>
        private static void DeleteElsewhere(Designer designer, string notes) =>
            designer.Metadata.CTM.get_CustomTable("Orders").Manager.GetCustomEntities(null)
                .Cast<Act.Framework.CustomEntities.CustomSubEntity>().Single(r => (string)r.Fields["Notes"] == notes).Delete();

        [Fact]
        public void MergeToWordFillsTheTemplateOncePerSelectedRecord()
        {
            using (var designer = OrdersDesigner())
            using (var form = new Form())
            {
                var grid = OrdersGrid(designer, form, "Blue car", "ann@example.com", "Red bike", "bo@example.com");
                string merged = MergedToWord(grid, form, Template(designer, "Order: ", "Primary__Notes"));
                Assert.Contains("Order: Blue car", merged);
                Assert.Contains("Order: Red bike", merged);
            }
        }

        [Fact]
        public void MergeToEmailSendsOneMessagePerRecordToTheChosenField()
        {
            using (var designer = OrdersDesigner())
            using (var form = new Form())
            {
                var grid = OrdersGrid(designer, form, "Blue car", "ann@example.com", "Red bike", "bo@example.com");
                var sent = SentByEmail(grid, form, Template(designer, "Your order: ", "Primary__Notes", "Primary__Email"));
                Assert.Equal(2, sent.Length);
                Assert.Contains(sent, m => m.Contains("To: ann@example.com"));
                Assert.Contains(sent, m => m.Contains("To: bo@example.com"));
                Assert.All(sent, m => Assert.Contains(Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes("Your order")), m));
            }
        }

        [Fact]
        public void MergeToWordLeavesOutASelectedRecordDeletedElsewhere()
        {
            using (var designer = OrdersDesigner())
            using (var form = new Form())
            {
                var grid = OrdersGrid(designer, form, "Blue car", "ann@example.com", "Red bike", "bo@example.com");
                string template = Template(designer, "Order: ", "Primary__Notes");
                DeleteElsewhere(designer, "Blue car");
                string merged = MergedToWord(grid, form, template);
                Assert.DoesNotContain("Blue car", merged);
                Assert.Contains("Order: Red bike", merged);
            }
        }

        [Fact]
        public void MergeToEmailLeavesOutASelectedRecordDeletedElsewhere()
        {
            using (var designer = OrdersDesigner())
            using (var form = new Form())
            {
                var grid = OrdersGrid(designer, form, "Blue car", "ann@example.com", "Red bike", "bo@example.com");
                string template = Template(designer, "Your order: ", "Primary__Notes", "Primary__Email");
                DeleteElsewhere(designer, "Blue car");
                Assert.Contains("To: bo@example.com", Assert.Single(SentByEmail(grid, form, template)));
            }
        }

        [Fact]
        public void MergeAllToExcelListsEveryRecordUnderTheFieldNames()
        {
            using (var designer = OrdersDesigner())
            using (var form = new Form())
            {
                var grid = OrdersGrid(designer, form, "Blue car", "ann@example.com", "Red bike", "bo@example.com");
                try
                {
                    Button(grid, "Merge all to Excel").PerformClick();

                    var excel = Application.OpenForms.Cast<Form>().Single(f => f.Text == "Excel");
                    var sheet = LayoutGridTests.Descendants(excel).OfType<DataGridView>().Single();
                    var rows = sheet.Rows.Cast<DataGridViewRow>().Select(r => string.Join("|", r.Cells.Cast<DataGridViewCell>().Select(c => c.Value))).ToList();
                    Assert.Contains("Notes", rows[0].Split('|'));
                    Assert.Equal(3, rows.Count);
                    Assert.Contains(rows, r => r.Contains("Blue car") && r.Contains("ann@example.com"));
                    Assert.Contains(rows, r => r.Contains("Red bike") && r.Contains("bo@example.com"));
                }
                finally { CloseOthers(form); }
            }
        }
    }
}
