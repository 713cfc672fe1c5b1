using System;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;

using Act.UI.PickList;

namespace TeldaFen.Grid
{
    public partial class FileLinkFieldControl : BaseFieldControl
    {
        #region Fields

        private System.ComponentModel.IContainer components;
        internal Button btnExtra;
        internal NuPicklistControl txtText;
        internal System.Windows.Forms.Label lblLabel;
        #endregion

        #region Methods

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        [DebuggerNonUserCode()]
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
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.btnExtra = new System.Windows.Forms.Button();
            this.txtText = new Act.UI.PickList.NuPicklistControl();
            this.lblLabel = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // btnExtra
            // 
            this.btnExtra.Dock = System.Windows.Forms.DockStyle.Left;
            this.btnExtra.Location = new System.Drawing.Point(95, 0);
            this.btnExtra.Margin = new System.Windows.Forms.Padding(0, 2, 3, 3);
            this.btnExtra.Name = "btnExtra";
            this.btnExtra.Size = new System.Drawing.Size(25, 27);
            this.btnExtra.TabIndex = 104;
            this.btnExtra.Text = Resources.btnExtraText;
            this.btnExtra.UseVisualStyleBackColor = true;
            this.btnExtra.Click += new System.EventHandler(this.btnExtra_Click);
            // 
            // txtText
            // 
            this.txtText.AutoSize = true;
            this.txtText.BackColor = System.Drawing.SystemColors.Window;
            this.txtText.CustomEntityList = null;
            this.txtText.DisplayHyperlink = true;
            this.txtText.Dock = System.Windows.Forms.DockStyle.Left;
            this.txtText.DownArrowDoesDropDown = true;
            this.txtText.ForceWriteable = false;
            this.txtText.HookupCurrencyManagerEvents = true;
            this.txtText.InputKeys = null;
            this.txtText.Location = new System.Drawing.Point(50, 0);
            this.txtText.Margin = new System.Windows.Forms.Padding(0, 3, 0, 3);
            this.txtText.Name = "txtText";
            this.txtText.Size = new System.Drawing.Size(45, 27);
            this.txtText.TabIndex = 103;
            this.txtText.TextAlign = System.Windows.Forms.HorizontalAlignment.Left;
            this.txtText.Resize += new System.EventHandler(this.txtText_BaseEditorControl_Resize);
            this.txtText.EnabledChanged += new System.EventHandler(this.txtText_BaseEditorControl_EnabledChanged);
            // 
            // lblLabel
            // 
            this.lblLabel.Dock = System.Windows.Forms.DockStyle.Left;
            this.lblLabel.Location = new System.Drawing.Point(0, 0);
            this.lblLabel.Name = "lblLabel";
            this.lblLabel.Size = new System.Drawing.Size(50, 27);
            this.lblLabel.TabIndex = 102;
            this.lblLabel.Text = Resources.lblLabelText;
            this.lblLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblLabel.MouseDown += new System.Windows.Forms.MouseEventHandler(this.lblLabel_MouseDown);
            this.lblLabel.MouseMove += new System.Windows.Forms.MouseEventHandler(this.lblLabel_MouseMove);
            // 
            // FileLinkFieldControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.Controls.Add(this.btnExtra);
            this.Controls.Add(this.txtText);
            this.Controls.Add(this.lblLabel);
            this.Name = "FileLinkFieldControl";
            this.ResumeLayout(false);

        }

        #endregion

        #endregion
    }
}
