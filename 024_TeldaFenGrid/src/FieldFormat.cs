using System;
using System.ComponentModel;
using System.Windows.Forms;
using TeldaFen;

namespace TeldaFen.Grid
{
    /// <summary>
    /// A grid column that describes a field.
    /// </summary>
    public class GridColumn
    {
        private int _columnWidth;
        private SortIndicator _sortIndicator;
        private string _summaryType;

        /// <summary>
        /// Initializes a new instance of the GridColumn class.
        /// </summary>
        /// <param name="fieldClass">FieldClass for the field</param>
        /// <param name="width">Width of the column</param>
        /// <param name="sort">Sort indicator</param>
        /// <param name="summary">Summary type</param>
        public GridColumn(FieldClass fieldClass, int width, SortIndicator sort, string summary)
        {
            Field = fieldClass;
            _columnWidth = width;
            _sortIndicator = sort;
            _summaryType = summary;
        }

        /// <summary>
        /// Get the display name of the field
        /// </summary>
        public string DisplayName
        {
            get
            {
                if (Field != null)
                    return Field.DisplayName;
                return "";
            }
        }

        /// <summary>
        /// Get the field shown in the column
        /// </summary>
        public FieldClass Field { get; }

        /// <summary>
        /// Get or set the width of the column
        /// </summary>
        public int Width
        {
            get { return _columnWidth; }
            set { _columnWidth = value; }
        }

        /// <summary>
        /// Get or set the sort type
        /// </summary>
        public SortIndicator SortType
        {
            get { return _sortIndicator; }
            set { _sortIndicator = value; }
        }

        /// <summary>
        /// Get or set the summary type 
        /// </summary>
        public string SummaryType
        {
            get { return _summaryType; }
            set { _summaryType = value; }
        }

        /// <summary>
        /// The type of sort to indicate in the grid, else it will not sort
        /// </summary>
        public enum SortIndicator
        {
            None,
            Ascending,
            Descending,
            Disabled
        }
    }

    /// <summary>
    /// This class holds the events args for when the dialog is closed
    /// </summary>
    public class SubEntityFormClosedEventArgs : EventArgs
    {
        public string CloseReason;

        public SubEntityFormClosedEventArgs(string reason)
        {
            CloseReason = reason;
        }
    }
}
