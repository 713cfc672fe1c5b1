#pragma warning disable 1591


using System;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Act.Framework;
using Act.Framework.CustomEntities;
using Act.Framework.ExtensionMethods;
using TeldaFen.Grid.Layout;
using Act.Data.MetaData;
using Norreren.Core.Utilities;
using Norreren.Core.Scripting;
using Act.Framework.Pickers;
using Act.Framework.CustomEntities.Admin;


namespace TeldaFen.Grid {
	public partial class SubEntityForm :BaseDialog {

		// visual or design mode
		private bool _designmode = false;

		/// <summary>
		/// This is only set while in design mode.
		/// </summary>
		private KeyboardMessageFilter _messagefilter;

		/// <summary>
		/// not the DataSource of the table (always use GetOrCreateMetaDataManager())
		/// </summary>
		private MetaDataManager _metadatamanager;

		// bound sub entity
		private CustomSubEntity _subentity;

		// sub entity collection
		private CustomEntityList<CustomSubEntity> _sublist;

		private CustomTable _table;

		private string _screenname;

		private TeldaFen.Grid.Layout.Screen _screen;

		private bool _suppressscripting;

		private System.ComponentModel.IContainer components;
		internal System.Windows.Forms.Panel panelCommand;
		private System.Windows.Forms.Button btnRemoveField;
		private System.Windows.Forms.Button btnFieldProperties;
		private System.Windows.Forms.Button btnFieldLeft;
		private System.Windows.Forms.Button btnFieldRight;
		private System.Windows.Forms.Button btnFieldUp;
		private System.Windows.Forms.Button btnFieldDown;
		private System.Windows.Forms.Button btnDesignMode;
		private System.Windows.Forms.Button btnEditScript;
		private System.Windows.Forms.PictureBox picBackgroundColor;
		private System.Windows.Forms.GroupBox grpLayout;
		internal System.Windows.Forms.ToolTip toolTip;
		private System.Windows.Forms.Button btnAddField;
		private System.Windows.Forms.TableLayoutPanel tblCommands;
		private System.Windows.Forms.LinkLabel lnkBackgroundImage;
		private System.Windows.Forms.Button btnScreenWide;
		private System.Windows.Forms.CheckBox chkGridlines;
		private System.Windows.Forms.Button btnBackgroundColor;
		private System.Windows.Forms.Button btnBackgroundImage;

		/// <summary>
		/// The table of data we bound to the screen when the form was shown
		/// </summary>
		public Act.Framework.CustomEntities.CustomSubEntity SubEntity {
			get { return _subentity; }
			set {

				// store
				this._subentity = value;

				// do we have bound values in the screen?
				if (this.SubEntity != null) {

					// show values
					try {

						// update the caption to show the bound values, first clear
						string display_string = "";

						// These are separate checks, so the names come from whichever table
						// constant matches.
						if (CustomTable == Constants.SUBENTITITES_USERRELATEDCUSTOMENTITYTABLE) {

							// show linked values

							Act.Framework.Contacts.ContactList users = (Act.Framework.Contacts.ContactList)SubEntity.GetLinks(Constants.SUBENTITITES_USERRELATEDCUSTOMENTITYTABLE);
							if (users != null) {

								// walk through users
								foreach (Act.Framework.Contacts.Contact user in users) {

									// add
									display_string = display_string
										+ Constants.CRLF
										+ user.Name;

								}
							}
						}

						if (CustomTable == Constants.SUBENTITITES_COMPANYRELATEDCUSTOMENTITYTABLE) {

							// show linked values

							Act.Framework.Companies.CompanyList companies = (Act.Framework.Companies.CompanyList)SubEntity.GetLinks(Constants.SUBENTITITES_COMPANYRELATEDCUSTOMENTITYTABLE);
							if (companies != null) {

								// walk through companies
								foreach (Act.Framework.Companies.Company company in companies) {

									// add
									display_string = display_string
										+ Constants.CRLF
										+ company.Name;

								}
							}
						}

						if (CustomTable == Constants.SUBENTITITES_GROUPRELATEDCUSTOMENTITYTABLE) {

							// show linked values

							Act.Framework.Groups.GroupList groups = (Act.Framework.Groups.GroupList)SubEntity.GetLinks(Constants.SUBENTITITES_GROUPRELATEDCUSTOMENTITYTABLE);
							if (groups != null) {

								// walk through groups
								foreach (Act.Framework.Groups.Group group in groups) {

									// add
									display_string = display_string
										+ Constants.CRLF
										+ group.Name;

								}
							}
						}

						// update
						if (display_string.Length >= 2) {

							// Each name is added with Constants.CRLF in front, so the built string
							// starts with a separator. Substring(2) drops those first two
							// characters. For example, users A and B build CRLF+"A"+CRLF+"B", and
							// the caption gets "A"+CRLF+"B" appended. Each non-null assignment
							// appends another block to the current caption.
							this.Text = this.Text + Constants.CRLF + display_string.Substring(2);

						}
					}
					catch (Exception ex) {
						// The caption is only changed after all names are gathered, so on failure
						// it stays as it was.
						Log.Add("Error showing bound values for Related Feature Dialog Screen: ", ex, Log.DiagnosticLevel.ErrorLog);
					}

				}


			}
		}

