/*
 * A dialog that filters the rows of a custom table by one of its fields and shows the contacts,
 * companies or groups linked to the matching rows as the application's current list. Setting
 * CustomTable fills the field list, Load picks the default target from what the table may link to,
 * and OK runs the filter. OK first rebuilds Globals.LookupList through GetRecords and AddToArray,
 * then collects the IDs of the linked entities and hands them to the framework's list views. The
 * matched rows are held in Globals rather than in the dialog, and Narrow mode re-tests that
 * earlier result. The radio-button handlers keep lookupTarget in step with the chosen target.
 */
using Act.Framework;
using Act.Framework.Companies;
using Act.Framework.ComponentModel;
using Act.Framework.Contacts;
using Act.Framework.CustomEntities;
using Act.Framework.Groups;
using Act.Framework.MutableEntities;
using Act.Shared;
using Act.Shared.Collections;
using Act.UI;
using Act.UI.Contacts;
using Act.UI.Core;
using System;
using System.Collections;
using System.ComponentModel;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using TeldaFen.Licensing;
namespace TeldaFen.Grid
{
	public class Lookup : BaseDialog
	{
		/// <summary>
		/// The greater-than and less-than tests treat field type codes 7 to 9 as numbers and 10 to
		/// 13 as dates; a field whose type is outside both ranges never matches either comparison.
		/// </summary>
		private const int FirstNumericFieldType = 7;

		private const int LastNumericFieldType = 9;

		private const int FirstDateFieldType = 10;

		private const int LastDateFieldType = 13;

		/// <summary>
		/// Supplies the framework (ActFwk) and UI (ActUI) objects used for the picklist lookup and
		/// for showing the result.
		/// </summary>
		private MetaDataManager metadataManager;

		private CustomTable customTable;

		/// <summary>
		/// Holds "Contacts", "Companies" or "Groups". All three contact options store "Contacts",
		/// so the OK handler checks the radio buttons to tell direct contacts from contacts reached
		/// through companies or groups. A null value is treated as empty and matches no target.
		/// </summary>
		private string lookupTarget;

		private IContainer components = null;

		internal GroupBox grpField;

		private ComboBox _cboField;

		internal GroupBox grpCriteria;

		internal ComboBox cboValues;

		internal GroupBox grpLookupMode;

		internal RadioButton optLessThan;

		internal RadioButton optGreaterThan;

		internal RadioButton optIsNotNull;

		internal RadioButton optIsNull;

		internal RadioButton optContains;

		internal RadioButton optNarrowLookup;

		internal RadioButton optReplaceLookup;

		internal ProgressBar pbarLookupProgress;

		internal RadioButton optAddToLookup;

		private TextBox _txtLessThan;

		private TextBox _txtGreaterThan;

		internal GroupBox grpLookupTarget;

		private RadioButton _optGroups;

		private RadioButton _optCompanies;

		private RadioButton _optContacts;

		private RadioButton _optContactsWithinGroups;

		private RadioButton _optContactsAtCompanies;

		internal ToolTip toolTip;

		public MetaDataManager MetadataManager
		{
			get
			{
				return this.metadataManager;
			}
		}

		public CustomTable CustomTable
		{
			get
			{
				return this.customTable;
			}
			set
			{
				// Custom and lookup fields are left out of the list. The table needs at least one
				// other field, because setting SelectedIndex to 0 on an empty combo box throws.
				// The combo box is sorted, so index 0 is the first item in sorted order. Selecting
				// it raises SelectedIndexChanged, which fills the value list for that field.
				customTable = value;
				if (CustomTable != null)
				{
					cboField.Items.Clear();
					cboField.DisplayMember = "DisplayName";
					foreach (FieldClass fieldDescriptor in CustomTable.FieldDescriptors)
					{
						if (!fieldDescriptor.IsCustomField && !fieldDescriptor.IsLookupField)
						{
							cboField.Items.Add(fieldDescriptor);
						}
					}
					cboField.SelectedIndex = 0;
					Title = "Lookup - " + CustomTable.DisplayName;
				}
			}
		}

