/*
 * Handles the user events of a dialog that lays out a screen on the Table layout and saves the
 * SubEntity record edited on it. Design actions change Screen and MetadataManager, which these
 * handlers share with the rest of the partial class: adding a control to the first free cell,
 * dropping fields or relationships onto a cell, toggling gridlines and opening the screen's
 * script. OK and Cancel first let the screen script veto the close by setting Cancel, which leaves
 * the dialog open with DialogResult None. When its checks allow, OK then validates field widths,
 * saves SubEntity and reruns the calculations bound to CustomTable before closing. Cancel sets
 * control widths from their fields and closes.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Diagnostics;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using Infragistics.Win.UltraWinGrid;
using Act.Framework;
using Act.Framework.CustomEntities;
using Act.Framework.Security;
using Act.UI;
using Act.UI.PickList;
using Infragistics.Win.UltraWinTabControl;
using Norreren.Forms;
using TeldaFen.Grid.Layout;
using TeldaFen.Grid.MetadataItems;
using TeldaFen.Grid.Scripting;
using Log = KQC.Logging.Log;
using Task = System.Threading.Tasks.Task;

namespace TeldaFen.Grid
{
    public partial class SubEntityForm : BaseDialog
    {
        private void AddControl_Click(object sender, EventArgs e)
        {
            // Set once the first empty cell is found; later cells are skipped with continue rather
            // than a break, so at most one name prompt appears per click.
            bool controlAdded = false;
            var max = Table.RowCount - 1;

            for (int rowIndex = 0; rowIndex <= max; rowIndex++)
            {
                // Columns 0 to 2 are always checked, even when Table has fewer columns; for
                // example, ColumnCount 1 still gives maxColIndex 2.
                var maxColIndex = Math.Max(2, Table.ColumnCount - 1);

                for (int colIndex = 0; colIndex <= maxColIndex; colIndex++)
                {
                    if (controlAdded)
                        continue;

                    // GetControlFromPosition takes the column first and the row second; the first
                    // free cell in row-major order wins, and if every cell is filled nothing
                    // happens.
                    if (Table.GetControlFromPosition(colIndex, rowIndex) != null)
                        continue;

                    controlAdded = true;
                    var addControl = new InputForm("Add Control", "Control Name", "");
                    // Cancel ends the handler at once; an empty name adds nothing but still uses
                    // up this click.
                    if (addControl.ShowDialog() == DialogResult.Cancel)
                        return;
                    var newControlName = addControl.ReturnValue;

                    if (!string.IsNullOrEmpty(newControlName))
                    {
                        Log.Write("Adding control at row " + rowIndex.ToString() + ", column " + colIndex.ToString(), Log.DiagnosticLevel.InfoLog);
                        // TableLayoutPosition is given the row before the column, the opposite
                        // order to GetControlFromPosition, with a span of one cell each way.
                        Screen.Controls.Add(new ControlItem(newControlName, new TableLayoutPosition(rowIndex, colIndex, 1, 1), Screen));
                    }

                    addControl.Dispose();
                }
            }
        }

        private void ButtonScript_Click(object sender, EventArgs e)
        {
            ScriptEditor scriptEditor = new ScriptEditor(MetadataManager);
            // Scripts are looked up per screen; when none exists, a new one is created for this
            // Screen and added to MetadataManager.Scripts before the editor opens, so it stays
            // registered however the editor is closed.
            Script script = (Script)MetadataManager.Scripts[Screen];
            if (script == null)
            {
                script = new Script(MetadataManager);
                script.Screen = Screen;
                MetadataManager.Scripts.Add(script);
            }
            scriptEditor.Script = script;
            // Modal, with this dialog as owner; the editor is disposed only after it returns.
            scriptEditor.ShowDialog(this);
            scriptEditor.Dispose();
        }

        private void Button1_Click(object sender, LinkLabelLinkClickedEventArgs e)
        {
            // Only a Yes answer deletes anything.
            if (MessageBox.Show(Constants.CONFIRMSCRIPTFIELDDELETIONMESSAGE, AppInfo.AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
            {
                MetadataManager.DeleteScreenFields(MetadataManager.CustomScreenData, "XML1-A");
            }
        }

        protected override void btnOK_Click(object sender, EventArgs e)
        {
            try
            {
                // Stays false unless validation or the save fails; when true, the dialog is not
                // closed at the end.
                var isBreak = false;

                // The save path below runs only when ValidateEmptyFields returns false; when it
                // returns true, the method goes straight to ending FieldProperties initialisation
                // and closing.
                if (!MetadataManager.ValidateEmptyFields())
                {
                if (DesignMode)
                    DesignMode = false;

                // LayoutRows is recomputed on every OK that reaches this point, even when
                // SubEntity is null and nothing is saved.
                Screen.LayoutRows = CalculateRows();

                // Without a SubEntity, no script, validation or save runs and the dialog just
                // closes.
                if (SubEntity != null)
                {
                    // A cancel from the script keeps the dialog open before anything is saved.
                    if (!SuppressScripting && ScreenScript != null)
                        {
                            try
                            {
                                var afterSave = false;
                                // afterSave is false because this call comes before
                                // SubEntity.Save; the string names the handler that raised the
                                // event.
                                var scriptResult = new ScriptOnBeforeCloseEventArgs("btnOK_Click()", afterSave);
                                ScreenScript.Invoke(scriptResult);

                                if (scriptResult.Cancel)
                                {
                                    // DialogResult None keeps the dialog open; the early return
                                    // also skips FieldProperties.EndInit.
                                    DialogResult = DialogResult.None;
                                    return;
                                }
                            }
                            catch (Exception ex)
                            {
                                // A failing script is only logged, and the method goes on to
                                // validation as if the script had not cancelled.
                                Log.Write(Constants.SCRIPTINGERRORMESSAGE, ex, Log.DiagnosticLevel.ErrorLog);
                            }
                        }

                    var errors = new StringBuilder();

                    try
                    {
                        // Each control's width is checked first; the loop stops at the first
                        // control whose label width fails, so only that one error is reported.
                        foreach (ControlItem control in Screen.Controls)
                        {
                            if (control == null)
                                continue;

                            if (control.ControlField == null)
                                continue;

                            control.ControlField.CheckFieldWidth();
                            // A true result means the control passes and the next one is checked.
                            if (!control.ControlField.ValidateFieldLabelWidth())
                                continue;

                            errors.Append(control.ControlField.ValidationError.ToString());
                            isBreak = true;
                            break;
                        }
                    }
                    catch (Exception ex)
                    {
                        Log.Write("Error validating screen controls", ex, Log.DiagnosticLevel.ErrorLog);
                        // An exception during the checks is logged and treated as a pass, so the
                        // save still runs.
                        isBreak = false;
                    }

                    // The entity is saved after the script and only when every control passes
                    // validation, and the calculations then read it as saved.
                    if (!isBreak)
                    {
                        try
                        {
                            SubEntity.Save();
                        }
                        catch (Exception ex)
                        {
                            Log.Write(Globals.TABLELAYOUTERROR, ex, Log.DiagnosticLevel.ErrorLog);
                            // A failed save keeps the dialog open and shows only the exception
                            // message to the user.
                            isBreak = true;
                            DialogResult = DialogResult.None;
                            MessageBox.Show(ex.Message, AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Error);
                        }

                        // This loop comes after the save's try/catch, so it runs whether or not
                        // Save threw.
                        var calcs = MetadataManager.GetCalculations(CustomTable);
                        foreach (Calculation calc in calcs)
                        {
                            // Only calculations whose target sub-entity is this CustomTable are
                            // saved; the pivot is refreshed once per matching calculation.
                            if (calc.ToCustomSubEntity() != CustomTable)
                                continue;
                            calc.SaveCalcs(SubEntity);
                            MetadataManager.Calculations.Pivot.Refresh();
                        }
                    }
                    else
                    {
                        DialogResult = DialogResult.None;
                        // errors holds a single message, the one from the first failing control.
                        MessageBox.Show($@"Validation Errors Detected:{Environment.NewLine}{Environment.NewLine}{errors}", AppInfo.AppName,
                            MessageBoxButtons.OK, MessageBoxIcon.Information);
                    }
                }
                }

                // EndInit runs on every path that reaches here, including validation and save
                // failures, before the close decision.
                if (FieldProperties != null) FieldProperties.EndInit();
                if (!isBreak)
                    Close();
            }
            catch (Exception ex)
            {
                // Any other exception is shown in full, and this handler does not close the
                // dialog.
                MessageBox.Show(ex.ToString());
            }
        }

        protected override void btnCancel_Click(object sender, EventArgs e)
        {
            // Unlike OK, EndInit runs before the script, so it has already run even when the
            // script cancels the close.
            if (FieldProperties != null) FieldProperties.EndInit();

            if (DesignMode)
            {
                DesignMode = false;
            }

            if (!SuppressScripting && ScreenScript != null)
            {
                try
                {
                    var afterSave = false;
                    // Same before-close script event as OK, named with this handler and raised
                    // before any widths change.
                    var scriptResult = new ScriptOnBeforeCloseEventArgs("btnCancel_Click()", afterSave);
                    ScreenScript.Invoke(scriptResult);

                    if (scriptResult.Cancel)
                    {
                        DialogResult = DialogResult.None;
                        return;
                    }
                }
                catch (Exception ex)
                {
                    Log.Write(Constants.SCRIPTINGERRORMESSAGE, ex, Log.DiagnosticLevel.ErrorLog);
                }
            }

            // Entries without a field or without a live Control are skipped; each remaining
            // Control gets its width from the field's stored Width before the dialog closes.
            foreach (var control in Screen.Controls)
            {
                if (control == null)
                    continue;

                if (control.ControlField == null)
                    continue;

                if (control.Control != null)
                    control.Control.Width = control.ControlField.Width;
            }

            Close();
        }


        private void network_DragEnter(object sender, DragEventArgs e)
        {
            // Only the first format offered, with conversion allowed, is read; a FieldClass, a
            // Relationship or a grid's selected rows are accepted.
            var dataObject = e.Data.GetData(e.Data.GetFormats(true)[0]);
            FieldClass dragItem = null;
            Relationship relItem = null;

            // Exact type checks, so subclasses of these types are not accepted.
            if (dataObject.GetType() == typeof(FieldClass))
            {
                dragItem = (FieldClass)dataObject;
            }
            else if (dataObject.GetType() == typeof(Relationship))
            {
                relItem = (Relationship)dataObject;
            }
            else if (dataObject.GetType() == typeof(SelectedRowsCollection))
            {
                // From a grid selection only the first selected row is used, and its ListObject is
                // cast to FieldClass.
                if (((SelectedRowsCollection)dataObject).Count > 0)
                    dragItem = (FieldClass)((SelectedRowsCollection)dataObject)[0].ListObject;
            }

            // Any other payload, or an empty selection, leaves the screen unchanged.
            if (dragItem == null && relItem == null)
                return;

            // X is the cell's column and Y its row, as the GetControlFromPosition call in DragOver
            // shows; the add calls pass Y before X.
            var point = GetCellFromPoint(e.X, e.Y);

            // The control or grid is added as soon as the drag enters the table, then the label
            // widths for that column are updated.
            if (dragItem != null)
            {
                AddControlToScreen(dragItem, point.Y, point.X);
                UpdateLabelWidths(point.X);
            }
            else
            {
                AddGridToScreen(relItem, point.Y, point.X);
                UpdateLabelWidths(point.X);
            }

            // Afterwards every control of exact type ACTFieldControl is made non-focusable, and
            // its label width is recalculated from its current value.
            foreach (Control control in Table.Controls)
            {
                if (control.GetType() != typeof(ACTFieldControl))
                    continue;
                ((ACTFieldControl)control).Focusable = false;
                ((ACTFieldControl)control).LabelWidth = UpdateLabelWidth(((ACTFieldControl)control).LabelWidth);
            }
        }

        private void network_DragOver(object sender, DragEventArgs e)
        {
            // Outside design mode the handler returns without setting e.Effect.
            if (!DesignMode)
                return;

            var dataObject = e.Data.GetData(e.Data.GetFormats(true)[0]);
            FieldClass dragItem = null;
            Relationship relItem = null;

            if (dataObject.GetType() == typeof(FieldClass))
            {
                dragItem = (FieldClass)dataObject;
            }
            else if (dataObject.GetType() == typeof(Relationship))
            {
                relItem = (Relationship)dataObject;
            }
            else if (dataObject.GetType() == typeof(SelectedRowsCollection))
            {
                if (((SelectedRowsCollection)dataObject).Count > 0)
                    dragItem = (FieldClass)((SelectedRowsCollection)dataObject)[0].ListObject;
            }

            if (dragItem == null && relItem == null)
                return;

            var point = GetCellFromPoint(e.X, e.Y);
            // The control under the cursor is noted if it is an ACTFieldControl, before any label
            // widths change.
            ACTFieldControl fieldControl = Table.GetControlFromPosition(point.X, point.Y) as ACTFieldControl;

            // Controls that are not an ACTFieldControl are left in place.
            foreach (Control control in Table.Controls)
            {
                if (control.GetType() != typeof(ACTFieldControl))
                {
                    continue;
                }
                ((ACTFieldControl)control).Focusable = false;
                ((ACTFieldControl)control).LabelWidth = UpdateLabelWidth(((ACTFieldControl)control).LabelWidth);
            }

            // Set after the loop, the no-argument UpdateLabelWidth value overrides the width just
            // given to the control under the cursor.
            if (fieldControl != null)
                fieldControl.LabelWidth = UpdateLabelWidth();

            // Copy is the only effect offered, and only for an accepted payload.
            e.Effect = DragDropEffects.Copy;
        }

        private void tcbCheckGridLines_Click(object sender, EventArgs e)
        {
            // Checked gives inset cell borders; unchecked removes them.
            if (!chkGridlines.Checked)
            {
                Table.CellBorderStyle = TableLayoutPanelCellBorderStyle.None;
                return;
            }

            Table.CellBorderStyle = TableLayoutPanelCellBorderStyle.Inset;
        }

        private void ubVSFormScripter_Click(object sender, EventArgs e)
        {

            try
            {
                // ProgramFilesFolder is joined by plain concatenation, so it must end with a path
                // separator for the path to resolve.
                Process.Start(Act.UI.Globals.ProgramFilesFolder + @"VS_Shell\VSFormScripter.exe");
            }
            catch (Win32Exception)
            {
                MessageBox.Show("The VSFormScripter application could not be found in the expected address.");
            }
            catch (Exception)
            {
                MessageBox.Show("There was an error opening the VSFormScripter application");
            }
        }

        public void AddGridToScreen(Relationship rel)
        {
            // Forwards with -1 for both row and column.
            AddGridToScreen(rel, -1, -1);
        }



    }
}
