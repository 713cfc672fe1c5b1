/*
 * Drives an import wizard dialog's event handlers. LoadSourceData loads a CSV file or OLE DB query
 * result into importHelper.SourceEntity as a DataSet. The add-match buttons and grid handlers edit
 * importHelper's match lists. ImportRecords runs importHelper.Import on the UI thread. The helper
 * events update a progress bar, a log window, running counters and a desktop log file that is
 * opened per import, closed in the finally block and shared with helper_LogRecorded.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;
using System.Diagnostics;
using System.IO;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Infragistics.Win.UltraWinGrid;
using Microsoft.Data.ConnectionUI;

namespace TeldaFen.Grid
{

	public partial class ImportData
		: BaseDialog
	{
		// main function to begin the import
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ImportRecords()
		{
			// Subscribing before Import lets every per-record event reach the progress bar, log
			// window and counters; the finally block removes only the first two handlers.
			importHelper.RecordImporting += new ImportHelper.RecordImportingEventHandler(helper_RecordImporting);
			importHelper.LogRecorded += new ImportHelper.LogRecordedEventHandler(helper_LogRecorded);
			importHelper.RecordImported += new ImportHelper.RecordImportedEventHandler(helper_RecordImported);
			// Clears any cancel flag left from an earlier run so this import starts fresh.
			importHelper.Cancelled = false;
			hnh.Enabled = false;
			hll.Enabled = false;
			importLog = new ImportLog();
			importLog.ProgressBar.Visible = true;
			importLog.FormClosed += new FormClosedEventHandler(Log_FormClosed);
			// The bar's maximum is the smaller of the chosen count and the rows loaded, so 500
			// requested against 120 rows gives 120.
			if (optImportFirstXXRecords.Checked)
				importLog.ProgressBar.Maximum = Convert.ToInt32(Math.Round(Math.Min(hnj.Value, (decimal)((DataSet)importHelper.SourceEntity).Tables[0].Rows.Count)));
			else
				importLog.ProgressBar.Maximum = ((DataSet)importHelper.SourceEntity).Tables[0].Rows.Count;
			importLog.Show(this);

			// recordLimit stays 0 when all records are chosen, and that 0 is the limit passed to Import.
			long recordLimit = 0L;
			if (optImportFirstXXRecords.Checked)
				recordLimit = Convert.ToInt64(Math.Round(hnj.Value));

			// The second argument false makes StreamWriter overwrite any existing file at this
			// desktop path instead of appending to it.
			logWriter = new StreamWriter(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) + hsc(67058), false);
			try
			{
			// The second argument is hnn's checked state.
			importHelper.Import(recordLimit, hnn.Checked);

			// Totals accumulated by helper_RecordImported are written once the import has
			// returned.
			logWriter.WriteLine(hsc(67106) + addedCount.ToString());
			logWriter.WriteLine(hsc(67136) + updatedCount.ToString());
			logWriter.WriteLine(hsc(67174) + noFieldsChangedCount.ToString());
			logWriter.WriteLine(hsc(67216) + noMainEntityFoundCount.ToString());
			logWriter.Flush();
			}
			finally
			{
			// Runs even if Import throws, so the file is released and hnh and hll are enabled
			// again.
			logWriter.Close();

			hnh.Enabled = true;
			hll.Enabled = true;
			importLog.ProgressBar.Visible = false;
			importHelper.RecordImporting -= new ImportHelper.RecordImportingEventHandler(helper_RecordImporting);
			importHelper.LogRecorded -= new ImportHelper.LogRecordedEventHandler(helper_LogRecorded);
			}
			// Reached only when no exception escaped, so a failed import leaves the dialog open.
			Close();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void Log_FormClosed(object sender, FormClosedEventArgs e)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ImportData_Load(object sender, EventArgs e)
		{
			// Hides three explorerBarMatch groups by key when the dialog loads.
			hoz((string)hsc(66152));
			explorerBarMatch.Groups[(string)hsc(60)].Visible = false;
			explorerBarMatch.Groups[(string)hsc(46)].Visible = false;
			explorerBarMatch.Groups[(string)hsc(78)].Visible = false;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void btnAddRelationshipMatch_Click(object sender, EventArgs e)
		{
			// The button's Tag carries its grid, and the grid's Tag carries the Relationship whose
			// ID selects the match list in RelationshipMatches.
			UltraGrid grid = (UltraGrid)((Button)sender).Tag;
			List<ImportHelper.DataMapItem> matches = (List<ImportHelper.DataMapItem>)importHelper.RelationshipMatches[((Relationship)grid.Tag).ID];
			ImportHelper.DataMapItem item = new ImportHelper.DataMapItem();
			item.RelationshipName = ((Relationship)grid.Tag).Name;
			// The list is modified in place, so DataBind is what makes the grid show the new empty
			// row.
			matches.Add(item);
			grid.DataBind();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void btnAddContactMatch_Click(object sender, EventArgs e)
		{
			// Adds a blank mapping item and rebinds the grid so the row appears for editing.
			importHelper.ContactMatch.Add(new ImportHelper.DataMapItem());
			GridContactMatch.DataBind();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void btnAddCompanyMatch_Click(object sender, EventArgs e)
		{
			importHelper.CompanyMatch.Add(new ImportHelper.DataMapItem());
			gridCompanyMatch.DataBind();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void btnAddGroupMatch_Click(object sender, EventArgs e)
		{
			importHelper.GroupMatch.Add(new ImportHelper.DataMapItem());
			gridGroupMatch.DataBind();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void btnAddOpportunityMatch_Click(object sender, EventArgs e)
		{
			importHelper.OpportunityMatch.Add(new ImportHelper.DataMapItem());
			gridOpportunityMatch.DataBind();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void btnCancel_Click(object sender, EventArgs e)
		{
			// Only requests cancellation; it can take effect during Import because
			// helper_LogRecorded pumps messages.
			importHelper.Cancel();
		}

		// pick from desktop for the csv file to process
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void btnBrowse_Click(object sender, EventArgs e)
		{
			// open a file dialog to select the file
			OpenFileDialog temp = new OpenFileDialog();
			temp.Filter = (string)hsc(67264);
			// The file name is copied only when the user confirms, so cancelling keeps the
			// previous text.
			if (temp.ShowDialog() == DialogResult.OK)
			{
				txtFileName.Text = (temp.FileName);
			}
			temp.Dispose();
		}

		// brings up a connection string dialog to create a connection string
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void btnChooseDataSource_Click(object sender, EventArgs e)
		{
			DataConnectionDialog dcd = new DataConnectionDialog();
			// Registers the standard data source choices so the dialog has providers to offer.
			DataSource.AddStandardDataSources(dcd);
			if (DataConnectionDialog.Show(dcd) == DialogResult.OK)
			{
				// The built string is later opened by OleDbConnection in LoadSourceData.
				txtConnectionString.Text = (dcd.ConnectionString);
			}
			dcd.Dispose();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void optImportFirstXXRecords_CheckedChanged(object sender, EventArgs e)
		{
			// Enables hnj, whose Value becomes the record limit in ImportRecords.
			hnj.Enabled = true;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void optImportAllRecords_CheckedChanged(object sender, EventArgs e)
		{
			hnj.Enabled = false;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void optCSV_CheckedChanged(object sender, EventArgs e)
		{
			// The file controls and the connection controls are enabled in opposite states,
			// matching the source choice LoadSourceData checks through optCSV.
			btnBrowse.Enabled = true;
			txtFileName.Enabled = true;
			txtConnectionString.Enabled = false;
			txtQuery.Enabled = false;
			btnChooseDataSource.Enabled = false;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ODBC_Checked(object sender, EventArgs e)
		{
			btnBrowse.Enabled = false;
			txtFileName.Enabled = false;
			txtConnectionString.Enabled = true;
			txtQuery.Enabled = true;
			btnChooseDataSource.Enabled = true;
		}

		// bring up the map file
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void btnBrowseDataMap_Click(object sender, EventArgs e)
		{
			// open a file dialog to select the file
			OpenFileDialog temp2 = new OpenFileDialog();
			temp2.Filter = (string)hsc(67294);
			if (temp2.ShowDialog() == DialogResult.OK)
			{
				txtDataMapFile.Text = temp2.FileName;
			}
			temp2.Dispose();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void NoMapFile_CheckedChanged(object sender, EventArgs e)
		{
			txtDataMapFile.Enabled = false;
			btnBrowseDataMap.Enabled = false;
			// hou is hidden whenever no map file is used and shown again by
			// UseMapFile_CheckedChanged.
			hou.Visible = false;
			// Any exception from the group lookup is ignored so the handler still completes.
			try
			{
				hmn.Groups[(string)hsc(67324)].Enabled = true;
			}
			catch { }
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void UseMapFile_CheckedChanged(object sender, EventArgs e)
		{
			txtDataMapFile.Enabled = true;
			btnBrowseDataMap.Enabled = true;
			// Unlike the handler above, this lookup has no guard, so an exception here propagates.
			hmn.Groups[(string)hsc(67324)].Enabled = false;
			hou.Visible = true;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void cboEntities_SelectedIndexChanged(object sender, EventArgs e)
		{
			// A null SelectedItem still casts and sets CurrentTable to null.
			importHelper.CurrentTable = (CustomTable)cboEntities.SelectedItem;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void GridContactMatch_CellDataError(object sender, CellDataErrorEventArgs e)
		{
			// Suppresses the grid's error message and restores the cell's previous value when an
			// entered value cannot be accepted.
			e.RaiseErrorEvent = false;
			e.RestoreOriginalValue = true;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void GridMappings_CellDataError(object sender, CellDataErrorEventArgs e)
		{
			e.RaiseErrorEvent = false;
			e.RestoreOriginalValue = true;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void gridCompanyMatch_CellDataError(object sender, CellDataErrorEventArgs e)
		{
			e.RaiseErrorEvent = false;
			e.RestoreOriginalValue = true;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void gridGroupMatch_CellDataError(object sender, CellDataErrorEventArgs e)
		{
			e.RaiseErrorEvent = false;
			e.RestoreOriginalValue = true;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void GridOpportunityMatch_CellDataError(object sender, CellDataErrorEventArgs e)
		{
			e.RaiseErrorEvent = false;
			e.RestoreOriginalValue = true;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void LoadSourceData(object sender, EventArgs e)
		{
			try
			{
				if (optCSV.Checked)
				{
					// Trim makes an all-space file name count as empty.
					if (string.IsNullOrEmpty(txtFileName.Text.Trim()))
						MessageBox.Show((string)hsc(66222));
					else
					{
						importHelper.SourceEntity = importHelper.GetDataFromFile(txtFileName.Text);
						// The window title gets the file name without its folder.
						this.Text = hsc(66282) + Path.GetFileName(txtFileName.Text);
					}
				}
				else
				{
					OleDbConnection myConn;
					OleDbDataAdapter myCommand;
					try
					{
						// A malformed connection string makes OleDbConnection throw
						// ArgumentException, caught below with its own message.
						myConn = new OleDbConnection(txtConnectionString.Text);
						myCommand = new OleDbDataAdapter(txtQuery.Text, myConn);
						try
						{
							// A new DataSet replaces the previous source before Fill runs.
							importHelper.SourceEntity = new DataSet();
							myCommand.Fill((DataSet)importHelper.SourceEntity);
						}
						catch (Exception except)
						{
							MessageBox.Show(hsc(66302) + except.Message);
							// On a fill failure NextTab is set to the tab now selected.
							NextTab = tabWizard.SelectedTab;
						}
					}
					catch (ArgumentException ae)
					{
						MessageBox.Show(ae.Message);
					}
					catch (Exception e1)
					{
						MessageBox.Show(hsc(66302) + e1.Message);
					}
				}

				// EditProgrammatically keeps the preview read-only to the user.
				dgvPreview.EditMode = DataGridViewEditMode.EditProgrammatically;
				dgvPreview.ShowCellErrors = true;
				// Exceptions from these lines, such as a DataSet that has no table, go to the
				// outer catch and ShowError.
				dgvPreview.DataSource = ((DataSet)importHelper.SourceEntity).Tables[0];
				btnPreview.Text = hsc(8588) + ((DataSet)importHelper.SourceEntity).Tables[0].Rows.Count.ToString() + hsc(130);
			}
			catch (Exception ex)
			{
				ShowError(hsc(67346) + ex.Message, ex, Log.DiagnosticLevel.ErrorLog);
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void btnClose_Click(object sender, EventArgs e)
		{
			Close();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void helper_LogRecorded(object sender, ImportHelper.LogRecordedEventArgs e)
		{
			// The check runs before each Add, so the list holds at most 10001 entries: at 10001
			// one is removed and one added.
			if (importLog.lstLog.Items.Count > 10000)
				importLog.lstLog.Items.RemoveAt(0);
			importLog.lstLog.Items.Add(e.Message);
			// Scrolls to the newest entry.
			importLog.lstLog.TopIndex = importLog.lstLog.Items.Count - 1;
			logWriter.WriteLine(e.Message);
			// Flushing each line keeps the file current even if the import later throws.
			logWriter.Flush();
			// Import runs on this thread, so DoEvents lets the log window repaint and lets a
			// Cancel click reach importHelper.Cancel while records are being processed.
			Application.DoEvents();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void helper_RecordImporting(object sender, ImportHelper.RecordImportingEventArgs e)
		{
			// RecordNumber must fall within the progress bar's range, whose Maximum ImportRecords
			// sets.
			importLog.ProgressBar.Value = (int)e.RecordNumber;
		}

		//  called with the record results of the import
		// keep track of counts imported, updated, not added, etc..
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void helper_RecordImported(object sender, ImportHelper.RecordImportedEventArgs e)
		{
			// The label is rebuilt from scratch on each event: a prefix for the current result
			// (none for Added), then a segment for every nonzero counter.
			importLog.lblNewRecords.Text = "";
			ImportHelper.RecordImportedEventArgs.ResultsList temp = e.Results;
			// After 3 adds, an Updated event writes the updated prefix with 1, then the added
			// segment with 3 and the updated segment with 1.
			switch (temp)
			{
				case ImportHelper.RecordImportedEventArgs.ResultsList.Added:
					addedCount++;
					break;
				case ImportHelper.RecordImportedEventArgs.ResultsList.Updated:
					updatedCount++;
					importLog.lblNewRecords.Text = hsc(67576) + updatedCount.ToString();
					break;
				case ImportHelper.RecordImportedEventArgs.ResultsList.NoFieldsChanged:
					noFieldsChangedCount++;
					importLog.lblNewRecords.Text = hsc(67598) + noFieldsChangedCount.ToString();
					break;
				case ImportHelper.RecordImportedEventArgs.ResultsList.NoMainEntityFound:
					noMainEntityFoundCount++;
					importLog.lblNewRecords.Text = hsc(67638) + noMainEntityFoundCount.ToString();
					break;
			}

			// Counters are never reset in this dialog, so they are running totals.
			if (addedCount > 0L)
				importLog.lblNewRecords.Text = importLog.lblNewRecords.Text + hsc(67686) + addedCount.ToString() + hsc(67706);
			if (updatedCount > 0L)
				importLog.lblNewRecords.Text = importLog.lblNewRecords.Text + hsc(67714) + updatedCount.ToString() + hsc(67706);
			if (noFieldsChangedCount > 0L)
				importLog.lblNewRecords.Text = importLog.lblNewRecords.Text + hsc(67742) + noFieldsChangedCount.ToString() + hsc(67706);
			if (noMainEntityFoundCount > 0L)
				importLog.lblNewRecords.Text = importLog.lblNewRecords.Text + hsc(67788) + noMainEntityFoundCount.ToString();
		}

		/// <summary>
		/// Disposes the designer's components before the base class disposes the form itself.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		[DebuggerNonUserCode]
		protected override void Dispose(bool disposing)
		{
			// components is disposed along with the form.
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}
	}
}
