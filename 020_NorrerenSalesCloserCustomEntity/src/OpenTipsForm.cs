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
    /// This class is used to display the form with the tips.
    /// </summary>
    /// <remarks>
    /// <para>
    /// Tips that contain a link are underlined and can be opened by clicking them.
    /// </para>
    /// </remarks>
    /// <seealso cref="Norreren.SalesCloser.DomainModel.SMTip" />
    public class OpenTipsForm : Form
    {
        /// <summary>The logger.</summary>
        private static logger log = Norreren.Logging.LogManager.GetLogger("SalesCloser");

        /// <summary>The tips panel.</summary>
        private System.Windows.Forms.FlowLayoutPanel flpTips;

        /// <summary>The close button.</summary>
        private System.Windows.Forms.Button btnClose;

        /// <summary>Required designer variable.</summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>The m tips.</summary>
        private SMTip[] m_tipList = null;

        /// <summary>Initializes a new instance of the <see cref="OpenTipsForm" /> class.</summary>
        public OpenTipsForm(SMTip[] tips)
        {
            // InitializeComponent must come first because initTipForm sizes labels from flpTips
            // and adds them to it.
            InitializeComponent();
            m_tipList = tips;
            initTipForm();
        }

        #region FORM INITIALIZERS
        //--------------------------------------------------------

        /// <summary>Initializes the tips form.</summary>
        private void initTipForm()
        {
            log.Info("initTipForm");
            if ((null == m_tipList) || (m_tipList.Length == 0)) return;

            Label lblControl = null;
            for (int i = 0; i < m_tipList.Length; i++)
            {
                lblControl = new Label();
                lblControl.Name = "lblTip" + i.ToString();
                lblControl.AutoSize = true;
                // The linkified text is only compared. If Linkify changes the text, the tip is
                // treated as holding a link, and the label still shows the original text.
                string result = GlobalUtils.Linkify(m_tipList[i].TipDetails);
                lblControl.Text = m_tipList[i].TipDetails;
                lblControl.Padding = new Padding(5, 5, 5, 0);
                // Labels are 10 pixels narrower than the panel: 792 gives 782.
                lblControl.Width = flpTips.Width - 10;
                if (result != m_tipList[i].TipDetails)
                {
                    Font font = new Font(lblControl.Font.FontFamily, lblControl.Font.SizeInPoints, FontStyle.Underline, GraphicsUnit.Point);
                    lblControl.Font = font;
                    // Tag is set only on link tips. A null Tag marks a plain tip, which the click,
                    // hover and leave handlers all ignore.
                    lblControl.Tag = m_tipList[i];
                }

                lblControl.Click += new EventHandler(lblTip_Click);
                lblControl.MouseHover += new EventHandler(lblTip_MouseHover);
                lblControl.MouseLeave += new EventHandler(lblTip_MouseLeave);
                this.flpTips.Controls.Add(lblControl);
            }
            log.Info("/initTipForm");
        }



        #endregion

        #region UI EVENT HANDLERS
        //--------------------------------------------------------------------

        /// <summary>Handles the Click event of the lblTip control.</summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
        private void lblTip_Click(object sender, EventArgs e)
        {
            System.Diagnostics.Process process = new System.Diagnostics.Process();
            process.StartInfo.UseShellExecute = true;
            SMTip tip = (SMTip)((Label)sender).Tag;
            if (tip != null)
            {
                Uri link;
                // A tip marked as a link opens its whole trimmed text if that is one absolute
                // link, or else the first word that is one. Otherwise the user is told and
                // nothing is started.
                if (!tryGetWebLink(tip.TipDetails, out link))
                {
                    log.Debug("Unable to open the link... " + tip.TipDetails);
                    GlobalUtils.Message("Unable to open the link... " + tip.TipDetails, MessageBoxIcon.Exclamation);
                    return;
                }
                // AbsoluteUri passes the parsed, escaped form of the link to the shell rather than
                // the raw tip text.
                process.StartInfo.FileName = link.AbsoluteUri;
                // If no application handles the scheme, Start throws. The error is logged and
                // shown, and the form stays open.
                try
                {
                    process.Start();
                }
                catch (Exception ex)
                {
                    log.Debug("Unable to open the link... " + ex.Message);
                    GlobalUtils.Message("Unable to open the link... " + ex.Message, MessageBoxIcon.Exclamation);
                }
            }
        }

        /// <summary>Parses the tip text as an absolute web or mail link.</summary>
        /// <param name="text">The tip text.</param>
        /// <param name="link">The parsed link.</param>
        /// <returns><c>true</c> if the text is or holds such a link; otherwise, <c>false</c>.</returns>
        private static bool tryGetWebLink(string text, out Uri link)
        {
            link = null;
            if (string.IsNullOrWhiteSpace(text)) return false;
            // Surrounding spaces are ignored. A bare host name with no scheme fails to parse as
            // absolute, unless it starts with www., which GlobalUtils.Linkify makes a web link.
            string trimmed = text.Trim();
            string[] words = text.Split((char[])null, StringSplitOptions.RemoveEmptyEntries);
            for (int i = -1; i < words.Length; i++)
            {
                string candidate = (i < 0) ? trimmed : words[i];
                if (candidate.StartsWith("www.", StringComparison.OrdinalIgnoreCase))
                    candidate = "http://" + candidate;
                // Only http, https, ftp and mailto pass. A local path such as C:\temp parses with the
                // file scheme and is rejected, so tips never launch local files.
                if (Uri.TryCreate(candidate, UriKind.Absolute, out link)
                    && (link.Scheme == Uri.UriSchemeHttp || link.Scheme == Uri.UriSchemeHttps
                    || link.Scheme == Uri.UriSchemeFtp || link.Scheme == Uri.UriSchemeMailto))
                    return true;
            }
            link = null;
            return false;
        }

        /// <summary>Handles the MouseHover event of the lblTip control.</summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
        private void lblTip_MouseHover(object sender, EventArgs e)
        {
            // Only link tips switch to the hand cursor, which shows which tips can be clicked.
            SMTip tip = (SMTip)((Label)sender).Tag;
            if (tip != null)
                this.Cursor = Cursors.Hand;
        }

        /// <summary>Handles the MouseLeave event of the lblTip control.</summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
        protected void lblTip_MouseLeave(object sender, EventArgs e)
        {
            SMTip tip = (SMTip)((Label)sender).Tag;
            // Plain tips never set the hand cursor, so leaving them does not touch the cursor.
            if (tip != null)
                this.Cursor = Cursors.Default;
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(OpenTipsForm));
            this.flpTips = new System.Windows.Forms.FlowLayoutPanel();
            this.btnClose = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // flpTips
            // 
            this.flpTips.AutoScroll = true;
            this.flpTips.FlowDirection = System.Windows.Forms.FlowDirection.TopDown;
            this.flpTips.Location = new System.Drawing.Point(12, 12);
            this.flpTips.Name = "flpTips";
            this.flpTips.Size = new System.Drawing.Size(792, 273);
            this.flpTips.TabIndex = 0;
            // 
            // btnClose
            // 
            this.btnClose.Location = new System.Drawing.Point(729, 302);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(75, 23);
            this.btnClose.TabIndex = 1;
            this.btnClose.Text = "Close";
            this.btnClose.UseVisualStyleBackColor = true;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // OpenTipsForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(816, 337);
            this.Controls.Add(this.btnClose);
            this.Controls.Add(this.flpTips);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "OpenTipsForm";
            this.Text = "View/open tips";
            this.ResumeLayout(false);

        }
    }
}
