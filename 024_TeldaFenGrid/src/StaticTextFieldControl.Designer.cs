namespace TeldaFen.Grid
{
    using System;
    using System.Windows.Forms;

    public class StaticTextFieldControl : BaseFieldControl
    {
        private System.ComponentModel.IContainer components;

        private Label _lblLabel;

        internal Label lblLabel
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return this._lblLabel;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (this._lblLabel != null)
                {
                    this._lblLabel.Resize -= new EventHandler(this.lblLabel_Resize);
                }
                this._lblLabel = value;
                if (this._lblLabel != null)
                {
                    this._lblLabel.Resize += new EventHandler(this.lblLabel_Resize);
                }
            }
        }

        public override void CleanUp()
        {
            base.CleanUp();
            this.CtrlActivator.Click -= new CtrlActivator.ClickEventHandler(this.CtrlActivator_Click);
            this.CtrlActivator.MouseMove -= new CtrlActivator.MouseMoveEventHandler(this.CtrlActivator_MouseMove);
        }

        private void CtrlActivator_Click(object sender, EventArgs e)
        {
            this.OnClicked(sender, e);
        }

        private void CtrlActivator_MouseMove(object sender, MouseEventArgs e)
        {
            this.OnMouseMoved(sender, e);
        }

        public override Control Label
        {
            get
            {
                return this.lblLabel;
            }
        }

        public override int LabelWidth
        {
            get
            {
                if (this.Label != null)
                {
                    return this.Label.Width;
                }
                else
                {
                    return 100;
                }
            }
            set
            {
                if (this.Label != null)
                {
                    this.Label.Width = this.ControlItem.FieldControlWidth;
                }
            }
        }

        public override Control InputControl
        {
            get
            {
                return this.lblLabel;
            }
        }

        public override int TotalWidth
        {
            get
            {
                return this.lblLabel.Width;
            }
        }

        public override int TotalHeight
        {
            get
            {
                return this.lblLabel.Height;
            }
        }

        public override System.Drawing.Color FieldBackColor
        {
            get
            {
                return this.lblLabel.BackColor;
            }
            set
            {
                if (this.lblLabel != null)
                {
                    this.lblLabel.BackColor = value;
                }
            }
        }

        private void lblLabel_Resize(object sender, EventArgs e)
        {
            this.OnResized(this.lblLabel, new EventArgs());
        }

        public void EnableControl()
        {
            this.Enabled = true;
        }

        public void DisableControl()
        {
            this.Enabled = false;
        }

        [System.Diagnostics.DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (this.components != null)
                {
                    this.components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        [System.Diagnostics.DebuggerStepThrough]
        private void InitializeComponent()
        {
            this._lblLabel = new Label();
            this._lblLabel.Resize += new EventHandler(this.lblLabel_Resize);
            this.SuspendLayout();
            //
            // lblLabel
            //
            this._lblLabel.Dock = DockStyle.Left;
            this._lblLabel.Location = new System.Drawing.Point(0, 0);
            this._lblLabel.Name = "lblLabel";
            this._lblLabel.Size = new System.Drawing.Size(100, 27);
            this._lblLabel.TabIndex = 0;
            this._lblLabel.Text = "Label";
            //
            // StaticTextFieldControl
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(6f, 13f);
            this.Controls.Add(this._lblLabel);
            this.Name = "StaticTextFieldControl";
            this.ResumeLayout(false);
        }
    }
}
