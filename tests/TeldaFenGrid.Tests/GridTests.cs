using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Act.Framework;
using Act.Framework.Database;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid;
using DevExpress.XtraGrid.Views.Grid;
using TeldaFen.Core.Lookups;
using TeldaFen.Grid.Controls;
using TeldaFen.Grid.Enums;
using TeldaFen.Grid.Settings;
using Xunit;

namespace TeldaFenGrid.Tests
{
    public partial class GridTests
    {
        private static DesignerGridView ShownGrid(Designer designer, Form form, GridLinkType type, RecordType records = RecordType.Contact)
        {
            var table = designer.Metadata.CTM.get_CustomTable("Orders");
            var grid = new DesignerGridView(table, designer.Metadata, type, records) { Dock = DockStyle.Fill };
            form.Controls.Add(grid);
            form.Show();
            return grid;
        }

        /// <summary>The records shown in the grid as its reload shows them: their IDs in the first column.</summary>
        private static GridView ShowRecords(DesignerGridView grid, params Guid[] ids)
        {
            var data = new DataTable();
            data.Columns.Add("ID", typeof(Guid));
            foreach (Guid id in ids)
                data.Rows.Add(id);
            grid.DataSource = data;
            typeof(DesignerGridView).GetMethod("LoadGridView", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(grid, null);
            return (GridView)LayoutGridTests.Descendants(grid).OfType<GridControl>().Single().MainView;
        }

        /// <summary>A modal window runs its own message loop, where this timer still ticks: the user answers
        /// each window the code opens over the main form.</summary>
        private static Timer Answering(Form main, Action<Form> answer)
        {
            var timer = new Timer { Interval = 50 };
            timer.Tick += (s, e) =>
            {
                foreach (Form open in Application.OpenForms.Cast<Form>().ToList())
                    if (open.Modal && open != main) answer(open);
            };
            timer.Start();
            return timer;
        }

        private static Designer OrdersDesigner()
        {
            var designer = new Designer("Orders");
            var table = designer.Metadata.CTM.get_CustomTable("Orders");
            table.AddField("NOTES", "NOTES", "Notes", FieldDataType.Memo, true);
            table.AddField("PAID", "PAID", "Paid", FieldDataType.Boolean, true);
            table.AddField("AMOUNT", "AMOUNT", "Amount", FieldDataType.Currency, true);
            return designer;
        }

        private static ToolStripItem Button(Control root, string text) =>
            LayoutGridTests.Descendants(root).OfType<ToolStrip>().SelectMany(s => s.Items.Cast<ToolStripItem>())
                .SelectMany(i => i is ToolStripDropDownItem d ? new[] { i }.Concat(d.DropDownItems.Cast<ToolStripItem>()) : new[] { i })
                .First(i => i.Text == text);

        [Fact]
        public void ColumnsAreBuiltFromThePreferencesWithEditorsByFieldType()
        {
            using (var designer = OrdersDesigner())
            using (var form = new Form())
            {
                var grid = ShownGrid(designer, form, GridLinkType.List);
                var prefs = new GridColumnPreferences();
                foreach (string f in new[] { "Notes", "Paid", "Amount", "Gone" })
                    prefs.Columns.Add(new CustomizeColumnsObject(CRecordType.CustomTable, f));
                prefs.RowAutoHeight = false;
                var view = new GridView();

                grid.LoadGridColumns(prefs, view, "Orders");

                // A field the table no longer has is left out.
                Assert.Equal(new[] { "Notes", "Paid", "Amount" }, view.Columns.Select(c => c.Caption).ToArray());
                Assert.Equal("NOTES", view.Columns[0].FieldName);
                Assert.StartsWith("CustomTable.", view.Columns[0].Name);
                var memo = Assert.IsType<RepositoryItemMemoEdit>(view.Columns[0].ColumnEdit);
                Assert.Equal(1, memo.LinesCount);
                var check = Assert.IsType<RepositoryItemCheckEdit>(view.Columns[1].ColumnEdit);
                Assert.Equal("1", check.ValueChecked);
                Assert.Equal("0", check.ValueUnchecked);
                var money = Assert.IsType<RepositoryItemTextEdit>(view.Columns[2].ColumnEdit);
                Assert.Equal("c2", money.Mask.EditMask);

                // Without a table name the view keeps the columns it has.
                grid.LoadGridColumns(new GridColumnPreferences(), view, "");
                Assert.Equal(3, view.Columns.Count);
            }
        }

        [Fact]
        public void AContactColumnNamedLikeTheCompanyLinkLoadsBesideIt()
        {
            using (var designer = OrdersDesigner())
            using (var form = new Form())
            {
                // Orders linked to companies by a field COMPANY; contacts have a Company field of the same column name.
                designer.Metadata.CreateNewRelationship("Company - Orders", TeldaFen.MetaDataManager.EntityTypes.Company, "Company", "Orders", "COMPANY", "Company", "");
                var grid = ShownGrid(designer, form, GridLinkType.List);
                var prefs = new GridColumnPreferences();
                prefs.Columns.Add(new CustomizeColumnsObject(CRecordType.CustomTable, "COMPANY"));
                prefs.Columns.Add(new CustomizeColumnsObject(CRecordType.Contact, "TBL_CONTACT.COMPANYNAME"));
                var view = new GridView();

                grid.LoadGridColumns(prefs, view, "Orders");

                Assert.Equal(new[] { "COMPANY", "COMPANY" }, view.Columns.Select(c => c.FieldName).ToArray());
            }
        }

        [Fact]
        public void WithoutTheDesignerLicenceTheGridLoadsNothing()
        {
            using (var designer = OrdersDesigner())
            using (var form = new Form())
            {
                KQC.Logging.Logger.LogFile = Path.Combine(designer.Folder, "grid.log");
                var grid = ShownGrid(designer, form, GridLinkType.List);
                grid.ReloadGridView();

                var control = LayoutGridTests.Descendants(grid).OfType<GridControl>().Single();
                Assert.Null(control.DataSource);
                Assert.Contains("no valid license", File.ReadAllText(KQC.Logging.Logger.LogFile));
            }
        }

        [Theory]
        [InlineData(GridLinkType.Tab, true)]
        [InlineData(GridLinkType.General, true)]
        [InlineData(GridLinkType.List, false)]
        [InlineData(GridLinkType.DesignerInLineLayout, false)]
        public void OnlyTabAndGeneralGridsReloadWhenContactsJoinTheirGroup(GridLinkType type, bool reloads)
        {
            using (var designer = OrdersDesigner())
            using (var form = new Form())
            {
                KQC.Logging.Logger.LogFile = Path.Combine(designer.Folder, "grid.log");
                ShownGrid(designer, form, type, RecordType.Group);
                File.Delete(KQC.Logging.Logger.LogFile);

                var fw = designer.App.ActFramework;
                var group = fw.Groups.GetGroups(null)[0];
                var members = group.GetContacts(null).Select(c => c.ID).ToList();
                var outsider = fw.Contacts.GetContacts(null).First(c => !members.Contains(c.ID));
                group.AddContacts(fw.Contacts.GetContactsByID(null, new[] { outsider.ID }));

                // Each reload tries to load and (unlicensed here) logs that it could not.
                Assert.Equal(reloads, File.Exists(KQC.Logging.Logger.LogFile));
            }
        }

        [Fact]
        public void ATabGridReloadedWhileNoDocumentIsOpenStillShowsTheRowsItIsGivenLater()
        {
            using (var designer = OrdersDesigner())
            // Act!'s window before it shows any view: no document is open, so there is no current record.
            using (var window = new Act.UI.ActApplication { ActFramework = designer.App.ActFramework })
            using (var form = new Form())
                WithLookupEngine(designer, () =>
                {
                    var grid = ShownGrid(designer, form, GridLinkType.Tab);
                    grid.ReloadGridView();

                    Assert.Equal(1, ShowRecords(grid, Guid.NewGuid()).RowCount);
                });
        }

        /// <summary>Behind the licence check, with the lookup engine as the first reload leaves it (its database
        /// connection needs OLE DB, which Mono lacks).</summary>
        private static void WithLookupEngine(Designer designer, Action run)
        {
            designer.Metadata._isLicenseUnlocked = true;
            var engine = typeof(TeldaFen.Helpers.ActHelper).GetProperty("LookupEngine");
            engine.SetValue(TeldaFen.Helpers.ActHelper.Instance, new LookupEngine());
            try { run(); }
            finally { engine.SetValue(TeldaFen.Helpers.ActHelper.Instance, null); }
        }

        [Fact]
        public void AFirstReloadLeavesTheNewLayoutFileFreeForTheLayoutSave()
        {
            using (var designer = OrdersDesigner())
            using (var window = new Act.UI.ActApplication { ActFramework = designer.App.ActFramework })
            using (var form = new Form())
                WithLookupEngine(designer, () =>
                {
                    var grid = ShownGrid(designer, form, GridLinkType.Tab);
                    // No layout file yet: the first reload makes it.
                    string layout = Path.Combine(designer.Folder, "layout.xml");
                    typeof(DesignerGridView).GetField("configFilepath", BindingFlags.Instance | BindingFlags.NonPublic).SetValue(grid, layout);
                    grid.ReloadGridView();

                    typeof(DesignerGridView).GetMethod("SaveLayout", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(grid, null);

                    Assert.Contains("<Layout", File.ReadAllText(layout));
                });
        }

        [Fact]
        public void FooterSumsAndGroupingFollowTheViewButtons()
        {
            using (var designer = OrdersDesigner())
            using (var form = new Form())
            {
                var grid = ShownGrid(designer, form, GridLinkType.List);
                var data = new DataTable();
                data.Columns.Add("ID", typeof(Guid));
                data.Columns.Add("AMOUNT", typeof(decimal));
                data.Rows.Add(Guid.NewGuid(), 2.5m);
                data.Rows.Add(Guid.NewGuid(), 4m);
                grid.DataSource = data;
                // The binding step of the reload, behind its licence check.
                typeof(DesignerGridView).GetMethod("LoadGridView", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(grid, null);
                var view = (GridView)LayoutGridTests.Descendants(grid).OfType<GridControl>().Single().MainView;
                view.Columns.AddField("AMOUNT");
                view.Columns.AddField("ID").GroupIndex = 0;

                Button(grid, "Footer sums").PerformClick();
                Assert.True(view.OptionsView.ShowFooter);
                Assert.Contains((6.5m).ToString(), view.FooterText);

                Button(grid, "Clear grouping").PerformClick();
                Assert.Equal(0, view.GroupCount);
            }
        }

        [Fact]
        public void AddMakesARecordLinkedToTheCurrentContact()
        {
            using (var designer = OrdersDesigner())
            using (var form = new Form())
            {
                var grid = ShownGrid(designer, form, GridLinkType.Tab);
                var contact = designer.App.ApplicationState.CurrentContact;
                var table = designer.Metadata.CTM.get_CustomTable("Orders");
                Assert.Empty(table.Manager.GetCustomSubEntities(contact, null));
                // Opening the new record then asks for a contact layout first (its hook sits behind the
                // designer's licence check); the user answers OK.
                using (Answering(form, open => open.DialogResult = DialogResult.OK))
                    Button(grid, "Add").PerformClick();

                Assert.Single(table.Manager.GetCustomSubEntities(contact, null));
            }
        }

        [Fact]
        public void DeleteRemovesTheSelectedRecordsOnceConfirmed()
        {
            using (var designer = OrdersDesigner())
            using (var form = new Form())
            {
                var grid = ShownGrid(designer, form, GridLinkType.List);
                var table = designer.Metadata.CTM.get_CustomTable("Orders");
                var ids = new Guid[3];
                for (int i = 0; i < 3; i++)
                {
                    var record = table.Manager.CreateCustomEntity();
                    record.Update();
                    ids[i] = record.ID;
                }
                ShowRecords(grid, ids).SelectRows(0, 2);

                // The user answers Yes to the confirmation.
                using (Answering(form, open => open.DialogResult = DialogResult.Yes))
                    Button(grid, "Delete").PerformClick();

                var left = table.Manager.GetCustomEntitiesByID(null, ids);
                Assert.Equal(new[] { ids[1] }, left.Cast<Act.Framework.CustomEntities.CustomSubEntity>().Select(r => r.ID).ToArray());
            }
        }

        [Fact]
        public void CopyRecordsLeavesOutASelectedRecordDeletedElsewhere()
        {
            using (var designer = OrdersDesigner())
            using (var form = new Form())
            {
                var grid = OrdersGrid(designer, form, "Blue car", "ann@example.com", "Red bike", "bo@example.com");
                var records = designer.Metadata.CTM.get_CustomTable("Orders").Manager.GetCustomEntities(null).Cast<Act.Framework.CustomEntities.CustomSubEntity>();
                var deleted = records.Single(r => (string)r.Fields["Notes"] == "Blue car");
                var kept = records.Single(r => (string)r.Fields["Notes"] == "Red bike").ID.ToString();
                // Another user deletes the first record while the grid still shows it.
                string gone = deleted.ID.ToString();
                deleted.Delete();

                typeof(DesignerGridView).GetMethod("CopyRecordsMenuItem_ItemClick", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(grid, new object[] { grid, null });

                string copied = Clipboard.GetText();
                Assert.Contains(kept, copied);
                Assert.DoesNotContain(gone, copied);
            }
        }

        [Fact]
        public void TheStateLineCountsTheSelectedRows()
        {
            using (var designer = OrdersDesigner())
            using (var form = new Form())
            {
                var grid = ShownGrid(designer, form, GridLinkType.List);
                var view = ShowRecords(grid, Guid.NewGuid(), Guid.NewGuid(), Guid.NewGuid());
                // No row is current, so only the selection handler writes the state line.
                LayoutGridTests.Descendants(grid).OfType<DataGridView>().Single().CurrentCell = null;
                view.SelectRows(0, 2);

                var state = LayoutGridTests.Descendants(grid).OfType<ToolStrip>().SelectMany(s => s.Items.OfType<ToolStripLabel>())
                    .Single(l => l.Text.EndsWith(" selected"));
                Assert.Equal("2 selected", state.Text);
            }
        }

        /// <summary>Behind the designer's licence check, a table made in the designer:
        /// its contact tab and default screen.</summary>
        private static void DesignedOrders(Designer designer)
        {
            designer.Metadata._isLicenseUnlocked = designer.Metadata._isFullEdition = true;
            var table = designer.Metadata.CTM.CreateNewTable("Orders", "Orders", Act.Framework.CustomEntities.ParentEntity.Contact);
            table.ShowContactTab = true;
        }

        [Fact]
        public void DoubleClickOpensTheRecordUnderTheMouseInItsForm()
        {
            using (var designer = new Designer())
            using (var form = new Form())
            {
                DesignedOrders(designer);
                var grid = ShownGrid(designer, form, GridLinkType.List);
                var table = designer.Metadata.CTM.get_CustomTable("Orders");
                var record = table.Manager.CreateCustomEntity();
                record.Update();
                ShowRecords(grid, record.ID);
                Application.DoEvents();
                designer.Metadata.ContactLayoutLoaded = true;
                object closed = null;
                grid.SubEntityFormClosed += (s, e) => closed = s;

                // The mouse rests on the row's cell; the record form opens and the user answers OK.
                var cells = LayoutGridTests.Descendants(grid).OfType<DataGridView>().Single();
                var cell = cells.GetCellDisplayRectangle(0, 0, false);
                Cursor.Position = cells.PointToScreen(new System.Drawing.Point(cell.X + cell.Width / 2, cell.Y + cell.Height / 2));
                using (Answering(form, open => open.DialogResult = DialogResult.OK))
                    typeof(DesignerGridView).GetMethod("grdRecords_DoubleClick", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(grid, new object[] { grid, EventArgs.Empty });

                Assert.Equal(record.ID, Assert.IsAssignableFrom<Act.Framework.CustomEntities.CustomSubEntity>(closed).ID);
            }
        }
    }
}
