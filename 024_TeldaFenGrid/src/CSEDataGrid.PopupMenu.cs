/*
 * Builds the grid's right-click menu. Clicks outside a row get no menu. For a row click, it
 * focuses the clicked row and appends the shared menu items. It enables a fixed group of items
 * only while the view has rows, and enables afd only when clipboard text names the primary table.
 */
#region using

using DevExpress.Utils.Menu;
using DevExpress.XtraGrid.Views.Grid;
using System;
using System.Windows.Forms;

#endregion

namespace TeldaFen.Grid
{
	public partial class CSEDataGrid : UserControl
	{
		#region Event Handlers

		private void gridViewCSE_PopupMenuShowing(object sender, PopupMenuShowingEventArgs e)
		{
			if (!e.HitInfo.InRow)
			{
				return;
			}

			(sender as GridView).FocusedRowHandle = e.HitInfo.RowHandle;

			// The same item instances from contextMenuItems are added to each popup's menu.
			DXMenuItem[] menuItems = this.contextMenuItems;
			for (int i = 0; i < menuItems.Length; i++)
			{
				DXMenuItem mi = menuItems[i];
				e.Menu.Items.Add(mi);
			}

			if (this.gridViewCSE.RowCount > 0)
			{
				this.afl.Enabled = true;
				aex.Enabled = true;
				aey.Enabled = true;
				aez.Enabled = true;
				afa.Enabled = true;
				afb.Enabled = true;
				afc.Enabled = true;
				afe.Enabled = true;
			}
			else
			{
				this.afl.Enabled = false;
				aex.Enabled = false;
				aey.Enabled = false;
				aez.Enabled = false;
				afa.Enabled = false;
				afb.Enabled = false;
				afc.Enabled = false;
				afe.Enabled = false;
			}

			string clipboardText = Clipboard.GetText();
			try
			{
				// For clipboard text "T:Orders|K:1,2", the text after the first colon of the first
				// segment, "Orders", is compared with PrimaryTable.TableName.
				string[] parts = clipboardText.Split(new char[] { '|' });
				string copiedTableName = parts[0].Split(new char[] { ':' })[1];
				string copiedKeys = parts[1].Split(new char[] { ':' })[1];
				string currentTableName = this.PrimaryTable.TableName ?? "";
				afd.Enabled = string.Equals(currentTableName, copiedTableName ?? "");
			}
			catch (Exception)
			{
				// Clipboard text without a '|' and colons throws while being indexed, which leaves
				// afd disabled.
				afd.Enabled = false;
			}
		}

		#endregion
	}
}
