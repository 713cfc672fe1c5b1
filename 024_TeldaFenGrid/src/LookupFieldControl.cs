/*
 * Implements a grid field control that shows a linked record in a read-only text box beside a
 * label and a search button, and lets the user open, pick, create or clear that link. The field
 * type decides the behaviour. Contact, company, group and opportunity fields either keep a
 * multi-record relationship on the entity or store a single ID that the field's lookup resolves.
 * Activity and opportunity fields offer context menus, URL fields use a file dialog, and other
 * lookups use a lookup form plus the target table's screen. Edits go through the Value property or
 * the entity's relationship setters, refresh the display, and mostly report completion through
 * OnExitField with the picklist as sender. Call order matters for styling: SetLookupFieldValues
 * sets hyperlink or plain style, and UpdateLabelAppearance may then replace it with strikeout for
 * a cleared activity.
 */
using System;
using System.Drawing;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Windows.Forms;

using Act.Framework;
using Act.Shared;
using Act.Shared.Windows.Forms;
using Log = EVLEVAN.Logging.Log;
using DiagnosticLevel = EVLEVAN.Logging.Log.DiagnosticLevel;
using Act.UI.PickList;
using Act.Framework.MetaData;
using Act.Framework.Entities;
using Act.Framework.Contacts;
using Act.Framework.Opportunities;
using Act.UI;
using Act.UI.Contacts;
using Act.UI.GroupCompanyPicker;
using Act.Framework.Companies;
using Act.Framework.Groups;
using Act.Framework.Activities;
using Act.Shared.Collections;
using Act.Framework.Rules;
using Act.Framework.CustomEntities;

using TeldaFen.Licensing;
using TeldaFen.Grid;
using TeldaFen.Grid.Layout;

namespace TeldaFen.Grid
{
	/// <summary>
	/// Field control that displays and edits a lookup to a linked record.
	/// </summary>
	public class LookupFieldControl:BaseFieldControl
	{
		/// <summary>
		/// Docked-left caption. Its MouseDown and MouseMove are forwarded to OnClicked and
		/// OnMouseMoved, the same way the activator's events are for the text box.
		/// </summary>
		internal Label lblLabel;
		private System.ComponentModel.IContainer components;
		/// <summary>
		/// Read-only multiline box that shows the value and serves as InputControl. Double-click
		/// opens the linked record, Delete or Backspace clears it, and its Enabled state drives
		/// btnExtra.
		/// </summary>
		internal TextBox txtTextBox;
		/// <summary>
		/// Receives the entity list, entity and field descriptor in the constructor and a new
		/// entity in RefreshValue. It is passed as the sender of every OnExitField call in this
		/// class.
		/// </summary>
		internal NuPicklistControl PickList;
		/// <summary>
		/// Search button whose click opens a picker, menu or dialog chosen by FieldType. Its
		/// Enabled state is copied from the text box in txtTextBox_EnabledChanged.
		/// </summary>
		internal Button btnExtra;
		
		#region Constructors
		
		/// <summary>
		/// InitializeComponent has to run first, because it creates the child controls that every
		/// later statement configures or reads.
		/// </summary>
		public LookupFieldControl(FieldClass pFieldClass,Layout.ControlItem pControlItem,CustomSubEntity pCustomSubEntity,CustomEntityList<CustomSubEntity> pCustomEntityList):base(pFieldClass,pControlItem,pCustomSubEntity)
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();

			this.CustomEntityList = pCustomEntityList;

			// The picklist is handed the same list, entity and field descriptor as the base
			// control so both work on one record; RefreshValue later swaps only its entity.
			this.PickList.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.PickList.CustomEntityList = pCustomEntityList;
			this.PickList.MutableEntity = pCustomSubEntity;
			this.PickList.FieldDescriptor = pFieldClass.FieldDescriptor;

			// SetLookupFieldValues runs before UpdateLabelAppearance because it resets the font to
			// underline or regular. Reversing the order would overwrite the strikeout that marks a
			// cleared activity.
			this.SetLookupFieldValues();
			this.UpdateLabelAppearance();

			// Disables the control if the field is read only or hidden
			if (pFieldClass != null && pFieldClass.Field != null
				&& (pFieldClass.Field.AccessType == Act.Framework.MetaData.Column.AccessTypeNum.READONLY
				|| pFieldClass.Field.AccessType == Act.Framework.MetaData.Column.AccessTypeNum.HIDDEN))
			{
				// InputControl is the text box, so disabling it raises EnabledChanged, and
				// txtTextBox_EnabledChanged then disables btnExtra as well.
				this.InputControl.Enabled = false;
			}

			// Associate click and mouse move events with the control activator.
			this.CtrlActivator = new CtrlActivator(this, this.txtTextBox);
			// The activator's Click and MouseMove are forwarded to the base handlers. CleanUp
			// removes these same two subscriptions.
			this.CtrlActivator.Click += new CtrlActivator.ClickEventHandler(ClickEventHandler);
			this.CtrlActivator.MouseMove += new CtrlActivator.MouseMoveEventHandler(MouseMoveEventHandler);

			lblLabel.Name = "lblLabel";
			txtTextBox.Name = "txtTextBox";
			btnExtra.Name = "btnExtra";
		}

		#endregion

		#region Properties

		/// <summary>
		/// The CustomEntityList that contains the SubEntity behind this control.
		/// </summary>
		public CustomEntityList<CustomSubEntity> CustomEntityList { get; private set; }

		/// <summary>
		/// All enable, text and focus work done through InputControl lands on the read-only display
		/// box, not on the picklist.
		/// </summary>
		public override Control InputControl
		{
			get
			{
				return this.txtTextBox;
			}
		}

		/// <summary>
		/// Sums the three docked-left parts and leaves out the picklist. With the designer sizes
		/// this is 50 + 22 + 25 = 97.
		/// </summary>
		public override int TotalWidth
		{
			get
			{
				return this.lblLabel.Width + this.txtTextBox.Width + this.btnExtra.Width;
			}
		}

		/// <summary>
		/// Only the text box height counts, which is 21 with the designer size.
		/// </summary>
		public override int TotalHeight
		{
			get
			{
				return this.txtTextBox.Height;
			}
		}

