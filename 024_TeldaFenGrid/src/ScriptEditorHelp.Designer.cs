using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using Act.Shared.Windows.Forms;
using Act.UI;

namespace TeldaFen.Grid
{
	// Parent Class : BaseDialog
	public class ScriptEditorHelp : BaseDialog
	{
		// Fields
		public string Value;
		private IContainer components;
		internal RichTextBox txtMessage;

		// Methods
		private void ScriptEditorHelp_Load( object sender, EventArgs e )
		{
			if( string.IsNullOrEmpty( Value ) )
			{
				txtMessage.Rtf = TeldaFen.Grid.Properties.Resources.ste( )
					.Replace( GetText( 123148 ), GetText( 9910 ) )
					.Replace( GetText( 123160 ), GetText( 9910 ) );
			}
			else
			{
				txtMessage.Text = Value;
			}
		}

		[ DebuggerNonUserCode ]
		protected override void Dispose( bool disposing )
		{
			if( disposing && components != null )
			{
				components.Dispose( );
			}
			base.Dispose( disposing );
		}

		[ DebuggerStepThrough ]
		private void InitializeComponent( )
		{
			txtMessage = new RichTextBox( );
			SuspendLayout( );
			//
			// pnlFooter
			//
			pnlFooter.Location = new Point( 0, 364 );
			pnlFooter.Size = new Size( 676, 31 );
			//
			// txtMessage
			//
			txtMessage.Dock = DockStyle.Fill;
			txtMessage.Location = new Point( 0, 36 );
			txtMessage.Name = "txtMessage";
			txtMessage.ReadOnly = true;
			txtMessage.Size = new Size( 676, 328 );
			txtMessage.TabIndex = 3;
			txtMessage.Text = "";
			//
			// ScriptEditorHelp
			//
			AutoScaleDimensions = new SizeF( 6f, 13f );
			ClientSize = new Size( 676, 395 );
			Controls.Add( txtMessage );
			Name = "ScriptEditorHelp";
			ShowCancelButton = true;
			ShowOKButton = true;
			Text = GetText( 123208 );
			Title = GetText( 123208 );
			Load += new EventHandler( ScriptEditorHelp_Load );
			Controls.SetChildIndex( pnlFooter, 0 );
			Controls.SetChildIndex( txtMessage, 0 );
			ResumeLayout( false );
		}

		private static string GetText( int id )
		{
			return ( string )j.bu.uoj( id );
		}
	}
}