		/// <summary>
		/// The script attached to the screen
		/// </summary>
		public IScript ScreenScript { get; set; }

		/// <summary>
		/// 
		/// </summary>
		/// <param name="c"></param>
		/// <param name="e"></param>
		private void ScreenForm_Load(object c, EventArgs e) {

			// hook up controls already on the screen
			if (this.Screen != null) {

				// hook up screen events
				this.Screen.ControlAdded += new TeldaFen.Grid.Layout.Screen.ControlAddedEventHandler(this.Screen_ControlAdded);
				this.Screen.ControlRemoved += new TeldaFen.Grid.Layout.Screen.ControlRemovedEventHandler(this.Screen_ControlRemoved);

				// Existing controls are replayed through Screen_ControlAdded so they get the same
				// wiring as controls added later. Layout is suspended so the table does not
				// re-layout once per control.
				this.Table.SuspendLayout();

				// walk controls
				foreach (TeldaFen.Grid.Layout.ControlItem item in this.Screen.Controls) {

					// event on hook
					Screen_ControlAdded(this.Screen, new TeldaFen.Grid.Layout.ControlAddedEventArgs(item));

				}

				this.Table.ResumeLayout();
			}

			UpdateLayout();

			// authoring access for scripts
			btnEditScript.Enabled = this.CustomTable != null && this.CustomTable.Permission(EntityPermissions.EditScript);

			// script service!
			if (!this.SuppressScripting && !this.DesignMode) {

				// A script is only fetched outside design mode and when scripting is not
				// suppressed. Otherwise ScreenScript keeps its current value, and field changes
				// only reach a script if one is set.
				this.ScreenScript = (IScript)this.MetadataManager.ScriptService.GetScript(this);

				// make sure OnLoad method executes
				if (this.ScreenScript != null) {

					// run script OnLoad
					try {
						// Script errors are logged and not rethrown, so loading continues and the
						// background image is still applied.
						this.ScreenScript.OnLoad(new ScriptOnLoadEventArgs());
					}
					catch (Exception ex) {
						Log.Add(Constants.SCRIPTINGERRORMESSAGE, ex, Log.DiagnosticLevel.ErrorLog);
					}
				}
			}

			if (this.CustomTable == null) {
				return;
			}

			// The background image is only reapplied when the table defines one.
			if (this.CustomTable.ScreenBackgroundImage == null) {
				return;
			}

			// assume bgimage again
			this.SetTableImage(this.CustomTable.ScreenBackgroundImage);

		}

		/// <summary>
		/// 
		/// </summary>
		private MetaDataManager MetadataManager {
			get {
				return this._metadatamanager;
			}
		}

		/// <summary>
		/// The custom table shown by the screen
		/// </summary>
		public CustomTable CustomTable {
			get { return _table; }
			set { _table = value; }
		}
		/// <summary>
		/// The collection of sub entities
		/// </summary>
		public CustomEntityList<CustomSubEntity> SubEntityList {
			get { return _sublist; }
			set { _sublist = value; }
		}

		/// <summary>
		/// The layout screen holding the field controls
		/// </summary>
		public TeldaFen.Grid.Layout.Screen Screen {
			get { return _screen; }
		}

		/// <summary>
		/// Suppresses the scripting for the entity form, which occurs when
		/// the entity form is loaded in design mode
		/// </summary>
		public bool SuppressScripting {
			get { return _suppressscripting; }
			set { _suppressscripting = value; }
		}

		#region Design

		private ACTFieldControl _selectedcontrol;


		#endregion

		/// <summary>
		/// Gets the field properties dialog, which is visible at design time only
		/// </summary>
		private FieldProperties FieldProperties { get; set; }

		#region ICustomEntityForm Members