		public override Color FieldBackColor
		{
			get
			{
				return this.txtTextBox.BackColor;
			}
			set
			{
				// After CleanUp sets txtTextBox to null, this setter silently ignores the new
				// colour.
				if (this.txtTextBox != null)
				{
					this.txtTextBox.BackColor = value;
				}
			}
		}

		public override Control Label
		{
			get
			{
				return this.lblLabel;
			}
		}

		/// <summary>
		/// The raw value of the underlying lookup field.
		/// </summary>
		public object Value
		{
			// Clears the field's cache first so the read reflects what is stored on the entity
			// now. The result is always a string: empty when the field, entity or stored value is
			// null, and otherwise the value's ToString.
			get
			{
				if (this.Field == null || this.CustomEntity == null)
				{
					return string.Empty;
				}

				this.Field.ClearCachedData();
				object fieldValue = this.Field.GetValue(this.CustomEntity);
				return fieldValue == null ? string.Empty : fieldValue.ToString();
			}
			set
			{
				if (this.Field != null && this.CustomEntity != null)
				{
					// Writes straight to the entity through the field and is ignored when either
					// is null. It does not refresh the display, so callers also set
					// InputControl.Text or call SetLookupFieldValues.
					this.Field.SetValue(this.CustomEntity, value);
				}
			}
		}

		#endregion

		#region IDisposable Members

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
		public override void CleanUp()
		{
			// The base cleanup runs first. Then the handlers are detached and the button image,
			// picklist editor, picklist and text box are disposed and nulled, after which most
			// members of this control would dereference null.
			base.CleanUp();

			// Removing with a new delegate instance works because delegates compare equal when
			// they have the same target and method.
			this.CtrlActivator.Click -= new CtrlActivator.ClickEventHandler(ClickEventHandler);
			this.CtrlActivator.MouseMove -= new CtrlActivator.MouseMoveEventHandler(MouseMoveEventHandler);

			// The picklist's editor is disposed before the picklist itself.
			btnExtra.Image.Dispose();
			this.PickList.Editor.Dispose();
			this.PickList.Dispose();
			txtTextBox.Dispose();

			btnExtra = null;
			this.PickList = null;
			txtTextBox = null;
		}

		#endregion

		#region Event Handlers

		/// <summary>
		/// Forwards the Click event to the control's OnClicked method.
		/// </summary>
		/// <param name="sender">The ICtrlActivator raising the event.</param>
		/// <param name="e">The EventArgs containing any additional data for this event.</param>
		private void ClickEventHandler(object sender, System.EventArgs e)
		{
			this.OnClicked(sender, e);
		}

		/// <summary>
		/// Forwards the MouseMove event to the control's OnMouseMoved method.
		/// </summary>
		/// <param name="sender">The ICtrlActivator raising the event.</param>
		/// <param name="e">The MouseEventArgs containing any additional data for this event.</param>
		private void MouseMoveEventHandler(object sender, MouseEventArgs e)
		{
			this.OnMouseMoved(sender, e);
		}

		/// <summary>
		/// Opens the record linked to this field.
		/// </summary>
		private void LookupFieldControl_DoubleClick(object sender, System.EventArgs e)
		{
			// Opens the linked record in the host UI. Relationship fields take their records from
			// the entity's link list, while single-ID fields resolve the stored ID through
			// get_LookupRecord, and only the first record is shown.
			switch (this.FieldType)
			{
				case FieldTypes.Contact:
				{
					try
					{
						ContactList contacts;
						// For a relationship field the entity's linked contacts are used directly,
						// and a null filter is passed to GetContacts.
						if (this.Field.IsContactField)
						{
							contacts = this.CustomEntity.GetContacts(null);
						}
						else
						{
							// The raw stored ID is read through the field descriptor, not through
							// the Field.GetValue read that SetLookupFieldValues displays.
							string contactId = Parser.GetString(this.Field.FieldDescriptor.GetValue(CustomEntity));
							contacts = this.MetadataManager.ActFwk.Contacts.GetContactAsContactList((Contact)this.Field.get_LookupRecord(contactId));
						}

						// Nothing happens when the list is empty or no UI is available. With
						// several linked contacts only index 0 is opened. Any exception in this
						// case is swallowed by the empty catch.
						if (contacts != null && contacts.Count > 0 && this.MetadataManager.ActUI != null)
						{
							this.MetadataManager.ActUI.UIContactManager.ShowContact(contacts[0]);
							this.MetadataManager.ActUI.UIContactManager.ShowDetailView();
						}
					}
					catch
					{
					}
					break;
				}
				case FieldTypes.Company:
				{
					try
					{
						CompanyList companies;
						if (this.Field.IsCompanyField)
						{
							companies = this.CustomEntity.GetCompanies(null);
						}
						else
						{
							string companyId = Parser.GetString(this.Field.FieldDescriptor.GetValue(CustomEntity));
							companies = this.MetadataManager.ActFwk.Companies.GetCompanyAsCompanyList((Company)this.Field.get_LookupRecord(companyId));
						}

						if (companies != null && companies.Count > 0 && this.MetadataManager.ActUI != null)
						{
							this.MetadataManager.ActUI.UICompanyManager.ShowCompany(companies[0]);
							this.MetadataManager.ActUI.UICompanyManager.ShowDetailView();
						}
					}
					catch
					{
					}
					break;
				}
				// Uses the same relationship-or-ID resolution as the contact and company cases,
				// but without a surrounding try block.
				case FieldTypes.Group:
				{
					GroupList groups;
					if (this.Field.IsGroupField)
					{
						groups = this.CustomEntity.GetGroups(null);
					}
					else
					{
						string groupId = Parser.GetString(this.Field.FieldDescriptor.GetValue(CustomEntity));
						groups = this.MetadataManager.ActFwk.Groups.GetGroupAsGroupList((Group)this.Field.get_LookupRecord(groupId));
					}

					if (groups != null && groups.Count > 0 && this.MetadataManager.ActUI != null)
					{
						this.MetadataManager.ActUI.UIGroupManager.ShowGroup(groups[0]);
						this.MetadataManager.ActUI.UIGroupManager.ShowDetailView();
					}
					break;
				}
				case FieldTypes.Activity:
				{
					// Needs a non-empty stored ID. Only after the edit dialog returns OK are the
					// text and strikeout refreshed, because editing may change whether the
					// activity is cleared.
					string activityId = Parser.GetString(this.Field.FieldDescriptor.GetValue(CustomEntity));
					if (activityId.Length > 0
						&& this.MetadataManager.ActUI.UIActivityManager.EditActivity((Activity)this.Field.get_LookupRecord(activityId), false) == DialogResult.OK)
					{
						this.SetLookupFieldValues();
						this.UpdateLabelAppearance();
					}
					break;
				}
				// Shows the first linked opportunity when there is one, and re-reads the display
				// text whether or not anything was shown.
				case FieldTypes.Opportunity:
				{
					OpportunityList opportunities;
					if (this.Field.IsOpportunityField)
					{
						opportunities = this.CustomEntity.GetOpportunities(null);
					}
					else
					{
						string opportunityId = Parser.GetString(this.Field.FieldDescriptor.GetValue(CustomEntity));
						opportunities = this.MetadataManager.ActFwk.Opportunities.GetOpportunityAsOpportunityList((Opportunity)this.Field.get_LookupRecord(opportunityId));
					}

					if (opportunities != null && opportunities.Count > 0)
					{
						this.MetadataManager.ActUI.UIOpportunityManager.ShowOpportunity(opportunities[0]);
					}
					this.SetLookupFieldValues();
					break;
				}
				default:
				{
					// Runs only when the box shows text. The stored value has to parse as a Guid;
					// the record is then fetched from the field's lookup table by that ID, and any
					// failure, such as a bad Guid or an empty result at records[0], is logged.
					if (!string.IsNullOrEmpty(this.InputControl.Text))
					{
						try
						{
							Guid recordId = new Guid(this.Field.FieldDescriptor.GetValue(CustomEntity).ToString());
							CustomTable customTable = this.MetadataManager.CTM.get_CustomTable(this.Field.LookupTableName);
							// The single-record result list is passed on as the list argument, so
							// in the Ultra screen path the record is found at index 0.
							CustomEntityList<CustomSubEntity> records = ((CustomEntityManager<CustomSubEntity>)customTable.Manager).GetCustomEntitiesByID((SortCriteria[])null, new Guid[] { recordId });
							this.ShowLookupRecord(records, records[0]);
						}
						catch (Exception ex)
						{
							Log.WriteToLog(ex.ToString(), Log.DiagnosticLevel.ErrorLog);
						}
					}
					break;
				}
			}
		}