		/// <summary>
		/// Reads CustomTable, so CustomTable must be set before the form loads.
		/// </summary>
		private void Lookup_Load(object sender, EventArgs e)
		{
			btnCancel.Text = "Cancel";
			btnOK.Text = "OK";
			// The default target is chosen in the order contacts, companies, groups. If the table
			// allows none of these, no option is checked here and lookupTarget keeps its current
			// value.
			if (CustomTable.AllowedLinkToContact)
			{
				lookupTarget = "Contacts";
				optContacts.Checked = true;
			}
			else if (CustomTable.AllowedLinkToCompany)
			{
				lookupTarget = "Companies";
				optCompanies.Checked = true;
			}
			else if (CustomTable.AllowedLinkToGroup)
			{
				lookupTarget = "Groups";
				optGroups.Checked = true;
			}
			// The two contact-via options follow the company and group permissions. Plain Contacts
			// is not disabled here.
			optCompanies.Enabled = CustomTable.AllowedLinkToCompany;
			optGroups.Enabled = CustomTable.AllowedLinkToGroup;
			optContactsAtCompanies.Enabled = CustomTable.AllowedLinkToCompany;
			optContactsWithinGroups.Enabled = CustomTable.AllowedLinkToGroup;
		}

		private void cboField_SelectedIndexChanged(object sender, EventArgs e)
		{
			if (cboField.SelectedItem == null)
			{
				return;
			}
			FieldClass field = (FieldClass)cboField.SelectedItem;
			// The Contains option is relabelled with the selected field's display name.
			optContains.Text = ((ACTFieldDescriptor)field.FieldDescriptor).DisplayName;
			cboValues.Text = "";
			cboValues.Items.Clear();
			// Boolean fields get fixed True/False suggestions. Other non-custom fields get their
			// picklist items, if the framework returns a picklist for them.
			if (field.ACTFieldType == FieldDataTypes.Boolean)
			{
				cboValues.Items.Add("True");
				cboValues.Items.Add("False");
				return;
			}
			if (field.IsCustomField)
			{
				return;
			}
			Act.Framework.PickLists.PickList pickList = MetadataManager.ActFwk.PickLists.GetPickList((DBFieldDescriptor)((ACTFieldDescriptor)field.FieldDescriptor).FieldDescriptor);
			if (pickList != null)
			{
				// The Contains test reads cboValues.Text, so picking an item compares against its
				// displayed Text.
				cboValues.DisplayMember = "Text";
				foreach (Act.Framework.PickLists.PickListItem item in pickList.Items)
				{
					cboValues.Items.Add(item);
				}
			}
		}