		/// <summary>
		/// Returns the selected control
		/// </summary>
		private ACTFieldControl SelectedControl {
			get { return _selectedcontrol; }
			set {

				_selectedcontrol = value;

				// enable/disable buttons (none selected, only adjacent elements allowed)
				if (value == null) {


					// disable file ops
					this.btnRemoveField.Enabled = false;
					// Properties and removal need a selected field.
					this.btnFieldProperties.Enabled = false;

					// disable layout ops
					this.btnFieldLeft.Enabled = false;
					this.btnFieldRight.Enabled = false;
					this.btnFieldUp.Enabled = false;
					this.btnFieldDown.Enabled = false;

					if (this.FieldProperties != null) {
						this.FieldProperties.Field = null;
					}

				}
				else {

					// layout ops
					this.btnFieldLeft.Enabled = true;
					this.btnFieldRight.Enabled = true;
					this.btnFieldUp.Enabled = true;
					this.btnFieldDown.Enabled = true;

					// file ops
					this.btnRemoveField.Enabled = true;
					this.btnFieldProperties.Enabled = true;


					if (this.FieldProperties != null) {
						this.FieldProperties.Field = value.ControlItem;
					}
				}

			}
		}

		/// <summary>
		/// Gets the selectedcontrol as a control item instead
		/// </summary>
		private TeldaFen.Grid.Layout.ControlItem SelectedControl2 {
			get {

				// result
				if (this.SelectedControl != null) {
					return (TeldaFen.Grid.Layout.ControlItem)this.SelectedControl.ControlItem;
				}
				return null;
			}
		}

