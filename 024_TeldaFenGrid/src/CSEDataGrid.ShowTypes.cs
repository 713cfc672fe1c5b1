/*
 * Defines the ShowTypes enumeration nested in the CSEDataGrid user control. Its nine members name
 * the kinds of records the grid can be set to show.
 */
using System.Windows.Forms;
using System.ComponentModel;
using System.Xml.Serialization;
using Infragistics.Win.UltraWinTabControl;
using Infragistics.Win.UltraWinTree;
using DataStreams.Csv;
using MIME = MimeKit;
using Infragistics.Win.UltraWinExplorerBar;
using Infragistics.Win;
using DevExpress.XtraGrid.Views;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.XtraGrid.Views.Grid.ViewInfo;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid;
using Act.UI.PickList;
using Act.Framework;
using DevExpress.Utils;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraEditors.Container;
using DevExpress.XtraEditors;
using System.Runtime.Remoting;

namespace TeldaFen.Grid
{
    public partial class CSEDataGrid : UserControl
    {
		public enum ShowTypes
		{
			/// <summary>
			/// No explicit values are given, so ParentRecords is 0 and each later member counts up
			/// by one, ending with Opportunities at 8.
			/// </summary>
			ParentRecords
			, ChildRecords
			, Contacts
			, Companies
			, Groups
			, ResultSet
			, CustomTable
			, Activities
			, Opportunities
		}
    }
}
