using System.Windows.Forms;

namespace TeldaFen.Grid
{
    partial class FieldProperties
    {
        /// <summary>Required designer variable</summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>Clean up any resources being used.</summary>
        /// <param name="disposing">True if managed resources should be disposed; otherwise, false</param>
        protected override void Dispose( bool disposing )
        {
            try
            {
                if ( disposing && components != null )
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose( disposing );
            }
        }

        #region Windows Forms Designer generated code

        /// <summary> Required method for Designer support - do not modify the contents of this method with the code editor. </summary>
        private void InitializeComponent()
        {
            System.Resources.ResourceManager resources = new System.Resources.ResourceManager( typeof( TeldaFen.Grid.FieldProperties ) );
            this.flowPanelMain = new System.Windows.Forms.FlowLayoutPanel();
            this.fpLabelText = new System.Windows.Forms.FlowLayoutPanel();
            this.lblControl = new System.Windows.Forms.Label();
            this.txtLabelText = new System.Windows.Forms.TextBox();
            this.fpLabelFont = new System.Windows.Forms.FlowLayoutPanel();
            this.lblLabelFont = new System.Windows.Forms.Label();
            this.btnLabelFont = new System.Windows.Forms.Button();
            this.fpWidth = new System.Windows.Forms.FlowLayoutPanel();
            this.lblWidth = new System.Windows.Forms.Label();
            this.txtFieldWidth = new System.Windows.Forms.NumericUpDown();
            this.lblWidthUnit = new System.Windows.Forms.Label();
            this.fpNumLines = new System.Windows.Forms.FlowLayoutPanel();
            this.lblNumLines = new System.Windows.Forms.Label();
            this.txtNumLines = new System.Windows.Forms.NumericUpDown();
            this.fpRowSpan = new System.Windows.Forms.FlowLayoutPanel();
            this.lblRowSpan = new System.Windows.Forms.Label();
            this.txtRowSpan = new System.Windows.Forms.NumericUpDown();
            this.fpColumnSpan = new System.Windows.Forms.FlowLayoutPanel();
            this.lblColumnSpan = new System.Windows.Forms.Label();
            this.txtColumnSpan = new System.Windows.Forms.NumericUpDown();
            this.fpTextColor = new System.Windows.Forms.FlowLayoutPanel();
            this.lblTextColor = new System.Windows.Forms.Label();
            this.picTextColor = new System.Windows.Forms.PictureBox();
            this.fpBackColor = new System.Windows.Forms.FlowLayoutPanel();
            this.lblBackColor = new System.Windows.Forms.Label();
            this.picFieldColor = new System.Windows.Forms.PictureBox();
            this.fpFieldTextColor = new System.Windows.Forms.FlowLayoutPanel();
            this.lblFieldTextColor = new System.Windows.Forms.Label();
            this.picFieldTextColor = new System.Windows.Forms.PictureBox();
            this.fpFieldBackColor = new System.Windows.Forms.FlowLayoutPanel();
            this.lblFieldBackColor = new System.Windows.Forms.Label();
            this.picFieldBackgroundColor = new System.Windows.Forms.PictureBox();
            this.fpButtons = new System.Windows.Forms.FlowLayoutPanel();
            this.btnOK = new System.Windows.Forms.Button();
            this.flowPanelMain.SuspendLayout();
            this.fpLabelText.SuspendLayout();
            this.fpLabelFont.SuspendLayout();
            this.fpWidth.SuspendLayout();
            ( (System.ComponentModel.ISupportInitialize)( this.txtFieldWidth ) ).BeginInit();
            this.fpNumLines.SuspendLayout();
            ( (System.ComponentModel.ISupportInitialize)( this.txtNumLines ) ).BeginInit();
            this.fpRowSpan.SuspendLayout();
            ( (System.ComponentModel.ISupportInitialize)( this.txtRowSpan ) ).BeginInit();
            this.fpColumnSpan.SuspendLayout();
            ( (System.ComponentModel.ISupportInitialize)( this.txtColumnSpan ) ).BeginInit();
            this.fpTextColor.SuspendLayout();
            ( (System.ComponentModel.ISupportInitialize)( this.picTextColor ) ).BeginInit();
            this.fpBackColor.SuspendLayout();
            ( (System.ComponentModel.ISupportInitialize)( this.picFieldColor ) ).BeginInit();
            this.fpFieldTextColor.SuspendLayout();
            ( (System.ComponentModel.ISupportInitialize)( this.picFieldTextColor ) ).BeginInit();
            this.fpFieldBackColor.SuspendLayout();
            ( (System.ComponentModel.ISupportInitialize)( this.picFieldBackgroundColor ) ).BeginInit();
            this.fpButtons.SuspendLayout();
            this.SuspendLayout();
            // 
            // flowPanelMain
            // 
            this.flowPanelMain.Controls.Add( this.fpLabelText );
            this.flowPanelMain.Controls.Add( this.fpLabelFont );
            this.flowPanelMain.Controls.Add( this.fpWidth );
            this.flowPanelMain.Controls.Add( this.fpNumLines );
            this.flowPanelMain.Controls.Add( this.fpRowSpan );
            this.flowPanelMain.Controls.Add( this.fpColumnSpan );
            this.flowPanelMain.Controls.Add( this.fpTextColor );
            this.flowPanelMain.Controls.Add( this.fpBackColor );
            this.flowPanelMain.Controls.Add( this.fpFieldTextColor );
            this.flowPanelMain.Controls.Add( this.fpFieldBackColor );
            this.flowPanelMain.Dock = System.Windows.Forms.DockStyle.Fill;
            this.flowPanelMain.Location = new System.Drawing.Point( 0, 0 );
            this.flowPanelMain.Name = "flowPanelMain";
            this.flowPanelMain.Size = new System.Drawing.Size( 191, 277 );
            this.flowPanelMain.TabIndex = 0;
            // 
            // fpLabelText
            // 
            this.fpLabelText.Anchor = ( (System.Windows.Forms.AnchorStyles)( ( ( System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left ) | System.Windows.Forms.AnchorStyles.Right ) ) );
            this.fpLabelText.Controls.Add( this.lblControl );
            this.fpLabelText.Controls.Add( this.txtLabelText );
            this.fpLabelText.Location = new System.Drawing.Point( 3, 0 );
            this.fpLabelText.Margin = new System.Windows.Forms.Padding( 3, 0, 3, 0 );
            this.fpLabelText.Name = "fpLabelText";
            this.fpLabelText.Size = new System.Drawing.Size( 269, 27 );
            this.fpLabelText.TabIndex = 9;
            // 
            // lblControl
            // 
            this.lblControl.Location = new System.Drawing.Point( 3, 3 );
            this.lblControl.Margin = new System.Windows.Forms.Padding( 3 );
            this.lblControl.Name = "lblControl";
            this.lblControl.Padding = new System.Windows.Forms.Padding( 0, 4, 0, 0 );
            this.lblControl.Size = new System.Drawing.Size( 63, 21 );
            this.lblControl.TabIndex = 0;
            this.lblControl.Text = "Label Text";
            // 
            // txtLabelText
            // 
            this.txtLabelText.Location = new System.Drawing.Point( 72, 3 );
            this.txtLabelText.Name = "txtLabelText";
            this.txtLabelText.Size = new System.Drawing.Size( 113, 20 );
            this.txtLabelText.TabIndex = 1;
            // 
            // fpLabelFont
            // 
            this.fpLabelFont.Anchor = ( (System.Windows.Forms.AnchorStyles)( ( ( System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left ) | System.Windows.Forms.AnchorStyles.Right ) ) );
            this.fpLabelFont.Controls.Add( this.lblLabelFont );
            this.fpLabelFont.Controls.Add( this.btnLabelFont );
            this.fpLabelFont.Location = new System.Drawing.Point( 3, 27 );
            this.fpLabelFont.Margin = new System.Windows.Forms.Padding( 3, 0, 3, 0 );
            this.fpLabelFont.Name = "fpLabelFont";
            this.fpLabelFont.Size = new System.Drawing.Size( 269, 27 );
            this.fpLabelFont.TabIndex = 11;
            // 
            // lblLabelFont
            // 
            this.lblLabelFont.Location = new System.Drawing.Point( 3, 3 );
            this.lblLabelFont.Margin = new System.Windows.Forms.Padding( 3 );
            this.lblLabelFont.Name = "lblLabelFont";
            this.lblLabelFont.Padding = new System.Windows.Forms.Padding( 0, 4, 0, 0 );
            this.lblLabelFont.Size = new System.Drawing.Size( 128, 21 );
            this.lblLabelFont.TabIndex = 0;
            this.lblLabelFont.Text = "Label Font";
            // 
            // btnLabelFont
            // 
            this.btnLabelFont.Image = TeldaFen.Grid.Properties.Resources.font_icon;
            this.btnLabelFont.Location = new System.Drawing.Point( 137, 3 );
            this.btnLabelFont.Name = "btnLabelFont";
            this.btnLabelFont.Size = new System.Drawing.Size( 23, 23 );
            this.btnLabelFont.TabIndex = 1;
            this.btnLabelFont.UseVisualStyleBackColor = true;
            // 
            // fpWidth
            // 
            this.fpWidth.Anchor = ( (System.Windows.Forms.AnchorStyles)( ( ( System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left ) | System.Windows.Forms.AnchorStyles.Right ) ) );
            this.fpWidth.Controls.Add( this.lblWidth );
            this.fpWidth.Controls.Add( this.txtFieldWidth );
            this.fpWidth.Controls.Add( this.lblWidthUnit );
            this.fpWidth.Location = new System.Drawing.Point( 3, 54 );
            this.fpWidth.Margin = new System.Windows.Forms.Padding( 3, 0, 3, 0 );
            this.fpWidth.Name = "fpWidth";
            this.fpWidth.Size = new System.Drawing.Size( 269, 27 );
            this.fpWidth.TabIndex = 3;
            // 
            // lblWidth
            // 
            this.lblWidth.Location = new System.Drawing.Point( 3, 3 );
            this.lblWidth.Margin = new System.Windows.Forms.Padding( 3 );
            this.lblWidth.Name = "lblWidth";
            this.lblWidth.Padding = new System.Windows.Forms.Padding( 0, 4, 0, 0 );
            this.lblWidth.Size = new System.Drawing.Size( 100, 21 );
            this.lblWidth.TabIndex = 0;
            this.lblWidth.Text = "Field Width";
            // 
            // txtFieldWidth
            // 
            this.txtFieldWidth.Location = new System.Drawing.Point( 109, 3 );
            this.txtFieldWidth.Maximum = new decimal( new int[] {
            2000,
            0,
            0,
            0} );
            this.txtFieldWidth.Minimum = new decimal( new int[] {
            20,
            0,
            0,
            0} );
            this.txtFieldWidth.Name = "txtFieldWidth";
            this.txtFieldWidth.Size = new System.Drawing.Size( 51, 20 );
            this.txtFieldWidth.TabIndex = 3;
            this.txtFieldWidth.Value = new decimal( new int[] {
            20,
            0,
            0,
            0} );
            // 
            // lblWidthUnit
            // 
            this.lblWidthUnit.AutoSize = true;
            this.lblWidthUnit.Location = new System.Drawing.Point( 163, 3 );
            this.lblWidthUnit.Margin = new System.Windows.Forms.Padding( 0, 3, 3, 3 );
            this.lblWidthUnit.Name = "lblWidthUnit";
            this.lblWidthUnit.Padding = new System.Windows.Forms.Padding( 0, 4, 0, 0 );
            this.lblWidthUnit.Size = new System.Drawing.Size( 18, 17 );
            this.lblWidthUnit.TabIndex = 2;
            this.lblWidthUnit.Text = "";
            // 
            // fpNumLines
            // 
            this.fpNumLines.Anchor = ( (System.Windows.Forms.AnchorStyles)( ( ( System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left ) | System.Windows.Forms.AnchorStyles.Right ) ) );
            this.fpNumLines.Controls.Add( this.lblNumLines );
            this.fpNumLines.Controls.Add( this.txtNumLines );
            this.fpNumLines.Location = new System.Drawing.Point( 3, 81 );
            this.fpNumLines.Margin = new System.Windows.Forms.Padding( 3, 0, 3, 0 );
            this.fpNumLines.Name = "fpNumLines";
            this.fpNumLines.Size = new System.Drawing.Size( 269, 27 );
            this.fpNumLines.TabIndex = 4;
            // 
            // lblNumLines
            // 
            this.lblNumLines.Location = new System.Drawing.Point( 3, 3 );
            this.lblNumLines.Margin = new System.Windows.Forms.Padding( 3 );
            this.lblNumLines.Name = "lblNumLines";
            this.lblNumLines.Padding = new System.Windows.Forms.Padding( 0, 4, 0, 0 );
            this.lblNumLines.Size = new System.Drawing.Size( 100, 21 );
            this.lblNumLines.TabIndex = 0;
            this.lblNumLines.Text = "# Lines";
            // 
            // txtNumLines
            // 
            this.txtNumLines.Location = new System.Drawing.Point( 109, 3 );
            this.txtNumLines.Minimum = new decimal( new int[] {
            1,
            0,
            0,
            0} );
            this.txtNumLines.Name = "txtNumLines";
            this.txtNumLines.Size = new System.Drawing.Size( 51, 20 );
            this.txtNumLines.TabIndex = 3;
            this.txtNumLines.Value = new decimal( new int[] {
            1,
            0,
            0,
            0} );
            // 
            // fpRowSpan
            // 
            this.fpRowSpan.Anchor = ( (System.Windows.Forms.AnchorStyles)( ( ( System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left ) | System.Windows.Forms.AnchorStyles.Right ) ) );
            this.fpRowSpan.Controls.Add( this.lblRowSpan );
            this.fpRowSpan.Controls.Add( this.txtRowSpan );
            this.fpRowSpan.Location = new System.Drawing.Point( 3, 108 );
            this.fpRowSpan.Margin = new System.Windows.Forms.Padding( 3, 0, 3, 0 );
            this.fpRowSpan.Name = "fpRowSpan";
            this.fpRowSpan.Size = new System.Drawing.Size( 269, 27 );
            this.fpRowSpan.TabIndex = 4;
            // 
            // lblRowSpan
            // 
            this.lblRowSpan.Location = new System.Drawing.Point( 3, 3 );
            this.lblRowSpan.Margin = new System.Windows.Forms.Padding( 3 );
            this.lblRowSpan.Name = "lblRowSpan";
            this.lblRowSpan.Padding = new System.Windows.Forms.Padding( 0, 4, 0, 0 );
            this.lblRowSpan.Size = new System.Drawing.Size( 100, 21 );
            this.lblRowSpan.TabIndex = 0;
            this.lblRowSpan.Text = "Row Span";
            // 
            // txtRowSpan
            // 
            this.txtRowSpan.Location = new System.Drawing.Point( 109, 3 );
            this.txtRowSpan.Maximum = new decimal( new int[] {
            99,
            0,
            0,
            0} );
            this.txtRowSpan.Minimum = new decimal( new int[] {
            1,
            0,
            0,
            0} );
            this.txtRowSpan.Name = "txtRowSpan";
            this.txtRowSpan.Size = new System.Drawing.Size( 51, 20 );
            this.txtRowSpan.TabIndex = 4;
            this.txtRowSpan.Value = new decimal( new int[] {
            1,
            0,
            0,
            0} );
            // 
            // fpColumnSpan
            // 
            this.fpColumnSpan.Anchor = ( (System.Windows.Forms.AnchorStyles)( ( ( System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left ) | System.Windows.Forms.AnchorStyles.Right ) ) );
            this.fpColumnSpan.Controls.Add( this.lblColumnSpan );
            this.fpColumnSpan.Controls.Add( this.txtColumnSpan );
            this.fpColumnSpan.Location = new System.Drawing.Point( 3, 135 );
            this.fpColumnSpan.Margin = new System.Windows.Forms.Padding( 3, 0, 3, 0 );
            this.fpColumnSpan.Name = "fpColumnSpan";
            this.fpColumnSpan.Size = new System.Drawing.Size( 269, 27 );
            this.fpColumnSpan.TabIndex = 5;
            // 
            // lblColumnSpan
            // 
            this.lblColumnSpan.Location = new System.Drawing.Point( 3, 3 );
            this.lblColumnSpan.Margin = new System.Windows.Forms.Padding( 3 );
            this.lblColumnSpan.Name = "lblColumnSpan";
            this.lblColumnSpan.Padding = new System.Windows.Forms.Padding( 0, 4, 0, 0 );
            this.lblColumnSpan.Size = new System.Drawing.Size( 100, 21 );
            this.lblColumnSpan.TabIndex = 0;
            this.lblColumnSpan.Text = "Column Span";
            // 
            // txtColumnSpan
            // 
            this.txtColumnSpan.Location = new System.Drawing.Point( 109, 3 );
            this.txtColumnSpan.Maximum = new decimal( new int[] {
            99,
            0,
            0,
            0} );
            this.txtColumnSpan.Minimum = new decimal( new int[] {
            1,
            0,
            0,
            0} );
            this.txtColumnSpan.Name = "txtColumnSpan";
            this.txtColumnSpan.Size = new System.Drawing.Size( 51, 20 );
            this.txtColumnSpan.TabIndex = 4;
            this.txtColumnSpan.Value = new decimal( new int[] {
            1,
            0,
            0,
            0} );
            // 
            // fpTextColor
            // 
            this.fpTextColor.Anchor = ( (System.Windows.Forms.AnchorStyles)( ( ( System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left ) | System.Windows.Forms.AnchorStyles.Right ) ) );
            this.fpTextColor.Controls.Add( this.lblTextColor );
            this.fpTextColor.Controls.Add( this.picTextColor );
            this.fpTextColor.Location = new System.Drawing.Point( 3, 162 );
            this.fpTextColor.Margin = new System.Windows.Forms.Padding( 3, 0, 3, 0 );
            this.fpTextColor.Name = "fpTextColor";
            this.fpTextColor.Size = new System.Drawing.Size( 269, 27 );
            this.fpTextColor.TabIndex = 6;
            // 
            // lblTextColor
            // 
            this.lblTextColor.Location = new System.Drawing.Point( 3, 3 );
            this.lblTextColor.Margin = new System.Windows.Forms.Padding( 3 );
            this.lblTextColor.Name = "lblTextColor";
            this.lblTextColor.Padding = new System.Windows.Forms.Padding( 0, 4, 0, 0 );
            this.lblTextColor.Size = new System.Drawing.Size( 128, 21 );
            this.lblTextColor.TabIndex = 0;
            this.lblTextColor.Text = "Text Color";
            // 
            // picTextColor
            // 
            this.picTextColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.picTextColor.Location = new System.Drawing.Point( 137, 3 );
            this.picTextColor.Name = "picTextColor";
            this.picTextColor.Size = new System.Drawing.Size( 22, 22 );
            this.picTextColor.TabIndex = 2;
            this.picTextColor.TabStop = false;
            // 
            // fpBackColor
            // 
            this.fpBackColor.Anchor = ( (System.Windows.Forms.AnchorStyles)( ( ( System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left ) | System.Windows.Forms.AnchorStyles.Right ) ) );
            this.fpBackColor.Controls.Add( this.lblBackColor );
            this.fpBackColor.Controls.Add( this.picFieldColor );
            this.fpBackColor.Location = new System.Drawing.Point( 3, 189 );
            this.fpBackColor.Margin = new System.Windows.Forms.Padding( 3, 0, 3, 0 );
            this.fpBackColor.Name = "fpBackColor";
            this.fpBackColor.Size = new System.Drawing.Size( 269, 27 );
            this.fpBackColor.TabIndex = 7;
            // 
            // lblBackColor
            // 
            this.lblBackColor.Location = new System.Drawing.Point( 3, 3 );
            this.lblBackColor.Margin = new System.Windows.Forms.Padding( 3 );
            this.lblBackColor.Name = "lblBackColor";
            this.lblBackColor.Padding = new System.Windows.Forms.Padding( 0, 4, 0, 0 );
            this.lblBackColor.Size = new System.Drawing.Size( 128, 21 );
            this.lblBackColor.TabIndex = 0;
            this.lblBackColor.Text = "Field Color";
            // 
            // picFieldColor
            // 
            this.picFieldColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.picFieldColor.Location = new System.Drawing.Point( 137, 3 );
            this.picFieldColor.Name = "picFieldColor";
            this.picFieldColor.Size = new System.Drawing.Size( 22, 22 );
            this.picFieldColor.TabIndex = 3;
            this.picFieldColor.TabStop = false;
            // 
            // fpFieldTextColor
            // 
            this.fpFieldTextColor.Anchor = ( (System.Windows.Forms.AnchorStyles)( ( ( System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left ) | System.Windows.Forms.AnchorStyles.Right ) ) );
            this.fpFieldTextColor.Controls.Add( this.lblFieldTextColor );
            this.fpFieldTextColor.Controls.Add( this.picFieldTextColor );
            this.fpFieldTextColor.Location = new System.Drawing.Point( 3, 216 );
            this.fpFieldTextColor.Margin = new System.Windows.Forms.Padding( 3, 0, 3, 0 );
            this.fpFieldTextColor.Name = "fpFieldTextColor";
            this.fpFieldTextColor.Size = new System.Drawing.Size( 269, 27 );
            this.fpFieldTextColor.TabIndex = 8;
            // 
            // lblFieldTextColor
            // 
            this.lblFieldTextColor.Location = new System.Drawing.Point( 3, 3 );
            this.lblFieldTextColor.Margin = new System.Windows.Forms.Padding( 3 );
            this.lblFieldTextColor.Name = "lblFieldTextColor";
            this.lblFieldTextColor.Padding = new System.Windows.Forms.Padding( 0, 4, 0, 0 );
            this.lblFieldTextColor.Size = new System.Drawing.Size( 128, 21 );
            this.lblFieldTextColor.TabIndex = 0;
            this.lblFieldTextColor.Text = "Field Text Color";
            // 
            // picFieldTextColor
            // 
            this.picFieldTextColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.picFieldTextColor.Location = new System.Drawing.Point( 137, 3 );
            this.picFieldTextColor.Name = "picFieldTextColor";
            this.picFieldTextColor.Size = new System.Drawing.Size( 22, 22 );
            this.picFieldTextColor.TabIndex = 3;
            this.picFieldTextColor.TabStop = false;
            // 
            // fpFieldBackColor
            // 
            this.fpFieldBackColor.Anchor = ( (System.Windows.Forms.AnchorStyles)( ( ( System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left ) | System.Windows.Forms.AnchorStyles.Right ) ) );
            this.fpFieldBackColor.Controls.Add( this.lblFieldBackColor );
            this.fpFieldBackColor.Controls.Add( this.picFieldBackgroundColor );
            this.fpFieldBackColor.Location = new System.Drawing.Point( 3, 243 );
            this.fpFieldBackColor.Margin = new System.Windows.Forms.Padding( 3, 0, 3, 0 );
            this.fpFieldBackColor.Name = "fpFieldBackColor";
            this.fpFieldBackColor.Size = new System.Drawing.Size( 269, 27 );
            this.fpFieldBackColor.TabIndex = 10;
            // 
            // lblFieldBackColor
            // 
            this.lblFieldBackColor.Location = new System.Drawing.Point( 3, 3 );
            this.lblFieldBackColor.Margin = new System.Windows.Forms.Padding( 3 );
            this.lblFieldBackColor.Name = "lblFieldBackColor";
            this.lblFieldBackColor.Padding = new System.Windows.Forms.Padding( 0, 4, 0, 0 );
            this.lblFieldBackColor.Size = new System.Drawing.Size( 128, 21 );
            this.lblFieldBackColor.TabIndex = 0;
            this.lblFieldBackColor.Text = "Field Color";
            // 
            // picFieldBackgroundColor
            // 
            this.picFieldBackgroundColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.picFieldBackgroundColor.Location = new System.Drawing.Point( 137, 3 );
            this.picFieldBackgroundColor.Name = "picFieldBackgroundColor";
            this.picFieldBackgroundColor.Size = new System.Drawing.Size( 22, 22 );
            this.picFieldBackgroundColor.TabIndex = 3;
            this.picFieldBackgroundColor.TabStop = false;
            // 
            // fpButtons
            // 
            this.fpButtons.Controls.Add( this.btnOK );
            this.fpButtons.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.fpButtons.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft;
            this.fpButtons.Location = new System.Drawing.Point( 0, 277 );
            this.fpButtons.Name = "fpButtons";
            this.fpButtons.Size = new System.Drawing.Size( 191, 31 );
            this.fpButtons.TabIndex = 1;
            // 
            // btnOK
            // 
            this.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.btnOK.Location = new System.Drawing.Point( 113, 3 );
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size( 75, 23 );
            this.btnOK.TabIndex = 0;
            this.btnOK.Text = resources.GetString( "btnOK.Text" );
            this.btnOK.UseVisualStyleBackColor = true;
            // 
            // FieldProperties
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF( 6F, 13F );
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size( 191, 308 );
            this.Controls.Add( this.flowPanelMain );
            this.Controls.Add( this.fpButtons );
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FieldProperties";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Field Properties";
            this.TopMost = true;
            this.flowPanelMain.ResumeLayout( false );
            this.fpLabelText.ResumeLayout( false );
            this.fpLabelText.PerformLayout();
            this.fpLabelFont.ResumeLayout( false );
            this.fpWidth.ResumeLayout( false );
            this.fpWidth.PerformLayout();
            ( (System.ComponentModel.ISupportInitialize)( this.txtFieldWidth ) ).EndInit();
            this.fpNumLines.ResumeLayout( false );
            ( (System.ComponentModel.ISupportInitialize)( this.txtNumLines ) ).EndInit();
            this.fpRowSpan.ResumeLayout( false );
            ( (System.ComponentModel.ISupportInitialize)( this.txtRowSpan ) ).EndInit();
            this.fpColumnSpan.ResumeLayout( false );
            ( (System.ComponentModel.ISupportInitialize)( this.txtColumnSpan ) ).EndInit();
            this.fpTextColor.ResumeLayout( false );
            ( (System.ComponentModel.ISupportInitialize)( this.picTextColor ) ).EndInit();
            this.fpBackColor.ResumeLayout( false );
            ( (System.ComponentModel.ISupportInitialize)( this.picFieldColor ) ).EndInit();
            this.fpFieldTextColor.ResumeLayout( false );
            ( (System.ComponentModel.ISupportInitialize)( this.picFieldTextColor ) ).EndInit();
            this.fpFieldBackColor.ResumeLayout( false );
            ( (System.ComponentModel.ISupportInitialize)( this.picFieldBackgroundColor ) ).EndInit();
            this.fpButtons.ResumeLayout( false );
            this.ResumeLayout( false );
        }

