/*
 * Shows a dialog that collects a recipient name, a recipient address and a file path, and hands
 * them to the caller through public fields. On load it reads a registry setup flag. If the setting
 * picked by that flag is blank, it opens FormEmailSetup, and cancelling that setup also cancels
 * this dialog. The OK button is enabled only while all three text boxes hold text, and this is
 * rechecked on every text change. The file path comes from the constructor or the file picker,
 * because its text box is disabled for typing.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using Act.Shared;
using Act.Diagnostics;
using Act.UI;
using Act.UI.PickList;
using Act.Windows.Forms;
using Act.Win;

using KGI.EMail.Manager;

namespace TeldaFen.Grid
{
	/// <summary>
	/// FormEmailSend 的摘要描述。
	/// </summary>
	public class FormEmailSend : System.Windows.Forms.Form
	{
		/// <summary>
		/// These three fields are assigned only in OK_Click, so they stay null unless the dialog
		/// closed through OK.
		/// </summary>
		public string Email_ToName;
		public string Email_ToEmail;
		public string Email_Filename;
		private System.Windows.Forms.TextBox _Email_ToName;
		private System.Windows.Forms.Label LabeL_ToName;
		private System.Windows.Forms.TextBox _Email_ToEmail;
		private System.Windows.Forms.Label Label_ToEmail;
		internal System.Windows.Forms.Button Button_OK;
		internal System.Windows.Forms.Button _Button_Setup;
		internal System.Windows.Forms.Button _Button_SendFilePick;
		internal System.Windows.Forms.Button Button_CANCEL;
		private System.Windows.Forms.TextBox _Email_FileName;
		private System.Windows.Forms.Label Label_FileName;
		/// <summary>
		/// 設計工具所需的變數。
		/// </summary>
		private System.ComponentModel.IContainer components = null;

		public FormEmailSend( string Filename )
		{
			//
			// Windows Form 設計工具支援的必要項
			//
			InitializeComponent();

			// The TextChanged handlers are already wired at this point, so this assignment runs
			// Email_TextChanged, which disables OK because the name box is still empty.
			this._Email_FileName.Text = Filename ;
		}

		/// <summary>
		/// 清除任何使用中的資源。
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form 設計工具產生的程式碼
		/// <summary>
		/// 此為設計工具支援所需的方法 - 請勿使用程式碼編輯器修改這個方法的內容。
		/// </summary>
		private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormEmailSend));
            this._Email_ToName = new System.Windows.Forms.TextBox();
            this.LabeL_ToName = new System.Windows.Forms.Label();
            this._Email_ToEmail = new System.Windows.Forms.TextBox();
            this.Label_ToEmail = new System.Windows.Forms.Label();
            this.Button_OK = new System.Windows.Forms.Button();
            this.Button_CANCEL = new System.Windows.Forms.Button();
            this._Button_SendFilePick = new System.Windows.Forms.Button();
            this._Email_FileName = new System.Windows.Forms.TextBox();
            this.Label_FileName = new System.Windows.Forms.Label();
            this._Button_Setup = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // _Email_ToName
            // 
            this._Email_ToName.Location = new System.Drawing.Point(27, 39);
            this._Email_ToName.Name = "_Email_ToName";
            this._Email_ToName.Size = new System.Drawing.Size(405, 20);
            this._Email_ToName.TabIndex = 9;
            this._Email_ToName.TextChanged += new System.EventHandler(this.Email_TextChanged);
            // 
            // LabeL_ToName
            // 
            this.LabeL_ToName.AutoSize = true;
            this.LabeL_ToName.Location = new System.Drawing.Point(24, 23);
            this.LabeL_ToName.Name = "LabeL_ToName";
            this.LabeL_ToName.Size = new System.Drawing.Size(54, 13);
            this.LabeL_ToName.TabIndex = 8;
            this.LabeL_ToName.Text = "收件者：";
            // 
            // _Email_ToEmail
            // 
            this._Email_ToEmail.Location = new System.Drawing.Point(27, 86);
            this._Email_ToEmail.Name = "_Email_ToEmail";
            this._Email_ToEmail.Size = new System.Drawing.Size(405, 20);
            this._Email_ToEmail.TabIndex = 11;
            this._Email_ToEmail.TextChanged += new System.EventHandler(this.Email_TextChanged);
            // 
            // Label_ToEmail
            // 
            this.Label_ToEmail.AutoSize = true;
            this.Label_ToEmail.Location = new System.Drawing.Point(24, 70);
            this.Label_ToEmail.Name = "Label_ToEmail";
            this.Label_ToEmail.Size = new System.Drawing.Size(95, 13);
            this.Label_ToEmail.TabIndex = 10;
            this.Label_ToEmail.Text = "收件位址:";
            // 
            // Button_OK
            // 
            this.Button_OK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.Button_OK.Location = new System.Drawing.Point(258, 206);
            this.Button_OK.Name = "Button_OK";
            this.Button_OK.Size = new System.Drawing.Size(92, 23);
            this.Button_OK.TabIndex = 13;
            this.Button_OK.Text = "確定";
            this.Button_OK.UseVisualStyleBackColor = true;
            this.Button_OK.Click += new System.EventHandler(this.OK_Click);
            // 
            // Button_CANCEL
            // 
            this.Button_CANCEL.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.Button_CANCEL.Location = new System.Drawing.Point(356, 206);
            this.Button_CANCEL.Name = "Button_CANCEL";
            this.Button_CANCEL.Size = new System.Drawing.Size(92, 23);
            this.Button_CANCEL.TabIndex = 12;
            this.Button_CANCEL.Text = "取消";
            this.Button_CANCEL.UseVisualStyleBackColor = true;
            this.Button_CANCEL.Click += new System.EventHandler(this.Cancel_Click);
            // 
            // _Button_SendFilePick
            // 
            this._Button_SendFilePick.Location = new System.Drawing.Point(399, 137);
            this._Button_SendFilePick.Name = "_Button_SendFilePick";
            this._Button_SendFilePick.Size = new System.Drawing.Size(33, 20);
            this._Button_SendFilePick.TabIndex = 20;
            this._Button_SendFilePick.Text = "...";
            this._Button_SendFilePick.UseVisualStyleBackColor = true;
            this._Button_SendFilePick.Click += new System.EventHandler(this.FileName_Pick_Click);
            // 
            // _Email_FileName
            // 
            this._Email_FileName.Enabled = false;
            this._Email_FileName.Location = new System.Drawing.Point(27, 137);
            this._Email_FileName.Name = "_Email_FileName";
            this._Email_FileName.Size = new System.Drawing.Size(372, 20);
            this._Email_FileName.TabIndex = 19;
            this._Email_FileName.TextChanged += new System.EventHandler(this.Email_TextChanged);
            // 
            // Label_FileName
            // 
            this.Label_FileName.AutoSize = true;
            this.Label_FileName.Location = new System.Drawing.Point(24, 121);
            this.Label_FileName.Name = "Label_FileName";
            this.Label_FileName.Size = new System.Drawing.Size(66, 13);
            this.Label_FileName.TabIndex = 18;
            this.Label_FileName.Text = "寄送檔名：";
            // 
            // _Button_Setup
            // 
            this._Button_Setup.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this._Button_Setup.Location = new System.Drawing.Point(27, 206);
            this._Button_Setup.Name = "_Button_Setup";
            this._Button_Setup.Size = new System.Drawing.Size(92, 23);
            this._Button_Setup.TabIndex = 14;
            this._Button_Setup.Text = "Email設定";
            this._Button_Setup.UseVisualStyleBackColor = true;
            this._Button_Setup.Click += new System.EventHandler(this.Button_Setup_Click);
            // 
            // FormEmailSend
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(460, 241);
            this.Controls.Add(this._Button_SendFilePick);
            this.Controls.Add(this._Email_FileName);
            this.Controls.Add(this.Label_FileName);
            this.Controls.Add(this._Button_Setup);
            this.Controls.Add(this.Button_OK);
            this.Controls.Add(this.Button_CANCEL);
            this.Controls.Add(this._Email_ToEmail);
            this.Controls.Add(this.Label_ToEmail);
            this.Controls.Add(this._Email_ToName);
            this.Controls.Add(this.LabeL_ToName);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.Name = "FormEmailSend";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "DK 電子郵件寄送";
            this.Load += new System.EventHandler(this.Form_Load);
            this.ResumeLayout(false);
            this.PerformLayout();

		}
		#endregion

		#region Windows Form 動作
		//============================================================================
		private void Form_Load ( object sender , System.EventArgs e)
		{
            FormEmailSetup fes;
            FormEmailSetup fes2;
            FormEmailSetup fes3;
            // Flag values 0, 1 and 2 choose which registry setting must be non-blank: SMTP,
            // AccountName or GroupId. Any other value skips the check entirely.
            switch (Parser.GetIntValue(RegistryEx.GetRegistry("SetupFlag", "")))
            {
                case 0:
                    if (RegistryEx.GetRegistry("SMTP", "").Trim() != "")
                    {
                        return;
                    }
                    fes = new FormEmailSetup();
                    // Any result other than Cancel lets loading continue, and the setting is not
                    // checked again. Only Cancel falls through to the error message.
                    if (fes.ShowDialog() != DialogResult.Cancel)
                    {
                        return;
                    }
                    fes.Dispose();
                    MessageBox.Show("設定檔錯誤，請重新輸入", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    // Setting DialogResult while a modal form is loading closes it, so the
                    // caller's ShowDialog returns Cancel.
                    this.DialogResult = System.Windows.Forms.DialogResult.Cancel;
                    break;
                case 1:
                    if (RegistryEx.GetRegistry("AccountName", "").Trim() != "")
                    {
                        return;
                    }
                    fes2 = new FormEmailSetup();
                    if (fes2.ShowDialog() != DialogResult.Cancel)
                    {
                        return;
                    }
                    fes2.Dispose();
                    MessageBox.Show("設定檔錯誤，請重新輸入", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    this.DialogResult = System.Windows.Forms.DialogResult.Cancel;
                    break;
                case 2:
                    if (RegistryEx.GetRegistry("GroupId", "").Trim() != "")
                    {
                        return;
                    }
                    fes3 = new FormEmailSetup();
                    if (fes3.ShowDialog() != DialogResult.Cancel)
                    {
                        return;
                    }
                    fes3.Dispose();
                    MessageBox.Show("設定檔錯誤，請重新輸入", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    this.DialogResult = System.Windows.Forms.DialogResult.Cancel;
                    break;
                default:
                    return;
            }
        }
		//============================================================================
		private void OK_Click(object sender, System.EventArgs e)
		{
			// The text is copied into public fields so the caller can read the values once
			// ShowDialog returns OK.
			Email_ToName 		= _Email_ToName.Text ;
			Email_ToEmail 	= _Email_ToEmail.Text ;
			Email_Filename 	= _Email_FileName.Text ;         
            this.DialogResult = DialogResult.OK;
        }
        //============================================================================
        private void Cancel_Click(object sender, System.EventArgs e)
		{
			// Closes the modal dialog with Cancel and leaves the public fields unassigned.
			this.DialogResult = DialogResult.Cancel ;
		}
		//============================================================================
		private void Button_Setup_Click(object sender, System.EventArgs e)
		{
            // The setup dialog's result is ignored here, and the registry check from Form_Load is
            // not repeated.
            new FormEmailSetup().ShowDialog();
		}
		//============================================================================
		private void FileName_Pick_Click(object sender, System.EventArgs e)
		{
			OpenFileDialog dlg = new OpenFileDialog();
			dlg.Filter = "All Files(*.*)|*.*" ;

			// Cancelling the picker keeps the previous file name.
			if ( dlg.ShowDialog() == DialogResult.Cancel )
			{
				dlg.Dispose();
				return ;
			}

			// This assignment raises Email_TextChanged, so OK is re-evaluated with the new path.
			_Email_FileName.Text = dlg.FileName;
			dlg.Dispose();
		}
		//============================================================================
		private void Email_TextChanged(object sender, System.EventArgs e)
		{
			// The non-short-circuit & evaluates all three lengths. For example, name "A", an empty
			// address and a set file gives false, so OK stays disabled.
			Button_OK.Enabled = _Email_ToName.Text.Length > 0 &
													_Email_ToEmail.Text.Length > 0 &
													_Email_FileName.Text.Length > 0 ;
		}
		//============================================================================
		#endregion
    }
}
