using System;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace TeldaFen.Grid
    {
    partial class StaticPictureFieldControl
        {
        #region Interface

        #region Events

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void picPicture_Resize( object sender, EventArgs e )
            {
            // The base class will know how to raise an event to tell the designer when the picture has been resized.
            OnResized( picPicture, new EventArgs() );
            }
        #endregion

        #region Methods

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void EnableControl()
            {
            this.Enabled = true;
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void DisableControl()
            {
            this.Enabled = false;
            }
        #endregion
        #endregion

        #region Infrastructure
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        [DebuggerNonUserCode()]
        protected override void Dispose( bool disposing )
            {
            if( disposing && (components != null) )
                {
                components.Dispose();
                }
            base.Dispose( disposing );
            }

        #region Component Designer generated code
        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        [DebuggerStepThrough()]
        private void InitializeComponent()
            {
            this.picPicture = new System.Windows.Forms.PictureBox();
            ((System.ComponentModel.ISupportInitialize)(this.picPicture)).BeginInit();
            this.SuspendLayout();
            // 
            // picPicture
            // 
            this.picPicture.Dock = System.Windows.Forms.DockStyle.Left;
            this.picPicture.Location = new System.Drawing.Point(0, 0);
            this.picPicture.Name = "picPicture";
            this.picPicture.Size = new System.Drawing.Size(100, 27);
            this.picPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.picPicture.TabIndex = 0;
            this.picPicture.TabStop = false;
            // 
            // StaticPictureFieldControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.Controls.Add( this.picPicture );
            this.Name = "StaticPictureFieldControl";
            ((System.ComponentModel.ISupportInitialize)(this.picPicture)).EndInit();
            this.ResumeLayout( false );
            this.PerformLayout();
            }
        #endregion
        internal PictureBox picPicture
            {
            [MethodImpl( MethodImplOptions.NoInlining | MethodImplOptions.Synchronized )]
            get
                {
                return _picPicture;
                }

            [MethodImpl( MethodImplOptions.NoInlining | MethodImplOptions.Synchronized )]
            set
                {
                if( _picPicture != null )
                    _picPicture.Resize -= new EventHandler( this.picPicture_Resize );
                _picPicture = value;
                if( _picPicture != null )
                    _picPicture.Resize += new EventHandler( this.picPicture_Resize );
                }
            }
        private PictureBox _picPicture;
        #endregion
        }
    }
