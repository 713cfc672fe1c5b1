using Act.Framework.CustomEntities;
using TeldaFen.Grid.Layout;
using System;

namespace TeldaFen.Grid
{
    public partial class UltraScreenForm : System.Windows.Forms.Form
    {
        System.ComponentModel.IContainer components = null;
        internal UltraScreen ultraScreen1;

        protected override void Dispose(Boolean disposing)
        {
            try
            {
                if (disposing && (components != null))
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
            return;
        }

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(UltraScreenForm));
            this.ultraScreen1 = new UltraScreen();
            this.SuspendLayout();
            // 
            // ultraScreen1
            // 
            this.ultraScreen1.Location = new System.Drawing.Point(0, 0);
            this.ultraScreen1.Name = "ultraScreenWrapper1";
            this.ultraScreen1.CustomTable = null;
            this.ultraScreen1.MetadataManager = null;
            this.ultraScreen1.Screen = null;
            this.ultraScreen1.ScreenScript = null;
            this.ultraScreen1.Index = 0;
            this.ultraScreen1.EditMode = false;
            this.ultraScreen1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ultraScreen1.ScreenTitle = "";
            this.ultraScreen1.Size = new System.Drawing.Size(659, 580);
            this.ultraScreen1.SubEntityList = null;
            this.ultraScreen1.TabIndex = 0;
            // 
            // UltraScreenForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoScroll = true;
            this.ClientSize = new System.Drawing.Size(659, 580);
            this.Controls.Add(this.ultraScreen1);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "UltraScreenForm";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "UltraScreenForm";
            this.Closed += new System.EventHandler(this.UltraScreenForm_Closed);
            this.Load += new System.EventHandler(this.UltraScreenForm_Load);
            this.Resize += new System.EventHandler(this.UltraScreenForm_Resize);
            this.ResumeLayout(false);
        }
    }
}
