/*
 * Copies the records selected in the grid into new custom sub-entities of the same manager,
 * carrying over only the recurrence-criteria fields, the linked contacts, companies, groups and
 * opportunities, and the owner. The click handler reads record IDs from the selected rows, loads
 * those entities, asks once for confirmation, then creates and saves one new entity per source.
 * The wait cursor and the GridControlData call are undone in the finally block, and the grid is
 * reloaded whatever the outcome.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using Infragistics.Win.UltraWinGrid;
using DevExpress.XtraPrinting;
using DevExpress.XtraGrid;
using DevExpress.XtraGrid.Views.Grid;


using DevExpress.XtraBars;
using DevExpress.Utils;
using Act.UI;
using Act.UI.PickList;
using Act.UI.GroupCompanyPicker;
using Act.Shared.Data;
using Act.Data;
using Act.Shared.Collections;
using Act.Shared.ComponentModel;
using Act.Framework;
using Act.Framework.CustomEntities;
using Act.Framework.Users;

using Act.Framework.Contacts;
using Act.Framework.Opportunities;
using Act.Framework.Groups;
using Act.Framework.Companies;
using TeldaFen.Grid.Controls;
using Act.Framework.Contacts.Forms;
using Act.Framework.Forms;
using Act.Framework.ComponentModel;
using Act.Framework.ComponentModel.Design;
using DevExpress.XtraGrid.Columns;
using Act.Shared.Diagnostics;


using Act.Framework.MutableEntities;


using TeldaFen.Grid;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraEditors;


using Act.Framework.MutableEntities.Commands;
using Act.Framework.MutableEntities.ComponentModel.Design;
using EVLEVAN.Logging;


namespace TeldaFen.Grid.Controls
{    
    public partial class DesignerGridView : UserControl
    {
        private void toolStripConvertCustomEntityToRecurrenceMeeting_Click(object sender, ItemClickEventArgs e)
        {
            try
            {
                SetWaitCursor(_act.ActFramework, true);
                
                // Paired with GridControlFinish in the finally block, so the two calls always run
                // together even if something below throws.
                GridControlData(gridControl);
                var _view = gridControl.MainView as GridView;

                if (_view.SelectedRowsCount > 0)
                {
                    // A set, so a record ID selected twice is loaded and converted only once.
                    HashSet<Guid> _meeting = new HashSet<Guid>();
                    foreach (int _row in _view.GetSelectedRows())
                    {
                        var _data = ((DataRow)_view.GetRow(_row));
                        // Column 0 of each bound DataRow is expected to hold the record's Guid;
                        // any other type there throws into the outer catch.
                        _meeting.Add((Guid)_data[0]);
                    }

                    CustomEntityList<CustomSubEntity> _ces = ((CustomEntityManager<CustomSubEntity>)_table.Manager).GetCustomEntitiesByID(new SortCriteria[] { }, _meeting.ToArray<Guid>());

                    // Keeps only child fields whose editor is exactly RecurrenceCriteriaEditor, so
                    // these are the only field values copied onto each new entity.
                    var _mutableFields = _table.Manager.GetEntityDescriptor().GetChildFields().ToList<MutableEntityFieldDescriptor>().Where(i => i.GetChildEntityEditor().GetType() == typeof(RecurrenceCriteriaEditor));
                    // Choosing No skips all work, but the finally block still restores the cursor
                    // and reloads the grid.
                    if (MessageBox.Show("Convert " + _meeting.Count.ToString() + " record(s) to Recurrence Meeting?", Constants.PRODUCTNAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) == System.Windows.Forms.DialogResult.Yes)
                    {
                        int _counter = 0;
                        logger.Log("Query started.");
                        foreach (CustomSubEntity _ce in _ces)
                        {
                            try
                            {
                                // Each source record gets a fresh entity from the same manager;
                                // the source itself is left unchanged.
                                CustomSubEntity _newCustomEntity = ((CustomEntityManager<CustomSubEntity>)_table.Manager).CreateCustomEntity();
                                logger.Log("Custom Entity Counter started.");

                                foreach (MutableEntityFieldDescriptor _field in _mutableFields)
                                {
                                    logger.Log("Mutable Field - " + _field);
                                    _field.SetValue(_newCustomEntity, _field.GetValue(_ce));
                                }
                                ContactList _contact = _ce.GetContacts(new SortCriteria[] { });
                                CompanyList _company = _ce.GetCompanies(new SortCriteria[] { });
                                GroupList _group = _ce.GetGroups(new SortCriteria[] { });
                                OpportunityList _opportunity = _ce.GetOpportunities(new SortCriteria[] { });

                                // A null list leaves the new entity's default links in place.
                                if (_contact != null)
                                    _newCustomEntity.Contacts = _contact;

                                if (_company != null)
                                    _newCustomEntity.Companies = _company;

                                if (_group != null)
                                    _newCustomEntity.Groups = _group;
                                if (_opportunity != null)
                                    _newCustomEntity.Opportunities = _opportunity;

                                logger.Log("Set Owner.");
                                // Matches the owner by UserID among all users; with no match
                                // FirstOrDefault yields null and that null is assigned.
                                _newCustomEntity.OwnerUser = _act.ActFramework.Users.GetAllUsers().Where(i => i.UserID == _ce.OwnerUser.UserID).FirstOrDefault();
                                logger.Log("Update Recurrence Table.");
                                (_newCustomEntity).Update();
                                logger.Log("Counter incremented.");
                                _counter++;
                            }
                            catch (Exception ex)
                            {
                                ErrLog(logger, ex.Message, LogLevel.ERROR);
                                // Yes stops the loop, while No moves on to the next record, so one
                                // failure need not end the batch.
                                if (MessageBox.Show("Detailed Error: " + ex.Message, Constants.ProgramName, MessageBoxButtons.YesNo, MessageBoxIcon.Error) == System.Windows.Forms.DialogResult.Yes)
                                {
                                    break;
                                }
                            }

                        }
                        // Reports successful saves only, e.g. 5 selected with 1 failure and No
                        // chosen shows 4.
                        MessageBox.Show(_counter + " record(s) has been converted.", Constants.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Information);
                    }
                }
            }
            catch (Exception ex)
            {
                // Catches failures outside the per-record loop, such as loading the entities or
                // reading row IDs.
                MessageBox.Show(ex.Message, Constants.PRODUCTNAME, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            finally
            {
                // Runs on every path, including when no rows are selected.
                SetWaitCursor(_act.ActFramework, false);
                GridControlFinish(gridControl);
                ReloadGridView();
            }
        }

        #region Designer Elements
        protected override void Dispose(bool disposing)
        {
            // Dispose components only on explicit disposal, not from a finalizer.
            if (disposing && ((this.components != null)))
            {
                this.components.Dispose();
            }
            // The base class is disposed on every call, whether or not components exist.
            base.Dispose(disposing);
        }
        #endregion
    }
}
