using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Act.Shared.Diagnostics;

using Norreren.SalesCloser.Shared;
using Norreren.SalesCloser.DomainModel;

using logger = Norreren.Logging.ILogger;

namespace Norreren.SalesCloser.CustomEntity
{
    /// <summary>
    /// This class is used to display the form with links to the asset files.
    /// </summary>
    /// <seealso cref="Norreren.SalesCloser.DomainModel.SMAsset" />
    public class OpenAssetForm : Form
    {
        /// <summary>The logger.</summary>
        private static logger log = Norreren.Logging.LogManager.GetLogger("SalesCloser");

        /// <summary>The assets panel.</summary>
        private System.Windows.Forms.FlowLayoutPanel flpAssets;

        /// <summary>The close button.</summary>
        private System.Windows.Forms.Button btnClose;

        /// <summary>Required designer variable.</summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>The m assets.</summary>
        private SMAsset[] m_assetList = null;

        /// <summary>Initializes a new instance of the <see cref="OpenAssetForm" /> class.</summary>
        public OpenAssetForm(SMAsset[] assets)
        {
            // InitializeComponent must run first: initAssetForm reads flpAssets.Width and adds
            // labels to flpAssets, and both exist only after it.
            InitializeComponent();
            m_assetList = assets;
            initAssetForm();
        }

        #region FORM INITIALIZERS
        //--------------------------------------------------------

        /// <summary>Initializes the asset form.</summary>
        private void initAssetForm()
        {
            log.Info("initAssetForm");
            // A null or empty list leaves the panel empty, and the form still opens with only the
            // Close button.
            if ((null == m_assetList) || (m_assetList.Length == 0)) return;

            Label lblControl = null;
            for (int i = 0; i < m_assetList.Length; i++)
            {
                lblControl = new Label();
                // Names follow the array index, so lblAsset0, lblAsset1 and so on are unique
                // within the panel.
                lblControl.Name = "lblAsset" + i.ToString();
                // The click handler reads the asset back from Tag, so every label must carry its
                // SMAsset.
                lblControl.Tag = m_assetList[i];

                lblControl.AutoSize = true;
                // The file name is preferred as the caption. Without one, the raw location is
                // shown instead.
                if (m_assetList[i].AssetFileName != "") 
                    lblControl.Text = m_assetList[i].AssetFileName;
                else
                    lblControl.Text = m_assetList[i].AssetLocation;
                lblControl.Padding = new Padding(5, 5, 5, 0);
                // Labels are 10 pixels narrower than the panel. With the designer width of 335
                // this gives 325.
                lblControl.Width = flpAssets.Width - 10;

                // Font is immutable, so underlining means building a new one with the same family
                // and point size.
                Font font = new Font(lblControl.Font.FontFamily, lblControl.Font.SizeInPoints, FontStyle.Underline, GraphicsUnit.Point);
                lblControl.Font = font;

                lblControl.Click += new EventHandler(lblAsset_Click);
                lblControl.MouseHover += new EventHandler(lblAsset_MouseHover);
                lblControl.MouseLeave += new EventHandler(lblAsset_MouseLeave);
                this.flpAssets.Controls.Add(lblControl);
            }
            log.Info("/initAssetForm");
        }



        #endregion

        #region UI EVENT HANDLERS
        //--------------------------------------------------------------------
        /// <summary>Handles the MouseHover event of the lblAsset control.</summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
        private void lblAsset_MouseHover(object sender, EventArgs e)
        {
            // The cursor is set on the form, and labels with no cursor of their own inherit it.
            // MouseLeave puts it back.
            this.Cursor = Cursors.Hand;
        }

        /// <summary>Handles the MouseLeave event of the lblAsset control.</summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
        protected void lblAsset_MouseLeave(object sender, EventArgs e)
        {
            this.Cursor = Cursors.Default;
        }
        /// <summary>Handles the Click event of the lblAsset control.</summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
        private void lblAsset_Click(object sender, EventArgs e)
        {
            System.Diagnostics.Process process = new System.Diagnostics.Process();
            // Shell execute lets Windows pick the application associated with the location's file
            // type.
            process.StartInfo.UseShellExecute = true;
            SMAsset asset = (SMAsset)((Label)sender).Tag;
            process.StartInfo.FileName = asset.AssetLocation;
            // A missing file or an unassociated type throws here. The error is logged and shown,
            // and the form stays open.
            try
            {
                process.Start();
            }
            catch (Exception ex)
            {
                log.Debug("Unable to open selected file... " + ex.Message);
                GlobalUtils.Message("Unable to open selected file... " + ex.Message, MessageBoxIcon.Exclamation);
            }
        }

        /// <summary>Handles the Click event of the btnClose control.</summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
        private void btnClose_Click(object sender, EventArgs e)
        {
            Close();
        }
        #endregion
        //------------------------------------------------------------
        /// <summary>Cleans up any resources being used.</summary>
        /// <param name="disposing">
        /// <c>true</c> if managed resources should be disposed; otherwise, <c>false</c>.
        /// </param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(OpenAssetForm));
            this.flpAssets = new System.Windows.Forms.FlowLayoutPanel();
            this.btnClose = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // flpAssets
            // 
            this.flpAssets.AutoScroll = true;
            this.flpAssets.FlowDirection = System.Windows.Forms.FlowDirection.TopDown;
            this.flpAssets.Location = new System.Drawing.Point(12, 12);
            this.flpAssets.Name = "flpAssets";
            this.flpAssets.Size = new System.Drawing.Size(335, 208);
            this.flpAssets.TabIndex = 1;
            this.flpAssets.WrapContents = false;
            // 
            // btnClose
            // 
            this.btnClose.Location = new System.Drawing.Point(272, 231);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(75, 23);
            this.btnClose.TabIndex = 2;
            this.btnClose.Text = "Close";
            this.btnClose.UseVisualStyleBackColor = true;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // OpenAssetForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(361, 266);
            this.Controls.Add(this.btnClose);
            this.Controls.Add(this.flpAssets);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "OpenAssetForm";
            this.Text = "Open document";
            this.ResumeLayout(false);

        }

    }
}