        #endregion

        private ColorDialog colorSelector = new ColorDialog();
        internal FlowLayoutPanel flowPanelMain;
        internal Label lblWidth;
        internal Label lblWidthUnit;
        internal FlowLayoutPanel fpWidth;
        internal FlowLayoutPanel fpRowSpan;
        internal Label lblRowSpan;
        internal FlowLayoutPanel fpColumnSpan;
        internal Label lblColumnSpan;
        internal FlowLayoutPanel fpButtons;
        internal Button btnOK;
        internal NumericUpDown txtFieldWidth;
        internal NumericUpDown txtRowSpan;
        internal NumericUpDown txtColumnSpan;
        internal FlowLayoutPanel fpNumLines;
        internal Label lblNumLines;
        internal NumericUpDown txtNumLines;
        internal FlowLayoutPanel fpTextColor;
        internal Label lblTextColor;
        internal FlowLayoutPanel fpBackColor;
        internal Label lblBackColor;
        internal PictureBox picTextColor;
        internal PictureBox picFieldColor;
        internal FlowLayoutPanel fpFieldTextColor;
        internal Label lblFieldTextColor;
        internal PictureBox picFieldTextColor;
        internal FlowLayoutPanel fpLabelText;
        internal Label lblControl;
        internal TextBox txtLabelText;
        internal FlowLayoutPanel fpFieldBackColor;
        internal Label lblFieldBackColor;
        internal PictureBox picFieldBackgroundColor;
        internal FlowLayoutPanel fpLabelFont;
        internal Label lblLabelFont;
        internal Button btnLabelFont;
    }
}
