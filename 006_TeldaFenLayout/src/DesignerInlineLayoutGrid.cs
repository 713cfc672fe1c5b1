/*
 * Hosts a grid for one custom table on a layout, configured through designer properties. When the
 * control loads at run time, it finds the table whose name matches CustomTableName ignoring case.
 * It then builds a designer grid view for that table, docked to fill, with the chosen record type
 * and add/delete flags, and loads its rows. In design mode nothing is built. Any error during
 * loading is shown in a message box instead of being thrown.
 */
using Act.Shared.ComponentModel;
using Act.Framework;
using TeldaFen.Grid.Controls;
using System.Windows.Forms;
using System.ComponentModel;
using System.Linq;
using System.Drawing;
using Act.UI;
using TeldaFen.Grid.Enums;

namespace TeldaFen.Layout
{
    [ToolboxBitmap(typeof(TableLayoutPanel))]
    [LayoutToolboxItemFriendlyName]
    [CustomControlAttribute(true)]
    public class DesignerInlineLayoutGrid : UserControl
    {
        private ActApplication _applicationManager = ActApplication.Instance;
        private DesignerGridView _designerGridView;
        private System.ComponentModel.IContainer components;

        /// <summary>
        /// The converter limits this value to table names that exist in the metadata when the
        /// designer opens the drop-down.
        /// </summary>
        [TypeConverter(typeof(CustomTableNameConverter)), DisplayName("Custom Table Name"), Category("TeldaFen Settings")]
        public string CustomTableName { get; set; }
        [DisplayName("Layout Type"), Category("TeldaFen Settings")]
        public RecordType LayoutType { get; set; }
        [DisplayName("Allow Add"), Category("TeldaFen Settings")]
        public bool AllowAdd { get; set; }
        [DisplayName("Allow Delete"), Category("TeldaFen Settings")]
        public bool AllowDelete { get; set; }

        public DesignerInlineLayoutGrid()
        {
            InitializeComponent();
        }
        /// <summary>
        /// AllowAdd, AllowDelete and LayoutType are read only here, so changing them afterwards
        /// does not reach the grid view. Each call adds another grid view to Controls.
        /// </summary>
        public void InitializeGrid()
        {
            if (this.DesignMode)
                return;

            // The match ignores case, so a stored name "Orders" matches a setting of "orders". A
            // null CustomTableName makes ToLower throw, and OnLoad catches that and reports it.
            var tab = TeldaFen.MetaDataManager.Instance.CTM.CustomTables.FirstOrDefault(o => o.Name.ToLower() == CustomTableName.ToLower());

            _designerGridView = new DesignerGridView(tab, TeldaFen.MetaDataManager.Instance, GridLinkType.DesignerInLineLayout, LayoutType)
            {
                Dock = DockStyle.Fill
            };
            _designerGridView.AllowAdd = AllowAdd;
            _designerGridView.AllowDelete = AllowDelete;

            this.Controls.Add(_designerGridView);
            _designerGridView.ReloadGridView();
        }
        private void DesignerInlineLayoutGrid_Load(object sender, System.EventArgs e)
        {
            //Do nothing
        }
        protected override void OnLoad(System.EventArgs e)
        {
            try
            {
                // base.OnLoad raises the Load event, which runs the empty handler wired up in
                // InitializeComponent.
                base.OnLoad(e);
                //Do not fire on design control in host application
                if (DesignMode)
                    return;

                //Initialize grid
                InitializeGrid();
            }
            catch (System.Exception error)
            {
                // The full exception text, including its stack trace, is shown, with the company
                // name constant as the caption.
                MessageBox.Show(error.ToString(), TeldaFen.Constants.COMPANYNAME, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }


        }
        /// <summary>
        /// The grid view sits in Controls, so base.Dispose disposes it along with the other child
        /// controls.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }
        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Visual Studio Designer support 
        /// - do not modify the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.SuspendLayout();
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.Name = "DesignerInlineLayoutGrid";
            this.Size = new Size(953, 556);
            this.Load += new System.EventHandler(this.DesignerInlineLayoutGrid_Load);
            this.ResumeLayout(false);
        }

        #endregion
    }
}