		protected override void btnOK_Click(object sender, EventArgs e)
		{
			base.btnOK_Click(sender, e);
			if (cboField.SelectedItem == null)
			{
				return;
			}
			// The selected item wraps a descriptor that wraps the database descriptor; GetRecords
			// reads the row values through this inner descriptor.
			DBFieldDescriptor fldDesc = (DBFieldDescriptor)((ACTFieldDescriptor)((FieldClass)cboField.SelectedItem).FieldDescriptor).FieldDescriptor;
			// Replace and Add both scan every row of the table. Replace empties the shared list
			// first. Add keeps earlier matches, and AddToArray skips rows already present.
			if (optAddToLookup.Checked || optReplaceLookup.Checked)
			{
				DataList<CustomSubEntity> rows = CustomTable.GetRows(null);
				if (optReplaceLookup.Checked)
				{
					Globals.LookupList.Clear();
				}
				int count = 0;
				// Value is set before each row is tested, so it runs from 0 to Count-1 and is then
				// reset to 0.
				pbarLookupProgress.Maximum = rows.Count;
				foreach (CustomSubEntity row in rows)
				{
					pbarLookupProgress.Value = count;
					GetRecords(row, fldDesc);
					count++;
				}
				pbarLookupProgress.Value = 0;
			}
			else
			{
				// Narrow: the current matches are copied, the list is emptied, and only the copied
				// rows are tested again. Only rows that matched before and still pass remain.
				// Working from the copy keeps GetRecords from adding to a list that is being
				// enumerated.
				CustomSubEntity[] previousList = new CustomSubEntity[Globals.LookupList.Count];
				Globals.LookupList.CopyTo(previousList);
				Globals.LookupList.Clear();
				pbarLookupProgress.Maximum = previousList.Length;
				for (int index = 0; index < previousList.Length; index++)
				{
					pbarLookupProgress.Value = index;
					GetRecords(previousList[index], fldDesc);
				}
				pbarLookupProgress.Value = 0;
			}
			// The second phase counts progress in matched rows, one step per row.
			pbarLookupProgress.Maximum = Globals.LookupList.Count;
			pbarLookupProgress.Value = 0;

			// Collects the IDs of the entities to show.
			ArrayList ids = new ArrayList();
			foreach (CustomSubEntity subEntity in Globals.LookupList)
			{
				MutableEntityList entities = null;
				string target = lookupTarget ?? "";
				if (target == "Contacts")
				{
					// Direct contacts go through the shared de-duplication below. For the
					// via-company and via-group options, entities stays null and each contact ID
					// is added to ids straight away.
					if (optContacts.Checked)
					{
						entities = subEntity.GetContacts((SortCriteria[])null);
					}
					else if (optContactsAtCompanies.Checked)
					{
						CompanyList companies = subEntity.GetCompanies((SortCriteria[])null);
						if (companies != null)
						{
							foreach (Company company in companies)
							{
								foreach (Contact contact in company.GetContacts((SortCriteria[])null))
								{
									ids.Add(contact.ID);
								}
							}
						}
					}
					else if (optContactsWithinGroups.Checked)
					{
						GroupList groups = subEntity.GetGroups((SortCriteria[])null);
						if (groups != null)
						{
							foreach (Group group in groups)
							{
								foreach (Contact contact in group.GetContacts((SortCriteria[])null))
								{
									ids.Add(contact.ID);
								}
							}
						}
					}
				}
				else if (target == "Companies")
				{
					entities = subEntity.GetCompanies((SortCriteria[])null);
				}
				else if (target == "Groups")
				{
					entities = subEntity.GetGroups((SortCriteria[])null);
				}
				// A single ID is kept for each entity. For example, two rows linked to the same
				// company give one company ID.
				if (entities != null)
				{
					foreach (MutableEntity entity in entities)
					{
						if (!ids.Contains(entity.ID))
						{
							ids.Add(entity.ID);
						}
					}
				}
				pbarLookupProgress.Value = pbarLookupProgress.Value + 1;
			}
			pbarLookupProgress.Value = 0;

			// When IDs were found, those records are fetched and shown in the matching list view,
			// and the dialog closes.
			if (ids.Count != 0)
			{
				string foundTarget = lookupTarget ?? "";
				if (foundTarget == "Contacts")
				{
					ContactList contactsByID = MetadataManager.ActFwk.Contacts.GetContactsByID((SortCriteria[])null, (Guid[])ids.ToArray(typeof(Guid)));
					// SetCurrentContactList is located by reflection with the exact (ContactList,
					// IContactSource) signature. If no public instance method matches, GetMethod
					// returns null and the Invoke call throws.
					MethodInfo setContactList = typeof(ActApplicationState).GetMethod("SetCurrentContactList", BindingFlags.Instance | BindingFlags.Public, null, new Type[] { typeof(ContactList), typeof(IContactSource) }, null);
					setContactList.Invoke(MetadataManager.ActUI.ApplicationState, new object[] { contactsByID, MetadataManager.ActFwk.Lookups.LookupContacts(contactsByID) });
					MetadataManager.ActUI.UIContactManager.ShowListView();
				}
				else if (foundTarget == "Companies")
				{
					MetadataManager.ActUI.ApplicationState.CurrentCompanyList = MetadataManager.ActFwk.Companies.GetCompaniesByID((SortCriteria[])null, (Guid[])ids.ToArray(typeof(Guid)));
					MetadataManager.ActUI.UICompanyManager.ShowListView();
				}
				else if (foundTarget == "Groups")
				{
					MetadataManager.ActUI.ApplicationState.CurrentGroupList = MetadataManager.ActFwk.Groups.GetGroupsByID((SortCriteria[])null, (Guid[])ids.ToArray(typeof(Guid)));
					MetadataManager.ActUI.UIGroupManager.ShowListView();
				}
				Close();
				return;
			}

			// With no matches, the user may choose to see every record of the target type.
			// Answering No leaves the dialog open so the criteria can be changed.
			if (MessageBox.Show("No " + lookupTarget + " were found for this lookup. Show all " + lookupTarget + "?", AppInfo.AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
			{
				return;
			}
			string allTarget = lookupTarget ?? "";
			if (allTarget == "Contacts")
			{
				ContactList allContacts = MetadataManager.ActFwk.Contacts.GetContacts((SortCriteria[])null);
				MethodInfo setContactList = typeof(ActApplicationState).GetMethod("SetCurrentContactList", BindingFlags.Instance | BindingFlags.Public, null, new Type[] { typeof(ContactList), typeof(IContactSource) }, null);
				setContactList.Invoke(MetadataManager.ActUI.ApplicationState, new object[] { allContacts, MetadataManager.ActFwk.Lookups.LookupContacts(allContacts) });
				MetadataManager.ActUI.UIContactManager.ShowListView();
			}
			else if (allTarget == "Companies")
			{
				MetadataManager.ActUI.ApplicationState.CurrentCompanyList = MetadataManager.ActFwk.Companies.GetCompanies((SortCriteria[])null);
				MetadataManager.ActUI.UICompanyManager.ShowListView();
			}
			else if (allTarget == "Groups")
			{
				MetadataManager.ActUI.ApplicationState.CurrentGroupList = MetadataManager.ActFwk.Groups.GetGroups((SortCriteria[])null);
				MetadataManager.ActUI.UIGroupManager.ShowListView();
			}
			Close();
		}

		/// <summary>
		/// Tests one row's field value against the chosen criterion and adds the row to the shared
		/// list when it passes. The value o is read once, though several branches read the field
		/// again.
		/// </summary>
		private void GetRecords(CustomSubEntity subEntity, DBFieldDescriptor fldDesc)
		{
			object o = fldDesc.GetValue(subEntity);
			if (optContains.Checked)
			{
				// The match is a case-insensitive substring test on the value's text form. An
				// empty criterion matches every non-null value, and "SMITH" matches "Smithson".
				if (o != null && subEntity != null && Parser.GetString(fldDesc.GetValue(subEntity)).ToLower().Contains(cboValues.Text.ToLower()))
				{
					AddToArray(subEntity);
				}
			}
			else if (optIsNull.Checked)
			{
				// A null value or one whose text is blank or only spaces counts as empty, so "   "
				// matches.
				if (o == null)
				{
					AddToArray(subEntity);
				}
				else if (subEntity != null && string.IsNullOrEmpty(Parser.GetString(fldDesc.GetValue(subEntity)).Trim()))
				{
					AddToArray(subEntity);
				}
			}
			else if (optIsNotNull.Checked)
			{
				// The reverse of Is Empty: the value must be non-null and have non-blank text.
				if (o != null && subEntity != null && !string.IsNullOrEmpty(Parser.GetString(fldDesc.GetValue(subEntity)).Trim()))
				{
					AddToArray(subEntity);
				}
			}
			else if (optGreaterThan.Checked)
			{
				// Null values never pass a comparison.
				if (o == null || subEntity == null)
				{
					return;
				}
				int fieldType = (int)fldDesc.ACTFieldType;
				if (fieldType >= FirstNumericFieldType && fieldType <= LastNumericFieldType)
				{
					// Both sides are converted with Parser.GetDouble. For example, 12.5 passes a
					// limit of "10".
					if (Parser.GetDouble(o) > Parser.GetDouble(txtGreaterThan.Text))
					{
						AddToArray(subEntity);
					}
				}
				else if (fieldType >= FirstDateFieldType && fieldType <= LastDateFieldType)
				{
					DateTime greaterThanDate;
					// If the box text does not parse as a date, the limit becomes
					// DateTime.MinValue, so an empty box lets every row with a later date through.
					// DateTime.Parse on the field's own text throws if that text is not a date.
					if (!DateTime.TryParse(txtGreaterThan.Text, out greaterThanDate))
					{
						greaterThanDate = DateTime.MinValue;
					}
					if (DateTime.Parse(Parser.GetString(o)) > greaterThanDate)
					{
						AddToArray(subEntity);
					}
				}
			}
			else if (optLessThan.Checked)
			{
				if (o == null || subEntity == null)
				{
					return;
				}
				int fieldType = (int)fldDesc.ACTFieldType;
				if (fieldType >= FirstNumericFieldType && fieldType <= LastNumericFieldType)
				{
					if (Parser.GetDouble(fldDesc.GetValue(subEntity)) < Parser.GetDouble(txtLessThan.Text))
					{
						AddToArray(subEntity);
					}
				}
				else if (fieldType >= FirstDateFieldType && fieldType <= LastDateFieldType)
				{
					DateTime lessThanDate;
					// An unparseable limit becomes DateTime.MinValue, and then no date is earlier
					// than it, so no row passes.
					if (!DateTime.TryParse(txtLessThan.Text, out lessThanDate))
					{
						lessThanDate = DateTime.MinValue;
					}
					if (DateTime.Parse(Parser.GetString(fldDesc.GetValue(subEntity))) < lessThanDate)
					{
						AddToArray(subEntity);
					}
				}
			}
		}

		/// <summary>
		/// Keeps the shared list free of duplicates. The Contains check scans the whole list, so
		/// each add costs time in proportion to the list's length.
		/// </summary>
		private void AddToArray(CustomSubEntity lookupContact)
		{
			if (!Globals.LookupList.Contains(lookupContact))
			{
				Globals.LookupList.Add(lookupContact);
			}
		}

		protected override void btnCancel_Click(object sender, EventArgs e)
		{
			base.btnCancel_Click(sender, e);
			Close();
		}

		/// <summary>
		/// Each handler sets the target without reading Checked, so it also runs when its button is
		/// cleared; the value left is the one written last.
		/// </summary>
		private void optContacts_CheckedChanged(object sender, EventArgs e)
		{
			lookupTarget = "Contacts";
		}

		private void optCompanies_CheckedChanged(object sender, EventArgs e)
		{
			lookupTarget = "Companies";
		}

		private void optGroups_CheckedChanged(object sender, EventArgs e)
		{
			lookupTarget = "Groups";
		}

		private void optContactsAtCompanies_CheckedChanged(object sender, EventArgs e)
		{
			lookupTarget = "Contacts";
		}

		private void optContactsWithinGroups_CheckedChanged(object sender, EventArgs e)
		{
			lookupTarget = "Contacts";
		}

		/// <summary>
		/// Typing into a comparison box selects that comparison, so the criterion follows the box
		/// edited last.
		/// </summary>
		private void txtGreaterThan_TextChanged(object sender, EventArgs e)
		{
			optGreaterThan.Checked = true;
		}

		private void txtLessThan_TextChanged(object sender, EventArgs e)
		{
			optLessThan.Checked = true;
		}

		/// <summary>
		/// components owns the tooltip, which is disposed along with it.
		/// </summary>
		[DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				if (components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Lays out the controls and subscribes the handlers directly on the underscored fields.
		/// Contains, Replace Lookup and Contacts start checked.
		/// </summary>
		[DebuggerStepThrough()]
		private void InitializeComponent()
		{
			components = new Container();
			grpField = new GroupBox();
			_cboField = new ComboBox();
			grpCriteria = new GroupBox();
			_txtLessThan = new TextBox();
			_txtGreaterThan = new TextBox();
			optLessThan = new RadioButton();
			optGreaterThan = new RadioButton();
			optIsNotNull = new RadioButton();
			optIsNull = new RadioButton();
			optContains = new RadioButton();
			cboValues = new ComboBox();
			grpLookupMode = new GroupBox();
			optAddToLookup = new RadioButton();
			optNarrowLookup = new RadioButton();
			optReplaceLookup = new RadioButton();
			pbarLookupProgress = new ProgressBar();
			grpLookupTarget = new GroupBox();
			_optContactsWithinGroups = new RadioButton();
			_optContactsAtCompanies = new RadioButton();
			_optGroups = new RadioButton();
			_optCompanies = new RadioButton();
			_optContacts = new RadioButton();
			toolTip = new ToolTip(components);
			grpField.SuspendLayout();
			grpCriteria.SuspendLayout();
			grpLookupMode.SuspendLayout();
			grpLookupTarget.SuspendLayout();
			SuspendLayout();
			pnlFooter.Location = new Point(0, 308);
			pnlFooter.Size = new Size(609, 31);
			grpField.Controls.Add(_cboField);
			grpField.Location = new Point(8, 48);
			grpField.Name = "grpField";
			grpField.Size = new Size(280, 56);
			grpField.TabIndex = 3;
			grpField.TabStop = false;
			grpField.Text = "Field";
			_cboField.DropDownStyle = ComboBoxStyle.DropDownList;
			_cboField.FormattingEnabled = true;
			_cboField.Location = new Point(8, 24);
			_cboField.Name = "cboField";
			_cboField.Size = new Size(264, 21);
			_cboField.Sorted = true;
			_cboField.TabIndex = 0;
			_cboField.SelectedIndexChanged += cboField_SelectedIndexChanged;
			grpCriteria.Controls.Add(_txtLessThan);
			grpCriteria.Controls.Add(_txtGreaterThan);
			grpCriteria.Controls.Add(optLessThan);
			grpCriteria.Controls.Add(optGreaterThan);
			grpCriteria.Controls.Add(optIsNotNull);
			grpCriteria.Controls.Add(optIsNull);
			grpCriteria.Controls.Add(optContains);
			grpCriteria.Controls.Add(cboValues);
			grpCriteria.Location = new Point(304, 48);
			grpCriteria.Name = "grpCriteria";
			grpCriteria.Size = new Size(296, 160);
			grpCriteria.TabIndex = 4;
			grpCriteria.TabStop = false;
			grpCriteria.Text = "Criteria";
			_txtLessThan.Location = new Point(102, 134);
			_txtLessThan.Name = "txtLessThan";
			_txtLessThan.Size = new Size(100, 20);
			_txtLessThan.TabIndex = 7;
			_txtLessThan.TextChanged += txtLessThan_TextChanged;
			_txtGreaterThan.Location = new Point(102, 112);
			_txtGreaterThan.Name = "txtGreaterThan";
			_txtGreaterThan.Size = new Size(100, 20);
			_txtGreaterThan.TabIndex = 6;
			_txtGreaterThan.TextChanged += txtGreaterThan_TextChanged;
			optLessThan.AutoSize = true;
			optLessThan.Location = new Point(8, 136);
			optLessThan.Name = "optLessThan";
			optLessThan.Size = new Size(74, 17);
			optLessThan.TabIndex = 5;
			optLessThan.Text = "&Lesss Than << ";
			optLessThan.UseVisualStyleBackColor = true;
			optGreaterThan.AutoSize = true;
			optGreaterThan.Location = new Point(8, 112);
			optGreaterThan.Name = "optGreaterThan";
			optGreaterThan.Size = new Size(87, 17);
			optGreaterThan.TabIndex = 4;
			optGreaterThan.Text = "&Greater Than >> ";
			optGreaterThan.UseVisualStyleBackColor = true;
			optIsNotNull.AutoSize = true;
			optIsNotNull.Location = new Point(8, 88);
			optIsNotNull.Name = "optIsNotNull";
			optIsNotNull.Size = new Size(98, 17);
			optIsNotNull.TabIndex = 3;
			optIsNotNull.Text = "Is No&t Empty";
			optIsNotNull.UseVisualStyleBackColor = true;
			optIsNull.AutoSize = true;
			optIsNull.Location = new Point(8, 64);
			optIsNull.Name = "optIsNull";
			optIsNull.Size = new Size(76, 17);
			optIsNull.TabIndex = 2;
			optIsNull.Text = "Is &Empty";
			optIsNull.UseVisualStyleBackColor = true;
			optContains.AutoSize = true;
			optContains.Checked = true;
			optContains.Location = new Point(8, 16);
			optContains.Name = "optContains";
			optContains.Size = new Size(62, 17);
			optContains.TabIndex = 1;
			optContains.TabStop = true;
			optContains.Text = "Contains";
			optContains.UseVisualStyleBackColor = true;
			cboValues.FormattingEnabled = true;
			cboValues.Location = new Point(32, 40);
			cboValues.Name = "cboValues";
			cboValues.Size = new Size(256, 21);
			cboValues.TabIndex = 0;
			grpLookupMode.Controls.Add(optAddToLookup);
			grpLookupMode.Controls.Add(optNarrowLookup);
			grpLookupMode.Controls.Add(optReplaceLookup);
			grpLookupMode.Location = new Point(8, 112);
			grpLookupMode.Name = "grpLookupMode";
			grpLookupMode.Size = new Size(280, 96);
			grpLookupMode.TabIndex = 5;
			grpLookupMode.TabStop = false;
			grpLookupMode.Text = "Options";
			optAddToLookup.AutoSize = true;
			optAddToLookup.Location = new Point(8, 63);
			optAddToLookup.Name = "optAddToLookup";
			optAddToLookup.Size = new Size(95, 17);
			optAddToLookup.TabIndex = 3;
			optAddToLookup.Text = "&Add to Lookup";
			optAddToLookup.UseVisualStyleBackColor = true;
			optNarrowLookup.AutoSize = true;
			optNarrowLookup.Location = new Point(8, 40);
			optNarrowLookup.Name = "optNarrowLookup";
			optNarrowLookup.Size = new Size(98, 17);
			optNarrowLookup.TabIndex = 2;
			optNarrowLookup.Text = "&Narrow Lookup";
			optNarrowLookup.UseVisualStyleBackColor = true;
			optReplaceLookup.AutoSize = true;
			optReplaceLookup.Checked = true;
			optReplaceLookup.Location = new Point(8, 16);
			optReplaceLookup.Name = "optReplaceLookup";
			optReplaceLookup.Size = new Size(104, 17);
			optReplaceLookup.TabIndex = 0;
			optReplaceLookup.TabStop = true;
			optReplaceLookup.Text = "&Replace Lookup";
			optReplaceLookup.UseVisualStyleBackColor = true;
			pbarLookupProgress.Location = new Point(8, 272);
			pbarLookupProgress.Name = "pbarLookupProgress";
			pbarLookupProgress.Size = new Size(592, 23);
			pbarLookupProgress.TabIndex = 7;
			grpLookupTarget.Controls.Add(_optContactsWithinGroups);
			grpLookupTarget.Controls.Add(_optContactsAtCompanies);
			grpLookupTarget.Controls.Add(_optGroups);
			grpLookupTarget.Controls.Add(_optCompanies);
			grpLookupTarget.Controls.Add(_optContacts);
			grpLookupTarget.Location = new Point(8, 215);
			grpLookupTarget.Name = "grpLookupTarget";
			grpLookupTarget.Size = new Size(592, 51);
			grpLookupTarget.TabIndex = 8;
			grpLookupTarget.TabStop = false;
			grpLookupTarget.Text = "Look up";
			_optContactsWithinGroups.AutoSize = true;
			_optContactsWithinGroups.Location = new Point(435, 20);
			_optContactsWithinGroups.Name = "optContactsWithinGroups";
			_optContactsWithinGroups.Size = new Size(137, 17);
			_optContactsWithinGroups.TabIndex = 4;
			_optContactsWithinGroups.TabStop = true;
			_optContactsWithinGroups.Text = "Contacts within groups";
			toolTip.SetToolTip(_optContactsWithinGroups, "Look up the contacts within the linked groups");
			_optContactsWithinGroups.UseVisualStyleBackColor = true;
			_optContactsWithinGroups.CheckedChanged += optContactsWithinGroups_CheckedChanged;
			_optContactsAtCompanies.AutoSize = true;
			_optContactsAtCompanies.Location = new Point(283, 20);
			_optContactsAtCompanies.Name = "optContactsAtCompanies";
			_optContactsAtCompanies.Size = new Size(135, 17);
			_optContactsAtCompanies.TabIndex = 3;
			_optContactsAtCompanies.TabStop = true;
			_optContactsAtCompanies.Text = "Contacts at companies";
			toolTip.SetToolTip(_optContactsAtCompanies, "Look up the contacts at the linked companies");
			_optContactsAtCompanies.UseVisualStyleBackColor = true;
			_optContactsAtCompanies.CheckedChanged += optContactsAtCompanies_CheckedChanged;
			_optGroups.AutoSize = true;
			_optGroups.Location = new Point(201, 20);
			_optGroups.Name = "optGroups";
			_optGroups.Size = new Size(59, 17);
			_optGroups.TabIndex = 2;
			_optGroups.Text = "Groups";
			toolTip.SetToolTip(_optGroups, "Look up the linked groups");
			_optGroups.UseVisualStyleBackColor = true;
			_optGroups.CheckedChanged += optGroups_CheckedChanged;
			_optCompanies.AutoSize = true;
			_optCompanies.Location = new Point(103, 20);
			_optCompanies.Name = "optCompanies";
			_optCompanies.Size = new Size(77, 17);
			_optCompanies.TabIndex = 1;
			_optCompanies.Text = "Companies";
			toolTip.SetToolTip(_optCompanies, "Look up the linked companies");
			_optCompanies.UseVisualStyleBackColor = true;
			_optCompanies.CheckedChanged += optCompanies_CheckedChanged;
			_optContacts.AutoSize = true;
			_optContacts.Checked = true;
			_optContacts.Location = new Point(8, 20);
			_optContacts.Name = "optContacts";
			_optContacts.Size = new Size(67, 17);
			_optContacts.TabIndex = 0;
			_optContacts.TabStop = true;
			_optContacts.Text = "Contacts";
			toolTip.SetToolTip(_optContacts, "Look up the linked contacts");
			_optContacts.UseVisualStyleBackColor = true;
			_optContacts.CheckedChanged += optContacts_CheckedChanged;
			AutoScaleDimensions = new SizeF(6f, 13f);
			ClientSize = new Size(609, 339);
			Controls.Add(grpLookupTarget);
			Controls.Add(grpField);
			Controls.Add(grpCriteria);
			Controls.Add(grpLookupMode);
			Controls.Add(pbarLookupProgress);
			FormBorderStyle = FormBorderStyle.FixedDialog;
			MaximizeBox = false;
			Name = "Lookup";
			ShowCancelButton = true;
			ShowOKButton = true;
			StartPosition = FormStartPosition.CenterParent;
			Text = "Lookup";
			Title = "Lookup";
			Load += Lookup_Load;
			Controls.SetChildIndex(pbarLookupProgress, 0);
			Controls.SetChildIndex(grpLookupMode, 0);
			Controls.SetChildIndex(grpCriteria, 0);
			Controls.SetChildIndex(grpField, 0);
			Controls.SetChildIndex(grpLookupTarget, 0);
			Controls.SetChildIndex(pnlFooter, 0);
			grpField.ResumeLayout(false);
			grpCriteria.ResumeLayout(false);
			grpCriteria.PerformLayout();
			grpLookupMode.ResumeLayout(false);
			grpLookupMode.PerformLayout();
			grpLookupTarget.ResumeLayout(false);
			grpLookupTarget.PerformLayout();
			ResumeLayout(false);
		}

		/// <summary>
		/// Assigning a new combo box moves the SelectedIndexChanged handler from the old control to
		/// the new one, so only the current control drives the value list.
		/// </summary>
		internal ComboBox cboField
		{
			get
			{
				return this._cboField;
			}
			set
			{
				if (_cboField != null)
				{
					_cboField.SelectedIndexChanged -= new System.EventHandler(cboField_SelectedIndexChanged);
				}

				_cboField = value;
				if (_cboField != null)
				{
					_cboField.SelectedIndexChanged += new System.EventHandler(cboField_SelectedIndexChanged);
				}
			}
		}

		/// <summary>
		/// Moves the TextChanged handler to the new box, so typing a limit still selects Less Than.
		/// </summary>
		internal TextBox txtLessThan
		{
			get
			{
				return this._txtLessThan;
			}
			set
			{
				if (_txtLessThan != null)
				{
					this._txtLessThan.TextChanged -= new System.EventHandler(txtLessThan_TextChanged);
				}

				_txtLessThan = value;
				if (_txtLessThan != null)
				{
					this._txtLessThan.TextChanged += new System.EventHandler(txtLessThan_TextChanged);
				}
			}
		}

		/// <summary>
		/// Moves the TextChanged handler to the new box, so typing a limit still selects Greater
		/// Than.
		/// </summary>
		internal TextBox txtGreaterThan
		{
			get
			{
				return this._txtGreaterThan;
			}
			set
			{
				if (_txtGreaterThan != null)
				{
					this._txtGreaterThan.TextChanged -= new System.EventHandler(txtGreaterThan_TextChanged);
				}

				_txtGreaterThan = value;
				if (_txtGreaterThan != null)
				{
					this._txtGreaterThan.TextChanged += new System.EventHandler(txtGreaterThan_TextChanged);
				}
			}
		}

		/// <summary>
		/// This property and the four after it move their CheckedChanged handler to the new button,
		/// which keeps lookupTarget updated whichever control is assigned.
		/// </summary>
		internal RadioButton optGroups
		{
			get
			{
				return this._optGroups;
			}
			set
			{
				if (_optGroups != null)
				{
					_optGroups.CheckedChanged -= new System.EventHandler(optGroups_CheckedChanged);
				}

				_optGroups = value;
				if (_optGroups != null)
				{
					_optGroups.CheckedChanged += new System.EventHandler(optGroups_CheckedChanged);
				}
			}
		}

		internal RadioButton optCompanies
		{
			get
			{
				return this._optCompanies;
			}
			set
			{
				if (_optCompanies != null)
				{
					_optCompanies.CheckedChanged -= new System.EventHandler(optCompanies_CheckedChanged);
				}

				_optCompanies = value;
				if (_optCompanies != null)
				{
					_optCompanies.CheckedChanged += new System.EventHandler(optCompanies_CheckedChanged);
				}
			}
		}

		internal RadioButton optContacts
		{
			get
			{
				return this._optContacts;
			}
			set
			{
				if (_optContacts != null)
				{
					_optContacts.CheckedChanged -= new System.EventHandler(optContacts_CheckedChanged);
				}

				_optContacts = value;
				if (_optContacts != null)
				{
					_optContacts.CheckedChanged += new System.EventHandler(optContacts_CheckedChanged);
				}
			}
		}

		internal RadioButton optContactsWithinGroups
		{
			get
			{
				return this._optContactsWithinGroups;
			}
			set
			{
				if (_optContactsWithinGroups != null)
				{
					_optContactsWithinGroups.CheckedChanged -= new System.EventHandler(optContactsWithinGroups_CheckedChanged);
				}

				_optContactsWithinGroups = value;
				if (_optContactsWithinGroups != null)
				{
					_optContactsWithinGroups.CheckedChanged += new System.EventHandler(optContactsWithinGroups_CheckedChanged);
				}
			}
		}

		internal RadioButton optContactsAtCompanies
		{
			get
			{
				return this._optContactsAtCompanies;
			}
			set
			{
				if (_optContactsAtCompanies != null)
				{
					_optContactsAtCompanies.CheckedChanged -= new System.EventHandler(optContactsAtCompanies_CheckedChanged);
				}

				_optContactsAtCompanies = value;
				if (_optContactsAtCompanies != null)
				{
					_optContactsAtCompanies.CheckedChanged += new System.EventHandler(optContactsAtCompanies_CheckedChanged);
				}
			}
		}
	}
}
