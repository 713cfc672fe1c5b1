namespace TeldaFen.Grid
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Drawing;
    using System.Resources;
    using System.Windows.Forms;

    using Infragistics.Win.UltraWinExplorerBar;
    using Infragistics.Win;

    /// <summary>
    /// Dialog to select columns from an view to add back into a filter profile
    /// </summary>
    public partial class SelectColumns
    {

        /// <summary>
        /// Disposes of the dialog
        /// </summary>
        /// <param name="disposing">The object to dispose of</param>
        [System.Diagnostics.DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Control Designer Properties

        /// <summary>
        /// Gets or sets the button to move the item to the right
        /// </summary>
        internal Button btnMoveRight
        {
            get
            {
                return this._btnMoveRight;
            }

            set
            {
                if (this._btnMoveRight != null)
                {
                    this._btnMoveRight.Click -= new EventHandler(this.btnMoveRight_Click);
                }

                this._btnMoveRight = value;
                if (this._btnMoveRight != null)
                {
                    this._btnMoveRight.Click += new EventHandler(this.btnMoveRight_Click);
                }
            }
        }

        /// <summary>
        /// Gets or sets teh button to move the item to the lef t
        /// </summary>
        internal Button btnMoveLeft
        {
            get
            {
                return this._btnMoveLeft;
            }
            set
            {
                if (this._btnMoveLeft != null)
                {
                    this._btnMoveLeft.Click -= new EventHandler(this.btnMoveLeft_Click);
                }

                this._btnMoveLeft = value;
                if (this._btnMoveLeft != null)
                {
                    this._btnMoveLeft.Click += new EventHandler(this.btnMoveLeft_Click);
                }
            }
        }

        /// <summary>
        /// Gets or sets the button to move the item up one
        /// </summary>
        internal Button btnMoveUp
        {
            get
            {
                return this._btnMoveUp;
            }
            set
            {
                if (this._btnMoveUp != null)
                {
                    this._btnMoveUp.Click -= new EventHandler(this.btnMoveUp_Click);
                }

                this._btnMoveUp = value;
                if (this._btnMoveUp != null)
                {
                    this._btnMoveUp.Click += new EventHandler(this.btnMoveUp_Click);
                }
            }
        }

        /// <summary>
        /// Gets or sets the button for the down button
        /// </summary>
        internal Button btnMoveDown
        {
            get
            {
                return this._btnMoveDown;
            }
            set
            {
                if (this._btnMoveDown != null)
                {
                    this._btnMoveDown.Click -= new EventHandler(this.btnMoveDown_Click);
                }

                this._btnMoveDown = value;
                if (this._btnMoveDown != null)
                {
                    this._btnMoveDown.Click += new EventHandler(this.btnMoveDown_Click);
                }
            }
        }

        /// <summary>
        /// Gets or sets the list box of currently selected columns items
        /// </summary>
        internal ListView lstSelectedFields
        {
            get
            {
                return this._lstSelectedFields;
            }
            set
            {
                if (this._lstSelectedFields != null)
                {
                    this._lstSelectedFields.DoubleClick -= new System.EventHandler(this.lstSelectedFields_DoubleClick);
                }

                this._lstSelectedFields = value;
                if (this._lstSelectedFields != null)
                {
                    this._lstSelectedFields.DoubleClick += new System.EventHandler(this.lstSelectedFields_DoubleClick);
                }
            }
        }

        /// <summary>
        /// Gets or sets the list of the available columns
        /// </summary>
        internal UltraExplorerBar lstColumns
        {
            get
            {
                return this._lstColumns;
            }
            set
            {
                if (this._lstColumns != null)
                {
                    this._lstColumns.ItemDoubleClick -= new Infragistics.Win.UltraWinExplorerBar.ItemDoubleClickEventHandler(this.lstColumns_ItemDoubleClick);
                    this._lstColumns.KeyPress -= new KeyPressEventHandler(this.lstColumns_KeyPress);
                }

                this._lstColumns = value;
                if (this._lstColumns != null)
                {
                    this._lstColumns.ItemDoubleClick += new Infragistics.Win.UltraWinExplorerBar.ItemDoubleClickEventHandler(this.lstColumns_ItemDoubleClick);
                    this._lstColumns.KeyPress += new KeyPressEventHandler(this.lstColumns_KeyPress);
                }
            }
        }

        #endregion

        /// <summary>
        /// Initializes the designer for the form
        /// </summary>
        [System.Diagnostics.DebuggerStepThrough]
        private void InitializeComponent()
        {
            this._btnMoveRight = new System.Windows.Forms.Button();
            this._btnMoveLeft = new System.Windows.Forms.Button();
            this._btnMoveUp = new System.Windows.Forms.Button();
            this._btnMoveDown = new System.Windows.Forms.Button();
            this._lstSelectedFields = new System.Windows.Forms.ListView();
            this._lstColumns = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar();
            this.lstAvailableFields = new System.Windows.Forms.ListView();
            this.colAvailableFields = new System.Windows.Forms.ColumnHeader();
            this.colSelectedFields = new System.Windows.Forms.ColumnHeader();
            ((System.ComponentModel.ISupportInitialize)(this.lstColumns)).BeginInit();
            this.SuspendLayout();
            // 
            // pnlFooter
            // 
            this.pnlFooter.Location = new System.Drawing.Point(0, 474);
            this.pnlFooter.Size = new System.Drawing.Size(613, 31);
            // 
            // btnMoveRight
            // 
            this.btnMoveRight.Image = Properties.Resources.spq();
            this.btnMoveRight.Location = new System.Drawing.Point(285, 206);
            this.btnMoveRight.Name = "btnMoveRight";
            this.btnMoveRight.Size = new System.Drawing.Size(32, 31);
            this.btnMoveRight.TabIndex = 4;
            this.btnMoveRight.UseVisualStyleBackColor = true;
            this.btnMoveRight.Click += new System.EventHandler(this.btnMoveRight_Click);
            // 
            // btnMoveLeft
            // 
            this.btnMoveLeft.Image = Properties.Resources.spp();
            this.btnMoveLeft.Location = new System.Drawing.Point(285, 239);
            this.btnMoveLeft.Name = "btnMoveLeft";
            this.btnMoveLeft.Size = new System.Drawing.Size(32, 31);
            this.btnMoveLeft.TabIndex = 5;
            this.btnMoveLeft.UseVisualStyleBackColor = true;
            this.btnMoveLeft.Click += new System.EventHandler(this.btnMoveLeft_Click);
            // 
            // btnMoveUp
            // 
            this.btnMoveUp.Image = Properties.Resources.spr();
            this.btnMoveUp.Location = new System.Drawing.Point(577, 206);
            this.btnMoveUp.Name = "btnMoveUp";
            this.btnMoveUp.Size = new System.Drawing.Size(32, 31);
            this.btnMoveUp.TabIndex = 6;
            this.btnMoveUp.UseVisualStyleBackColor = true;
            this.btnMoveUp.Click += new System.EventHandler(this.btnMoveUp_Click);
            // 
            // btnMoveDown
            // 
            this.btnMoveDown.Image = Properties.Resources.spo();
            this.btnMoveDown.Location = new System.Drawing.Point(577, 238);
            this.btnMoveDown.Name = "btnMoveDown";
            this.btnMoveDown.Size = new System.Drawing.Size(32, 32);
            this.btnMoveDown.TabIndex = 7;
            this.btnMoveDown.UseVisualStyleBackColor = true;
            this.btnMoveDown.Click += new System.EventHandler(this.btnMoveDown_Click);
            // 
            // lstSelectedFields
            // 
            this.lstSelectedFields.Columns.AddRange(new ColumnHeader[] {
            this.colSelectedFields});
            this.lstSelectedFields.HideSelection = false;
            this.lstSelectedFields.Location = new System.Drawing.Point(323, 42);
            this.lstSelectedFields.Name = "lstSelectedFields";
            this.lstSelectedFields.Size = new System.Drawing.Size(255, 418);
            this.lstSelectedFields.TabIndex = 9;
            this.lstSelectedFields.UseCompatibleStateImageBehavior = false;
            this.lstSelectedFields.View = System.Windows.Forms.View.Details;
            this.lstSelectedFields.DoubleClick += new System.EventHandler(this.lstSelectedFields_DoubleClick);
            // 
            // lstColumns
            // 
            this.lstColumns.ItemSettings.Style = Infragistics.Win.UltraWinExplorerBar.ItemStyle.Label;
            this.lstColumns.ItemSettings.UseDefaultImage = Infragistics.Win.DefaultableBoolean.False;
            this.lstColumns.Location = new System.Drawing.Point(5, 42);
            this.lstColumns.Name = "lstColumns";
            this.lstColumns.Size = new System.Drawing.Size(274, 418);
            this.lstColumns.Style = Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarStyle.VisualStudio2005Toolbox;
            this.lstColumns.TabIndex = 10;
            this.lstColumns.ViewStyle = Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarViewStyle.VisualStudio2005;
            this.lstColumns.ItemDoubleClick += new Infragistics.Win.UltraWinExplorerBar.ItemDoubleClickEventHandler(this.lstColumns_ItemDoubleClick);
            this.lstColumns.KeyPress += new KeyPressEventHandler(this.lstColumns_KeyPress);
            // 
            // lstAvailableFields
            // 
            this.lstAvailableFields.Columns.AddRange(new ColumnHeader[] {
            this.colAvailableFields});
            this.lstAvailableFields.HideSelection = false;
            this.lstAvailableFields.Location = new System.Drawing.Point(247, 419);
            this.lstAvailableFields.Name = "lstAvailableFields";
            this.lstAvailableFields.Size = new System.Drawing.Size(176, 200);
            this.lstAvailableFields.Sorting = System.Windows.Forms.SortOrder.Ascending;
            this.lstAvailableFields.TabIndex = 8;
            this.lstAvailableFields.UseCompatibleStateImageBehavior = false;
            this.lstAvailableFields.View = System.Windows.Forms.View.Details;
            this.lstAvailableFields.Visible = false;
            // 
            // colAvailableFields
            // 
            this.colAvailableFields.Text = SharedStringsRepository.StringResource9050;
            this.colAvailableFields.Width = 172;
            // 
            // colSelectedFields
            // 
            this.colSelectedFields.Text = SharedStringsRepository.StringResource9050;
            this.colSelectedFields.Width = 222;
            // 
            // SelectColumns
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.ClientSize = new System.Drawing.Size(613, 505);
            this.ControlBox = false;
            this.Controls.Add(this.btnMoveLeft);
            this.Controls.Add(this.btnMoveRight);
            this.Controls.Add(this.lstAvailableFields);
            this.Controls.Add(this.lstColumns);
            this.Controls.Add(this.btnMoveUp);
            this.Controls.Add(this.btnMoveDown);
            this.Controls.Add(this.lstSelectedFields);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "SelectColumns";
            this.ShowCancelButton = true;
            this.ShowOKButton = true;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = SharedStringsRepository.StringResource9049;
            this.Title = SharedStringsRepository.StringResource9049;
            this.Controls.SetChildIndex(this.pnlFooter, 0);
            this.Controls.SetChildIndex(this.btnMoveRight, 0);
            this.Controls.SetChildIndex(this.btnMoveLeft, 0);
            this.Controls.SetChildIndex(this.btnMoveUp, 0);
            this.Controls.SetChildIndex(this.btnMoveDown, 0);
            this.Controls.SetChildIndex(this.lstAvailableFields, 0);
            this.Controls.SetChildIndex(this.lstSelectedFields, 0);
            this.Controls.SetChildIndex(this.lstColumns, 0);
            ((System.ComponentModel.ISupportInitialize)(this.lstColumns)).EndInit();
            this.ResumeLayout(false);

        }

        #region private variables

        /// <summary>
        /// The components of the dialog
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Gets or sets teh button to move the item to the right
        /// </summary>
        private Button _btnMoveRight;

        /// <summary>
        /// Gets or sets teh button to move the item to the lef t
        /// </summary>
        private Button _btnMoveLeft;

        /// <summary>
        /// Gets or sets the list box of currently selected columns items
        /// </summary>
        private ListView _lstSelectedFields;

        /// <summary>
        /// Gets or sets the list of the available columns
        /// </summary>
        private UltraExplorerBar _lstColumns;

        /// <summary>
        /// Gets or sets the button to move the item up one
        /// </summary>
        private Button _btnMoveUp;

        /// <summary>
        /// Gets or sets the button for the down button
        /// </summary>
        private Button _btnMoveDown;
        #endregion

        internal ListView lstAvailableFields;
        internal ColumnHeader colAvailableFields;
        internal ColumnHeader colSelectedFields;
    }
}