		/// <summary>
		/// Called when the extra button is pressed.
		/// </summary>
		private void btnExtra_Click(object sender, System.EventArgs e)
		{
			// Dispatches on FieldType. Each picker is disposed after it closes, and a confirmed
			// choice refreshes the display and raises OnExitField.
			switch(this.FieldType)
			{
				case FieldTypes.Contact:
				{
					// Relationship field: the dialog is preloaded with the current links. An empty
					// selection clears and updates the entity only if links existed, and a
					// non-empty selection replaces them through SetContacts.
					if (this.Field.IsContactField)
					{
						ContactPickerDialog contactsForm = new ContactPickerDialog(this.MetadataManager.ActUI, null, this.CustomEntity.GetContacts(null));
						contactsForm.TopMost = true;
						if (contactsForm.ShowDialog(this) == DialogResult.OK)
						{
							if (contactsForm.SelectedContacts.Count == 0)
							{
								ContactList contacts = this.CustomEntity.GetContacts(null);
								if (contacts != null && contacts.Count > 0)
								{
									this.CustomEntity.ClearContacts();
									this.CustomEntity.Update();
								}
							}
							else
							{
								this.CustomEntity.SetContacts(contactsForm.SelectedContacts);
							}

							this.SetLookupFieldValues();
							// Raised after every OK, including an empty selection, so the grid
							// sees the field as edited.
							OnExitField(this.PickList, e);
						}
						contactsForm.Dispose();
					}
					else
					{
						// Single-ID field: the stored ID is resolved into a one-item preselection.
						// An empty ID or a failed lookup leaves the list null, so the dialog opens
						// with nothing selected.
						string contactId = Parser.GetString(this.Field.FieldDescriptor.GetValue(CustomEntity));
						ContactList contacts = null;
						if (contactId != null && contactId.Length > 0)
						{
							try
							{
								contacts = this.MetadataManager.ActFwk.Contacts.GetContactAsContactList((Contact)this.Field.get_LookupRecord(contactId));
							}
							catch (Exception)
							{
							}
						}

						ContactPickerDialog contactsForm = new ContactPickerDialog(this.MetadataManager.ActUI, null, contacts);
						contactsForm.TopMost = true;
						if (contactsForm.ShowDialog(this) == DialogResult.OK)
						{
							// One selection stores its ID string. Several show a message and keep
							// the old value, yet the display is still refreshed and OnExitField
							// still fires. Zero selections clear both the value and the text.
							if (contactsForm.SelectedContacts.Count > 0)
							{
								if (contactsForm.SelectedContacts.Count == 1)
								{
									this.Value = contactsForm.SelectedContacts[0].ID.ToString();
									this.InputControl.Text = Parser.GetString(this.Value);
								}
								else
								{
									MessageBox.Show("Please select only one contact.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
								}
							}
							else
							{
								this.Value = string.Empty;
								this.InputControl.Text = string.Empty;
							}

							this.SetLookupFieldValues();
							OnExitField(this.PickList, e);
						}
						contactsForm.Dispose();
					}
					break;
				}
				case FieldTypes.Company:
				{
					// One company dialog serves both branches and is disposed after either one;
					// StartWithCompanies opens it on companies rather than groups.
					var companiesForm = new SelectGroupCompanyDialog(this.MetadataManager.ActFwk);
					companiesForm.StartWithCompanies = true;
					companiesForm.TopMost = true;

					// Same relationship logic as the contact case, using ClearCompanies and
					// SetCompanies.
					if (this.Field.IsCompanyField)
					{
						companiesForm.SelectedCompanies = this.CustomEntity.GetCompanies(null);
						if (companiesForm.ShowDialog(this) == DialogResult.OK)
						{
							if (companiesForm.SelectedCompanies.Count == 0)
							{
								CompanyList companies = this.CustomEntity.GetCompanies(null);
								if (companies != null && companies.Count > 0)
								{
									this.CustomEntity.ClearCompanies();
									this.CustomEntity.Update();
								}
							}
							else
							{
								this.CustomEntity.SetCompanies(companiesForm.SelectedCompanies);
							}

							this.SetLookupFieldValues();
							OnExitField(this.PickList, e);
						}
					}
					else
					{
						// Same single-ID flow as the contact case. A lookup exception resets the
						// list to null, so the dialog opens with no preselection.
						string companyId = Parser.GetString(this.Field.FieldDescriptor.GetValue(CustomEntity));
						CompanyList companies = null;
						if (companyId != null && companyId.Length > 0)
						{
							try
							{
								companies = this.MetadataManager.ActFwk.Companies.GetCompanyAsCompanyList((Company)this.Field.get_LookupRecord(companyId));
							}
							catch
							{
								companies = null;
							}
						}
						companiesForm.SelectedCompanies = companies;

						if (companiesForm.ShowDialog(this) == DialogResult.OK)
						{
							if (companiesForm.SelectedCompanies.Count > 0)
							{
								if (companiesForm.SelectedCompanies.Count == 1)
								{
									this.Value = companiesForm.SelectedCompanies[0].ID.ToString();
									this.InputControl.Text = Parser.GetString(this.Value);
								}
								else
								{
									MessageBox.Show("Please select only one company.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
								}
							}
							else
							{
								this.Value = string.Empty;
								this.InputControl.Text = string.Empty;
							}

							this.SetLookupFieldValues();
							OnExitField(this.PickList, e);
						}
					}
					companiesForm.Dispose();
					break;
				}
				case FieldTypes.Group:
				{
					// The same dialog class as for companies, opened on groups, with the
					// relationship and single-ID branches mirroring the company case.
					var groupsForm = new SelectGroupCompanyDialog(this.MetadataManager.ActFwk);
					groupsForm.StartWithCompanies = false;
					groupsForm.TopMost = true;

					if (this.Field.IsGroupField)
					{
						groupsForm.SelectedGroups = this.CustomEntity.GetGroups(null);
						if (groupsForm.ShowDialog(this) == DialogResult.OK)
						{
							if (groupsForm.SelectedGroups.Count == 0)
							{
								GroupList groups = this.CustomEntity.GetGroups(null);
								if (groups != null && groups.Count > 0)
								{
									this.CustomEntity.ClearGroups();
									this.CustomEntity.Update();
								}
							}
							else
							{
								this.CustomEntity.SetGroups(groupsForm.SelectedGroups);
							}

							this.SetLookupFieldValues();
							OnExitField(this.PickList, e);
						}
					}
					else
					{
						// An empty stored ID skips the lookup and leaves the preselection null.
						string groupId = Parser.GetString(this.Field.FieldDescriptor.GetValue(CustomEntity));
						GroupList groups = null;
						if (groupId != null && groupId.Length > 0)
						{
							groups = this.MetadataManager.ActFwk.Groups.GetGroupAsGroupList((Group)this.Field.get_LookupRecord(groupId));
						}
						groupsForm.SelectedGroups = groups;

						if (groupsForm.ShowDialog(this) == DialogResult.OK)
						{
							if (groupsForm.SelectedGroups.Count > 0)
							{
								if (groupsForm.SelectedGroups.Count == 1)
								{
									this.Value = groupsForm.SelectedGroups[0].ID.ToString();
									this.InputControl.Text = Parser.GetString(this.Value);
								}
								else
								{
									MessageBox.Show("Please select only one group.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
								}
							}
							else
							{
								this.Value = string.Empty;
								this.InputControl.Text = string.Empty;
							}

							this.SetLookupFieldValues();
							OnExitField(this.PickList, e);
						}
					}
					groupsForm.Dispose();
					break;
				}
				case FieldTypes.Activity:
				{
					// New and Select are always offered, while Open and Clear appear only when the
					// text box shows a linked activity.
					ContextMenu activityMenu = new ContextMenu();
					activityMenu.MenuItems.Add("New Activity...", new EventHandler(NewActivity));
					activityMenu.MenuItems.Add("Select Activity...", new EventHandler(SelectActivity));
					if (!string.IsNullOrEmpty(this.InputControl.Text))
					{
						activityMenu.MenuItems.Add("Open Activity...", new EventHandler(OpenActivity));
						activityMenu.MenuItems.Add("Clear Activity", new EventHandler(CtxMenu_ClearActivity_Click));
					}
					// The menu is placed 4 pixels in from the top-left corner of the clicked
					// button, which is the sender.
					activityMenu.Show((Control)sender, new Point(4, 4));
					break;
				}
				case FieldTypes.Opportunity:
				{
					// Works like the activity menu, but offers no clear entry.
					ContextMenu opportunityMenu = new ContextMenu();
					opportunityMenu.MenuItems.Add("New Opportunity...", new EventHandler(NewOpportunity));
					opportunityMenu.MenuItems.Add("Select Opportunity...", new EventHandler(SelectOpportunity));
					if (!string.IsNullOrEmpty(this.InputControl.Text))
					{
						opportunityMenu.MenuItems.Add("Open Opportunity...", new EventHandler(OpenOpportunity));
					}
					opportunityMenu.Show((Control)sender, new Point(4, 4));
					break;
				}
				default:
				{
					// URL fields pick a file and store it as a file URL. Every other field type
					// goes to the relationship lookup form.
					if (this.Field.ACTFieldType == FieldDataTypes.Url)
					{
						OpenFileDialog fileDialog = new OpenFileDialog();
						string initialDirectory = string.Empty;
						try
						{
							initialDirectory = Path.GetDirectoryName(this.PickList.TextBox.Text.Substring(7));
							if (!Directory.Exists(initialDirectory))
							{
								initialDirectory = string.Empty;
							}
						}
						catch
						{
						}

						if (!string.IsNullOrEmpty(initialDirectory))
						{
							fileDialog.InitialDirectory = initialDirectory;
						}
						else
						{
							// Falls back to the My Computer location when no existing directory
							// could be derived from the current text.
							fileDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyComputer);
						}
						fileDialog.Filter = "All files (*.*)|*.*";

						if (fileDialog.ShowDialog() == DialogResult.OK)
						{
							this.Value = "file://" + fileDialog.FileName;
							this.txtTextBox.Text = Parser.GetString(this.Value);
							OnExitField(this.PickList, e);
						}
						fileDialog.Dispose();
					}
					else
					{
						// Lists parent records through the field's relationship. A selection
						// counts only when OK is returned and an item is set.
						LookupForm lookupForm = new LookupForm(MetadataManager, this.Field.Relationship, this.CustomEntity, CSEDataGrid.ShowTypes.ParentRecords);
						if (lookupForm.ShowDialog(this) == DialogResult.OK && lookupForm.SelectedItem != null)
						{
							// The exact runtime type name has to be CustomSubEntity, so any other
							// type, a subclass included, stores an empty value instead of an ID.
							if (lookupForm.SelectedItem.GetType().Name == "CustomSubEntity")
							{
								this.Value = ((CustomSubEntity)lookupForm.SelectedItem).ID.ToString();
							}
							else
							{
								this.Value = string.Empty;
							}
							this.InputControl.Text = Parser.GetString(this.Value);
							OnExitField(this.PickList, e);
						}
						lookupForm.Dispose();
					}
					break;
				}
			}
		}

        #endregion

        #region Public Methods

        /// <summary>
        /// Shows the field value and formats it as a hyperlink when set.
        /// </summary>
        public void SetLookupFieldValues()
		{
			// Rebuilds the display from the entity. Non-empty text gets a blue underlined
			// hyperlink look, and empty text gets the regular font in the control text colour.
			object objValue;

			// Clearing the cache makes a value just changed by a dialog or relationship update be
			// read fresh.
			this.Field.ClearCachedData();
			this.txtTextBox.Text = string.Empty;

			if (this.CustomEntity != null)
			{
				objValue = this.Field.GetValue(CustomEntity);
				this.txtTextBox.Text = objValue == null ? string.Empty : objValue.ToString();
			}

			if (!string.IsNullOrEmpty(this.txtTextBox.Text))
			{
				// The new Font takes its family and size from the current one but replaces its
				// style, so a strikeout set earlier is lost here.
				this.txtTextBox.Font = new Font(this.txtTextBox.Font, FontStyle.Underline);
				this.txtTextBox.ForeColor = Color.Blue;
			}
			else
			{
				// An empty value drops any underline or strikeout back to regular.
				this.txtTextBox.Font = new Font(this.txtTextBox.Font, FontStyle.Regular);
				this.txtTextBox.ForeColor = SystemColors.ControlText;
			}
		}

		/// <summary>
		/// Strikes out a linked activity that has been cleared.
		/// </summary>
		private void UpdateLabelAppearance()
		{
			// Acts only on activity fields that have an entity. It switches between strikeout for
			// a cleared activity and underline otherwise.
			if (this.FieldType == FieldTypes.Activity && this.CustomEntity != null)
			{
				string activityId = Parser.GetString(this.Field.FieldDescriptor.GetValue(CustomEntity));
				// When the lookup returns null, the font keeps whatever SetLookupFieldValues gave
				// it.
				Activity objActivity = (Activity)this.Field.get_LookupRecord(activityId);
				if (objActivity != null)
				{
					if (objActivity.IsCleared)
					{
						this.txtTextBox.Font = new Font(this.txtTextBox.Font, FontStyle.Strikeout);
					}
					else
					{
						this.txtTextBox.Font = new Font(this.txtTextBox.Font, FontStyle.Underline);
					}
				}
			}
		}

		#endregion

		/// <summary>
		/// Shows the linked custom record in the default screen of its table.
		/// </summary>
		private void ShowLookupRecord(CustomEntityList<CustomSubEntity> pCustomEntityList, CustomSubEntity pCustomSubEntity)
		{
			// Opens the record in the default screen of the field's lookup table: a SubEntityForm
			// for a missing or Standard screen, or the Ultra screen positioned on the record.
			CustomTable customTable = this.MetadataManager.CTM.get_CustomTable(this.Field.LookupTableName);
			Layout.Screen screen = customTable != null ? customTable.DefaultScreen : null;
			CustomSubEntity entity = pCustomSubEntity;

			// Without a default screen, the table's first screen is used. If the table has no
			// screens, or the table itself is missing, nothing is shown.
			if (screen == null || screen.ScreenType == Layout.Screen.ScreenTypes.Standard)
			{
				SubEntityForm entityForm = null;
				if (screen == null)
				{
					if (customTable != null && customTable.Screens.Count > 0)
					{
						entityForm = customTable.Screens[0].EntityForm;
					}
				}
				else
				{
					entityForm = screen.EntityForm;
				}

				if (entityForm != null)
				{
					CustomEntityList<CustomSubEntity> records;
					if (customTable != null)
					{
						// Re-fetches the record by ID so the form is bound to a list holding just
						// that record.
						records = ((CustomEntityManager<CustomSubEntity>)customTable.Manager).GetCustomEntitiesByID((SortCriteria[])null, new Guid[] { entity.ID });
						entityForm.SubEntityList = records;
					}
					else
					{
						records = pCustomEntityList;
						entityForm.SubEntityList = records;
					}

					// Records are matched by comparing ID strings. The first match is bound and
					// shown without blocking, owned by this control.
					foreach (CustomSubEntity record in records)
					{
						if (entity.ID.ToString() == record.ID.ToString())
						{
							entityForm.SubEntity = record;
							entityForm.Show(this);
							return;
						}
					}

					// Reached only when the fetched list has no record with the wanted ID.
					MessageBox.Show("The linked record could not be found.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
					return;
				}
			}
			else if (screen.ScreenType == Layout.Screen.ScreenTypes.Ultra)
			{
				int index = -1;
				// Locates the entity in the passed list with ==. From the double-click path, the
				// list and entity come from one fetch, so the index is 0.
				for (int i = 0; i < pCustomEntityList.Count; i++)
				{
					if (pCustomEntityList[i] == entity)
					{
						index = i;
						break;
					}
				}

				if (index == -1)
				{
					MessageBox.Show("The linked record could not be found in the list.");
					return;
				}

				// The list and index are set even when the screen is already visible, but only a
				// hidden screen is shown modally and then disposed.
				UltraScreenForm ultraScreen = screen.UltraScreen;
				ultraScreen.SetSubEntityList(pCustomEntityList);
				ultraScreen.SetIndex(index);
				ultraScreen.StartPosition = FormStartPosition.CenterParent;
				// ShowDialog blocks here, so Dispose runs only after the user closes the screen.
				if (!ultraScreen.Visible)
				{
					ultraScreen.ShowDialog();
					ultraScreen.Dispose();
				}
			}
		}

		/// <summary>
		/// Creates an open opportunity with an empty name in the first stage of the first active
		/// process, with a close date one month from now, and links the entity's contacts to it.
		/// </summary>
		private void NewOpportunity(object sender, System.EventArgs e)
		{
			List<Guid> contactIds = new List<Guid>();
			ContactList contacts = this.CustomEntity.GetContacts(null);

			if (contacts != null && contacts.Count > 0)
			{
				foreach (Contact contact in contacts)
				{
					contactIds.Add(contact.ID);
				}
			}

			// Requires at least one active process that has at least one stage.
			Stage stage = (Stage)this.MetadataManager.ActFwk.StageManager.ActiveProcesses[0][0];
			Opportunity opp = this.MetadataManager.ActFwk.Opportunities.CreateOpportunity("", OpportunityStatus.Open, stage, DateTime.Now.AddMonths(1), false);

			// Contacts are linked only when the entity has any; the second array is passed empty.
			if (contactIds.Count > 0)
			{
				opp.UpdateContacts(contactIds.ToArray(), new Guid[0]);
			}

			this.MetadataManager.ActUI.UIOpportunityManager.ShowOpportunity(opp);

			// A relationship field links the new opportunity through the entity, and a single-ID
			// field stores its ID.
			if (this.Field.IsOpportunityField)
			{
				this.CustomEntity.SetOpportunities(this.MetadataManager.ActFwk.Opportunities.GetOpportunityAsOpportunityList(opp));
			}
			else
			{
				this.Value = opp.ID.ToString();
				this.InputControl.Text = Parser.GetString(this.Value);
			}

			OnExitField(this.PickList, e);
		}

		/// <summary>
		/// Resolves the opportunity the same way as the double-click path, then refreshes the
		/// display and raises OnExitField even when nothing was found.
		/// </summary>
		private void OpenOpportunity(object sender, System.EventArgs e)
		{
			OpportunityList opportunities;

			if (this.Field.IsOpportunityField)
			{
				opportunities = this.CustomEntity.GetOpportunities(null);
			}
			else
			{
				string opportunityId = Parser.GetString(this.Field.FieldDescriptor.GetValue(CustomEntity));
				opportunities = this.MetadataManager.ActFwk.Opportunities.GetOpportunityAsOpportunityList((Opportunity)this.Field.get_LookupRecord(opportunityId));
			}

			if (opportunities != null && opportunities.Count > 0)
			{
				this.MetadataManager.ActUI.UIOpportunityManager.ShowOpportunity(opportunities[0]);
			}

			this.SetLookupFieldValues();
			OnExitField(this.PickList, e);
		}

		/// <summary>
		/// Mirrors the company selection flow, with the dialog opened in its opportunity view.
		/// </summary>
		private void SelectOpportunity(object sender, System.EventArgs e)
		{
			var opportunitiesForm = new SelectGroupCompanyDialog(this.MetadataManager.ActFwk, ViewType.Opportunities);
			opportunitiesForm.TopMost = true;

			if (this.Field.IsOpportunityField)
			{
				opportunitiesForm.SelectedOpportunities = this.CustomEntity.GetOpportunities(null);

				if (opportunitiesForm.ShowDialog(this) == DialogResult.OK)
				{
					if (opportunitiesForm.SelectedOpportunities.Count == 0)
					{
						OpportunityList opportunities = this.CustomEntity.GetOpportunities(null);
						if (opportunities != null && opportunities.Count > 0)
						{
							this.CustomEntity.ClearOpportunities();
							this.CustomEntity.Update();
						}
					}
					else
					{
						this.CustomEntity.SetOpportunities(opportunitiesForm.SelectedOpportunities);
					}

					this.SetLookupFieldValues();
					OnExitField(this.PickList, e);
				}
			}
			else
			{
				// Single-ID field: one selection stores its ID, several show a message, and none
				// clears the value.
				string opportunityId = Parser.GetString(this.Field.FieldDescriptor.GetValue(CustomEntity));
				OpportunityList opportunityList = null;
				if (opportunityId != null && opportunityId.Length > 0)
				{
					opportunityList = this.MetadataManager.ActFwk.Opportunities.GetOpportunityAsOpportunityList((Opportunity)this.Field.get_LookupRecord(opportunityId));
				}
				opportunitiesForm.SelectedOpportunities = opportunityList;

				if (opportunitiesForm.ShowDialog(this) == DialogResult.OK)
				{
					if (opportunitiesForm.SelectedOpportunities.Count > 0)
					{
						if (opportunitiesForm.SelectedOpportunities.Count == 1)
						{
							this.Value = opportunitiesForm.SelectedOpportunities[0].ID.ToString();
							this.InputControl.Text = Parser.GetString(this.Value);
						}
						else
						{
							MessageBox.Show("Please select only one opportunity.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
						}
					}
					else
					{
						this.Value = string.Empty;
						this.InputControl.Text = string.Empty;
					}

					this.SetLookupFieldValues();
					OnExitField(this.PickList, e);
				}
			}

			opportunitiesForm.Dispose();
		}

		/// <summary>
		/// Opens an activity list that is not owned by this control. The label refresh and
		/// OnExitField run whether or not the user confirmed.
		/// </summary>
		private void SelectActivity(object sender, System.EventArgs e)
		{
			var activitiesForm = new LookupForm(MetadataManager, CSEDataGrid.ShowTypes.Activities);

			if (activitiesForm.ShowDialog() == DialogResult.OK)
			{
				if (activitiesForm.SelectedItem != null)
				{
					// Stores the selected activity's ActivityId as a string.
					this.Value = ((Activity)activitiesForm.SelectedItem).ActivityId.ToString();
					this.InputControl.Text = Parser.GetString(this.Value);
				}
			}
			// The dialog is disposed before the display is refreshed.
			activitiesForm.Dispose();

			this.UpdateLabelAppearance();
			OnExitField(this.PickList, e);
		}

		/// <summary>
		/// Creates a call activity for the entity's contacts and opens it for editing. OK links it
		/// to the field, and cancel deletes it so no unwanted activity remains.
		/// </summary>
		private void NewActivity(object sender, System.EventArgs e)
		{
			ContactList contacts;
			Activity activity;
			ActivityList activities;
			ActivityTemplate activityTemplate;

			contacts = this.CustomEntity.GetContacts(null);
			activityTemplate = this.MetadataManager.ActFwk.Activities.CreateActivity(StandardActivityType.Call);

			if (contacts == null)
			{
				MessageBox.Show("No activity is currently selected.",AppInfo.AppName,MessageBoxButtons.OK,MessageBoxIcon.Asterisk);
				return;
			}

			// Every linked contact is added to the new template before it is saved with Update.
			foreach (Contact contact in contacts)
			{
				activityTemplate.ActivityContacts.Add(contact);
			}
			activityTemplate.Update();

			activity = null;
			// Looks up an instance by the template's ActivityId.
			activities = this.MetadataManager.ActFwk.Activities.GetActivityInstancesByActivityId(new Guid[] {activityTemplate.ActivityId});
			if (activities.Count > 0)
			{
				activity = activities[0];
			}
			else
			{
				// If no instance is found, it falls back to the last activity listed for the first
				// contact.
				activities = this.MetadataManager.ActFwk.Activities.GetActivitiesForContact(contacts[0], FirstInstanceRestriction.None);
				if (activities.Count > 0)
				{
					activity = activities[activities.Count - 1];
				}
			}

			// The field is linked only when the edit dialog returns OK.
			if (this.MetadataManager.ActUI.UIActivityManager.EditActivity(activity, false) == DialogResult.OK)
			{
				this.Value = activity.ActivityId.ToString();
				this.InputControl.Text = Parser.GetString(this.Value);
				this.SetLookupFieldValues();
				OnExitField(this.PickList, e);
			}
			else
			{
				// Cancelling deletes the activity found above.
				this.MetadataManager.ActUI.UIActivityManager.DeleteActivity(activity, false);
			}

			this.UpdateLabelAppearance();
		}

		/// <summary>
		/// Runs only when a linked activity is shown. After a confirmed edit the text and strikeout
		/// are refreshed, because the edit may change the activity's cleared state.
		/// </summary>
		private void OpenActivity(object sender, System.EventArgs e)
		{
			string activityId;

			if (string.IsNullOrEmpty(this.InputControl.Text))
			{
				return;
			}

			activityId = Parser.GetString(this.Field.FieldDescriptor.GetValue(CustomEntity));

			if (this.MetadataManager.ActUI.UIActivityManager.EditActivity((Activity)this.Field.get_LookupRecord(activityId), false) != DialogResult.OK)
			{
				return;
			}

			this.SetLookupFieldValues();
			this.UpdateLabelAppearance();
			OnExitField(this.PickList, e);
		}

		// Clear activity dialog option
		private void CtxMenu_ClearActivity_Click(object sender, System.EventArgs e)
		{
			// Runs only when a linked activity is shown.
			string activityId;

			if (string.IsNullOrEmpty(this.InputControl.Text))
			{
				return;
			}

			activityId = Parser.GetString(this.Field.FieldDescriptor.GetValue(CustomEntity));
			Activity activity = (Activity)this.Field.get_LookupRecord(activityId);
			// Clears the linked activity through the activity manager. The refresh below lets
			// UpdateLabelAppearance pick up the new state.
			this.MetadataManager.ActUI.UIActivityManager.ClearActivity(activity);

			this.SetLookupFieldValues();
			this.UpdateLabelAppearance();
			OnExitField(this.PickList, e);
		}

		/// <summary>
		/// Shows or hides only the search button; TotalWidth still counts its width.
		/// </summary>
		public bool ExtraButtonVisible
		{
			get
			{
				return this.btnExtra.Visible;
			}
			set
			{
				this.btnExtra.Visible = value;
			}
		}

		#region Overrides

		/// <summary>
		/// The base call runs first. The picklist is then given this.CustomEntity, so it follows
		/// whatever entity the base now holds before the display and styling are rebuilt.
		/// </summary>
		public override void RefreshValue(CustomSubEntity pCustomSubEntity)
		{
			base.RefreshValue(pCustomSubEntity);
			// The picklist keeps its original entity list and gets only the new entity here.
			this.PickList.MutableEntity = this.CustomEntity;
			SetLookupFieldValues();
			UpdateLabelAppearance();
		}

		#endregion
				
		/// <summary>
		/// Enables the whole user control, not just the text box, so btnExtra's own Enabled flag
		/// stays unchanged.
		/// </summary>
		public void EnableControl()
		{
			this.Enabled = true;
		}

		public void DisableControl()
		{
			this.Enabled = false;
		}

		#region Windows Code

        /// <summary>
        /// Overridden to clean up component resources after being disposed.
        /// </summary>
        /// <param name="disposing">true if the component resources should be disposed; otherwise, false.</param>
        [System.Diagnostics.DebuggerNonUserCode]
		protected override void Dispose(bool disposing)
		{
			// Only the designer container is released here; child controls and handlers are
			// released in CleanUp.
			if (disposing)
			{
				if (components != null) 
					components.Dispose();
			}
			base.Dispose(disposing);
		}

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        [System.Diagnostics.DebuggerStepThrough]
        private void InitializeComponent()
		{
			this.lblLabel = new System.Windows.Forms.Label();
			this.PickList = new TeldaFen.Grid.NuPicklistControl();
			this.txtTextBox = new System.Windows.Forms.TextBox();
			this.btnExtra = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// lblLabel
			// 
			this.lblLabel.Dock = System.Windows.Forms.DockStyle.Left;
			this.lblLabel.Location = new System.Drawing.Point(0, 0);
			this.lblLabel.Name = "lblLabel";
			this.lblLabel.Size = new System.Drawing.Size(50, 21);
			this.lblLabel.TabIndex = 1;
			this.lblLabel.Text = "Label";
			this.lblLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.lblLabel.MouseMove += new System.Windows.Forms.MouseEventHandler(this.LabelControl_MouseMove);
			this.lblLabel.MouseDown += new System.Windows.Forms.MouseEventHandler(this.LabelControl_MouseDown);
			// 
			// PickList
			// 
			this.PickList.AutoSize = true;
			this.PickList.BackColor = System.Drawing.SystemColors.Window;
			this.PickList.CustomEntityList = null;
			this.PickList.DisplayHyperlink = true;
			this.PickList.DownArrowDoesDropDown = true;
			this.PickList.ForceWriteable = false;
			this.PickList.HookupCurrencyManagerEvents = true;
			this.PickList.InputKeys = null;
			this.PickList.Location = new System.Drawing.Point(268, 0);
			this.PickList.Margin = new System.Windows.Forms.Padding(0, 3, 0, 3);
			this.PickList.Name = "pickList";
			this.PickList.Size = new System.Drawing.Size(45, 27);
			this.PickList.TabIndex = 2;
			this.PickList.TextAlign = System.Windows.Forms.HorizontalAlignment.Left;
			// 
			// txtTextBox
			// 
			this.txtTextBox.BackColor = System.Drawing.SystemColors.Window;
			this.txtTextBox.Dock = System.Windows.Forms.DockStyle.Left;
			this.txtTextBox.Location = new System.Drawing.Point(50, 0);
			this.txtTextBox.Multiline = true;
			this.txtTextBox.Name = "txtTextBox";
			this.txtTextBox.ReadOnly = true;
			this.txtTextBox.Size = new System.Drawing.Size(22, 21);
			this.txtTextBox.TabIndex = 3;
			this.txtTextBox.DoubleClick += new EventHandler(this.LookupFieldControl_DoubleClick);
			this.txtTextBox.EnabledChanged += new EventHandler(this.txtTextBox_EnabledChanged);
			this.txtTextBox.KeyDown += new System.Windows.Forms.KeyEventHandler(this.LookupFieldControl_KeyDown);
			this.txtTextBox.Resize += new System.EventHandler(this.LookupFieldControl_Resize);
			// 
			// btnExtra
			// 
			this.btnExtra.Dock = System.Windows.Forms.DockStyle.Left;
			this.btnExtra.Image = Properties.Resources.Search;
			this.btnExtra.Location = new System.Drawing.Point(72, 0);
			this.btnExtra.Margin = new System.Windows.Forms.Padding(0, 2, 3, 3);
			this.btnExtra.Name = "btnExtra";
			this.btnExtra.Size = new System.Drawing.Size(25, 21);
			this.btnExtra.TabIndex = 101;
			this.btnExtra.UseVisualStyleBackColor = true;
			this.btnExtra.Click += new System.EventHandler(this.btnExtra_Click);
			// 
			// LookupFieldControl
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.Controls.Add(this.btnExtra);
			this.Controls.Add(this.txtTextBox);
			this.Controls.Add(this.PickList);
			this.Controls.Add(this.lblLabel);
			this.Name = "LookupFieldControl";
			this.ResumeLayout(false);
			this.PerformLayout();
        }

		#endregion

		#region Control Event Handlers

		/// <summary>
		/// Reports a resize with the text box as sender, so TotalWidth and TotalHeight can be read
		/// afresh.
		/// </summary>
		private void LookupFieldControl_Resize(object sender, EventArgs e)
		{
			this.OnResized(this.txtTextBox, new EventArgs());
		}

		/// <summary>
		/// Keeps the extra button enabled state in line with the text box.
		/// </summary>
		private void txtTextBox_EnabledChanged(object sender, EventArgs e)
		{
			// Keeps the search button usable only while the display box is, including after the
			// read-only or hidden check in the constructor.
			this.btnExtra.Enabled = this.txtTextBox.Enabled;
		}

		/// <summary>
		/// Clears the linked record(s) when Delete or Backspace is pressed and confirmed.
		/// </summary>
		private void LookupFieldControl_KeyDown(object sender, KeyEventArgs e)
		{
			// Only Delete and Backspace act, and only after the user answers Yes.
			if (e.KeyCode != Keys.Delete && e.KeyCode != Keys.Back)
			{
				return;
			}

			if (MessageBox.Show("Do you want to clear this field?", AppInfo.AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
			{
				return;
			}

			// Relationship fields drop all their links and write only when some existed. Every
			// other field, including activity and opportunity, just empties the stored value.
			switch (this.FieldType)
			{
				case FieldTypes.Contact:
				{
					// A contact field that is not a relationship field is treated as a single
					// stored value and jumps to the default case.
					if (!this.Field.IsContactField) goto default;
					ContactList contacts = this.CustomEntity.GetContacts(null);
					if (contacts != null && contacts.Count > 0)
					{
						this.CustomEntity.ClearContacts();
						this.CustomEntity.Update();
					}
					this.SetLookupFieldValues();
					break;
				}
				case FieldTypes.Company:
				{
					if (!this.Field.IsCompanyField) goto default;
					CompanyList companies = this.CustomEntity.GetCompanies(null);
					if (companies != null && companies.Count > 0)
					{
						this.CustomEntity.ClearCompanies();
						this.CustomEntity.Update();
					}
					this.SetLookupFieldValues();
					break;
				}
				case FieldTypes.Group:
				{
					if (!this.Field.IsGroupField) goto default;
					GroupList groups = this.CustomEntity.GetGroups(null);
					if (groups != null && groups.Count > 0)
					{
						this.CustomEntity.ClearGroups();
						this.CustomEntity.Update();
					}
					this.SetLookupFieldValues();
					break;
				}
				default:
				{
					// Empties both the stored value and the shown text. No OnExitField is raised
					// here.
					this.Value = string.Empty;
					this.InputControl.Text = string.Empty;
					break;
				}
			}
		}

        /// <summary>
        /// Forwards the mouse down event to the ICtrlActivator implementation.
        /// </summary>
        /// <param name="sender">The control raising the event.</param>
        /// <param name="e">The EventArgs containing additional information on this event.</param>
        private void LabelControl_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
        {
			// A mouse down on the label counts as a click on the control.
			this.OnClicked(sender, e);
        }

		/// <summary>
		/// Forwards the mouse move event to the ICtrlActivator implementation.
		/// </summary>
		/// <param name="sender">The control raising the event.</param>
		/// <param name="e">The EventArgs containing additional information on this event.</param>
		private void LabelControl_MouseMove(object sender, MouseEventArgs e)
		{
			this.OnMouseMoved(sender, e);
		}

     #endregion

	}
}
