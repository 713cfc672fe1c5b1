/*
 * Carries the column and row indices of a double-clicked grid cell, adding nothing to its base.
 */
#region Using statements

using System.Windows.Forms;

#endregion

namespace TeldaFen.Grid
{
	/// <summary>
	/// Summary description for CellDoubleClickEventArgs.
	/// </summary>
	public class CellDoubleClickEventArgs : DataGridViewCellEventArgs
	{
		public CellDoubleClickEventArgs( int columnIndex, int rowIndex ) : base( columnIndex, rowIndex )
		{
		}
	}
}