		/// <summary>
		/// Allow user to move fields in the table to create a screen, interact with the table's controls
		/// </summary>
		/// <param name="value"></param>
		public bool DesignMode {
			get { return _designmode; }
			set {

				// only users with design rights may switch the mode
				if (!this.MetadataManager.IsAdministrator && !this.MetadataManager.IsManager) {

					if (value) {
						MessageBox.Show("You do not have permission to design this screen.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
					}
					return;
				}

				// store
				this._designmode = value;

				// design aids
				this.panelCommand.Visible = this.DesignMode;
				this.chkGridlines.Visible = this.DesignMode;

				try {

					// for the user's control
					foreach (Control c in this.Table.Controls) {

						// attempt to only set the ones we created ACT FIELD CONTROLS
						try {
							// This is an exact type match, so controls derived from
							// ACTFieldControl are not switched.
							if (c.GetType() == typeof(ACTFieldControl)) {
								((ACTFieldControl)c).DesignMode = value;
								((ACTFieldControl)c).Selected = false;
							}
						}
						catch (Exception ex) {
							Log.Add("Unable to set design mode to: " + value.ToString() + ".", ex, Log.DiagnosticLevel.ErrorLog);
						}

					}

					// remember
					if (this.DesignMode) {

						// form
						this.btnDesignMode.Text = "Run Screen";
						this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable;

						this.ShowCancelButton = false;
						// The OK button is only offered in design mode when the designer button is
						// hidden.
						this.ShowOKButton = !this.ShowDesignerButton;
						// The form grows here by the command panel height and shrinks by the same
						// amount when design mode ends. The two branches must stay paired or the
						// dialog drifts in size.
						this.Height = this.Height + this.panelCommand.Height;	// add command panel

						// table
						if (this.chkGridlines.Checked) {
							this.Table.CellBorderStyle = TableLayoutPanelCellBorderStyle.Inset;
						}
						else {
							this.Table.CellBorderStyle = TableLayoutPanelCellBorderStyle.None;
						}

						// hook up keys to allow arrow key shortcuts to move the fields and anchor size
						this._messagefilter = new KeyboardMessageFilter();
						this._messagefilter.sef = this;
						// The filter is registered with the application rather than the form, so
						// it keeps receiving keys until it is removed when leaving design mode.
						Application.AddMessageFilter(this._messagefilter);

						// size
						this.SetupDialog();

					}
					else {

						// form
						this.Screen.Suspend = false;
						this.btnDesignMode.Text = "Open Designer";
						this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;

						// table
						this.Table.CellBorderStyle = TableLayoutPanelCellBorderStyle.None;

						// design aids
						SelectedControl = null;

						this.ShowCancelButton = true;
						this.ShowOKButton = true;
						this.Height = this.Height - this.panelCommand.Height;	// remove command panel

						// remove from messaging
						if (this._messagefilter != null) {
							Application.RemoveMessageFilter(this._messagefilter);
							// Clearing the back-reference means the removed filter no longer holds
							// this form.
							this._messagefilter.sef = null;
							this._messagefilter = null;
						}

						// non-properties
						if (this.FieldProperties != null) {
							this.FieldProperties.Hide();
						}

						// size
						this.SetupDialog();

					}



				}
				catch (Exception ex) {
					Log.Add("Unable to set mode to Design: " + value.ToString() + ".", ex, Log.DiagnosticLevel.ErrorLog);
				}

			}
		}

		/// <summary>
		/// Shows or hides the designer mode button on this dialog
		/// </summary>
		public bool ShowDesignerButton {
			get { return this.btnDesignMode.Visible; }
			set {
				this.btnDesignMode.Visible = value;
			}
		}

		/// <summary>
		/// The table's background color
		/// </summary>
		public Color TableBackColor {
			get { return this.Table.BackColor; }
			set {
				this.Table.BackColor = value;
				// The colour swatch is kept in step with the table.
				this.picBackgroundColor.BackColor = value;
			}
		}

		#region Table Designer Events

		private void ScreenForm_OK(object c, EventArgs e) {

			// leave design mode and keep the layout
			this.DesignMode = false;
			// Design mode is left first, which removes the keyboard filter and hides the field
			// properties, and then the layout is saved.
			SaveLayout();

			// release the background image
			this.BackgroundImage.Dispose();
			// The reference is cleared after disposal so the form does not keep a disposed image.
			this.BackgroundImage = null;

		}

		#endregion



		#endregion

		#region ScreenControl Events

		private void ScreenControl_FieldChanged(object c, EventArgs e) {

			// check for script being attached to form be load
			if (ScreenScript != null) {

				// trigger an update script
				try {

					// trigger either property or relationship change
					if (((ACTFieldControl)c).Property != null) {
						// The sender must be an ACTFieldControl, otherwise the cast throws and is
						// logged. A property takes precedence over a relationship, and a control
						// with neither raises no script event.
						this.ScreenScript.OnFieldChange(new ScriptOnFieldChangeEventArgs((FieldClass)((ACTFieldControl)c).Property));
					} else if (((ACTFieldControl)c).Relationship != null) {
						this.ScreenScript.OnFieldChange(new ScriptOnFieldChangeEventArgs((Relationship)((ACTFieldControl)c).Relationship));
					}

				}
				catch (Exception ex) {
					Log.Add(Constants.SCRIPTINGERRORMESSAGE, ex, Log.DiagnosticLevel.ErrorLog);
				}


			}

		}

		#region Control UI Designer

		/// <summary>
		/// Allows for selection of control only in design mode
		/// </summary>
		/// <param name="c"></param>
		/// <param name="e"></param>
		public void ScreenControl_MouseDown(object c, MouseEventArgs e) {

			// make sure we are in design mode
			if (this.DesignMode) {

				// must be left click
				if (e.Button == System.Windows.Forms.MouseButtons.Left) {

					// get info about control clicked
					ACTFieldControl sender = (ACTFieldControl)c;

					// first update the old control (to unselected)
					if (this.SelectedControl != null) {

						// is this new or the same?
						if (this.SelectedControl == sender) {

							// toggle or remove?
							this.SelectedControl.Selected = false;
							// Clicking the selected control again deselects it and stops there.
							this.SelectedControl = null;
							return;
						}
						else {

							// old
							this.SelectedControl.Selected = false;

							// new
							this.SelectedControl = sender;
							// The old control is deselected before the new one is marked, so at
							// most one control shows as selected.
							sender.Selected = true;

						}

					}
					else {

						// new
						this.SelectedControl = sender;
						sender.Selected = true;
					}

				}

			}
		}

		/// <summary>
		/// Allow control to be dragged and dropped onto others in the layout table
		/// </summary>
		/// <param name="c"></param>
		/// <param name="e"></param>
		public void ScreenControl_MouseMoved(object c, MouseEventArgs e) {

			// make sure we are in design mode
			if (this.DesignMode) {

				// must be left click
				if (e.Button == System.Windows.Forms.MouseButtons.Left) {

					// get info about control clicked
					ACTFieldControl sender = (ACTFieldControl)c;

					// must have a property or related property
					if (sender.Property != null) {

						// drag away
						this.DoDragDrop((FieldClass)sender.Property, DragDropEffects.Copy);

					}
					else if (sender.Relationship != null) {

						// drag away
						this.DoDragDrop((Relationship)sender.Relationship, DragDropEffects.Copy);

					}
				}
			}
		}

		#endregion

		#endregion

	}
}
