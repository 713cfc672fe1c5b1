/*
 * Lets the user pick merge fields from a two-level choice and inserts each one as a Word
 * mail-merge field into a document, while the form stays on top. The constructor fills the
 * field-type list with the entity's own name, the string for id 81014 and, for custom tables, any
 * enabled link types and relationships whose child table matches the entity, then selects the
 * entity name so the field list fills. Choosing a type refills the field list from the matching
 * descriptor source. Choosing a field builds a merge-field name from a type-specific prefix plus
 * the cleaned field name and adds it at the active window's selection.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using TeldaFen.Grid.Properties;
using Word = Microsoft.Office.Interop.Word;

namespace TeldaFen.Grid
{
	public partial class MergeWordToolbar : Form
	{
		/// <summary>
		/// Supplies the display name used to match list entries and relationships, its own field
		/// descriptors, and through ATM the metadata manager.
		/// </summary>
		private ACTEntity _entity;

		/// <summary>
		/// Word document that receives every inserted merge field.
		/// </summary>
		private Word.Document _document;

		/// <summary>
		/// Set and reset around one assignment in the field-type handler, so it is false at every
		/// other time.
		/// </summary>
		private bool _selectingField;

		private IContainer components;

		internal Label lblFieldType;

		private ComboBox _cboFieldType;

		internal Button btnOK;

		private Button _btnHelp;

		private ComboBox _cboFields;

		private Button _btnInsertField;

		internal Label lblField;

		internal ToolTip toolTip;

		static MergeWordToolbar()
		{
			l.ce.kLjw4iIsCLsZtxc4lksN0j();
		}

		public MergeWordToolbar(ACTEntity entity, Word.Document document)
		{
			k.cd.ura();
			jmp(this);
			_entity = entity;
			_document = document;
			InitializeComponent();
			// cboFieldType is sorted, so entries appear alphabetically rather than in add order;
			// adding them selects nothing, so cboFields stays empty until SelectedItem is set
			// below.
			cboFieldType.Items.Add(entity.DisplayName);
			cboFieldType.Items.Add(GetString(81014));
			// The cast below relies on every CustomEntity being a CustomTable.
			if (entity.EntityType == EntityTypes.CustomEntity)
			{
				CustomTable table = (CustomTable)(object)entity;
				if (table.AllowedLinkToContact)
				{
					cboFieldType.Items.Add(GetString(28));
				}
				if (table.AllowedLinkToCompany)
				{
					cboFieldType.Items.Add(GetString(60));
				}
				if (table.AllowedLinkToGroup)
				{
					cboFieldType.Items.Add(GetString(46));
				}
				if (table.AllowedLinkToOpportunity)
				{
					cboFieldType.Items.Add(GetString(78));
				}
				// Adds one type per relationship whose child table shares this entity's display
				// name, using the child-side field name and leaving out the name for id 81036; two
				// relationships with the same field name give duplicate entries.
				foreach (Relationship relationship in MetadataManager.Relationships)
				{
					if ((((ACTEntity)relationship.ChildTable).DisplayName ?? "") != (entity.DisplayName ?? ""))
					{
						continue;
					}
					if (relationship.ChildTableFieldName == GetString(81036))
					{
						continue;
					}
					cboFieldType.Items.Add(relationship.ChildTableFieldName);
				}
			}
			// Raises cboFieldType_SelectedIndexChanged, which loads the entity's own fields into
			// cboFields.
			cboFieldType.SelectedItem = entity.DisplayName;
			base.StartPosition = FormStartPosition.CenterScreen;
			base.TopMost = true;
			// These Name values replace the ones InitializeComponent assigned.
			cboFieldType.Name = GetString(57548);
			cboFields.Name = GetString(81046);
			btnInsertField.Name = GetString(81068);
			btnHelp.Name = GetString(81100);
		}

		private MetaDataManager MetadataManager
		{
			get
			{
				return _entity.ATM.MetadataManager;
			}
		}

		/// <summary>
		/// Synchronized accessors lock the form instance; the setter moves the handler from the old
		/// combo box to the new one, so only the current control is wired. InitializeComponent
		/// writes the backing fields directly and hooks the handlers itself.
		/// </summary>
		internal ComboBox cboFieldType
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _cboFieldType;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_cboFieldType != null)
				{
					_cboFieldType.SelectedIndexChanged -= cboFieldType_SelectedIndexChanged;
				}
				_cboFieldType = value;
				if (_cboFieldType != null)
				{
					_cboFieldType.SelectedIndexChanged += cboFieldType_SelectedIndexChanged;
				}
			}
		}

		internal Button btnHelp
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _btnHelp;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_btnHelp != null)
				{
					_btnHelp.Click -= btnHelp_Click;
				}
				_btnHelp = value;
				if (_btnHelp != null)
				{
					_btnHelp.Click += btnHelp_Click;
				}
			}
		}

		internal ComboBox cboFields
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _cboFields;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_cboFields != null)
				{
					_cboFields.SelectedIndexChanged -= cboFields_SelectedIndexChanged;
				}
				_cboFields = value;
				if (_cboFields != null)
				{
					_cboFields.SelectedIndexChanged += cboFields_SelectedIndexChanged;
				}
			}
		}

		internal Button btnInsertField
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _btnInsertField;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_btnInsertField != null)
				{
					_btnInsertField.Click -= btnInsertField_Click;
				}
				_btnInsertField = value;
				if (_btnInsertField != null)
				{
					_btnInsertField.Click += btnInsertField_Click;
				}
			}
		}

		private void MergeWordToolbar_Load(object sender, EventArgs e)
		{
			base.TopMost = true;
		}

		public void MergeWordToolbar_Closing(object sender, CancelEventArgs e)
		{
			// Only a Cancel result asks the question; btnOK carries DialogResult OK and closes
			// without it. Any answer but Yes keeps the form open.
			if (base.DialogResult == DialogResult.Cancel && MessageBox.Show(GetString(81118), AppInfo.AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
			{
				e.Cancel = true;
			}
		}

		private void btnInsertField_Click(object sender, EventArgs e)
		{
			InsertField();
		}

		/// <summary>
		/// Checks the entity name first, then each fixed type with its own prefix; the first match
		/// inserts one field and returns. Otherwise every relationship matching both the entity and
		/// the type name inserts a field, so none or several may be added.
		/// </summary>
		private void InsertField()
		{
			string fieldType = cboFieldType.SelectedItem.ToString();
			if ((fieldType ?? "") == (_entity.DisplayName ?? ""))
			{
				AddMergeField(GetString(81248) + CleanFieldName(SelectedFieldName()));
				return;
			}
			if (fieldType == GetString(81014))
			{
				AddMergeField(GetString(81282) + CleanFieldName(SelectedFieldName()));
				return;
			}
			if (fieldType == GetString(28))
			{
				AddMergeField(GetString(81294) + CleanFieldName(SelectedFieldName()));
				return;
			}
			if (fieldType == GetString(60))
			{
				AddMergeField(GetString(81316) + CleanFieldName(SelectedFieldName()));
				return;
			}
			if (fieldType == GetString(46))
			{
				AddMergeField(GetString(81338) + CleanFieldName(SelectedFieldName()));
				return;
			}
			if (fieldType == GetString(78))
			{
				AddMergeField(GetString(81356) + CleanFieldName(SelectedFieldName()));
				return;
			}
			foreach (Relationship relationship in MetadataManager.Relationships)
			{
				if ((((ACTEntity)relationship.ChildTable).DisplayName ?? "") != (_entity.DisplayName ?? ""))
				{
					continue;
				}
				if ((relationship.ChildTableFieldName ?? "") != (fieldType ?? ""))
				{
					continue;
				}
				// Here the cleaning runs over the whole joined string, relationship field name and
				// separator included, not only the selected field name.
				AddMergeField(CleanFieldName(relationship.ChildTableFieldName + GetString(81386) + SelectedFieldName()));
			}
		}

		/// <summary>
		/// Needs a selected item; with none, the cast yields null and reading DisplayName throws.
		/// </summary>
		private string SelectedFieldName()
		{
			return ((PropertyDescriptor)cboFields.SelectedItem).DisplayName;
		}

		/// <summary>
		/// Runs four Replace calls in fixed order, each on the previous result: two map a pattern
		/// to the string for id 7918 and two delete one. A null name throws.
		/// </summary>
		private static string CleanFieldName(string name)
		{
			return name.Replace(GetString(854), GetString(7918)).Replace(GetString(23320), "").Replace(GetString(81270), GetString(7918)).Replace(GetString(81276), "");
		}

		private void AddMergeField(string text)
		{
			// Adds the field at the range of the current selection in the document's active
			// window.
			_document.MailMerge.Fields.Add(_document.ActiveWindow.Selection.Range, text);
		}

		/// <summary>
		/// The entity's own name lists its non-related fields, the fixed types read descriptor
		/// lists from the framework, and any other name lists the parent-table fields of every
		/// matching relationship.
		/// </summary>
		private void cboFieldType_SelectedIndexChanged(object sender, EventArgs e)
		{
			cboFields.DisplayMember = GetString(18734);
			cboFields.Items.Clear();
			IEnumerable descriptors = null;
			string fieldType = cboFieldType.SelectedItem.ToString();
			if ((fieldType ?? "") == (_entity.DisplayName ?? ""))
			{
				foreach (FieldClass field in _entity.FieldDescriptors)
				{
					if (!field.IsRelatedEntityField)
					{
						cboFields.Items.Add(field.FieldDescriptor);
					}
				}
			}
			else if (fieldType == GetString(81014) || fieldType == GetString(28))
			{
				// Ids 81014 and 28 load the same contact descriptors; they differ only in the
				// prefix InsertField uses.
				descriptors = MetadataManager.ActFwk.Contacts.GetContactFieldDescriptors();
			}
			else if (fieldType == GetString(60))
			{
				descriptors = MetadataManager.ActFwk.Companies.GetCompanyFieldDescriptors();
			}
			else if (fieldType == GetString(46))
			{
				descriptors = MetadataManager.ActFwk.Groups.GetGroupFieldDescriptors();
			}
			else if (fieldType == GetString(78))
			{
				descriptors = MetadataManager.ActFwk.Opportunities.GetFieldDescriptors();
			}
			else
			{
				foreach (Relationship relationship in MetadataManager.Relationships)
				{
					if ((((ACTEntity)relationship.ChildTable).DisplayName ?? "") != (_entity.DisplayName ?? ""))
					{
						continue;
					}
					if ((relationship.ChildTableFieldName ?? "") != (fieldType ?? ""))
					{
						continue;
					}
					foreach (FieldClass field in ((ACTEntity)relationship.ParentTable).FieldDescriptors)
					{
						// Picture and related-entity fields are skipped only for parent tables;
						// the entity's own list filters related-entity fields alone.
						if (field.ACTFieldType == FieldDataTypes.Picture || field.IsRelatedEntityField)
						{
							continue;
						}
						cboFields.Items.Add(field.FieldDescriptor);
					}
				}
			}
			// descriptors stays null in the entity and relationship branches, which added items
			// directly.
			if (descriptors != null)
			{
				foreach (PropertyDescriptor descriptor in descriptors)
				{
					cboFields.Items.Add(descriptor);
				}
			}
			if (cboFields.Items.Count > 0)
			{
				// This flag stops cboFields_SelectedIndexChanged from inserting a field just
				// because the list was refilled. No field stays selected, so choosing any field,
				// the first included, inserts it.
				_selectingField = true;
				cboFields.SelectedIndex = -1;
				_selectingField = false;
			}
		}

		private void btnHelp_Click(object sender, EventArgs e)
		{
			MergeToWordHelp mergeWordHelp = new MergeToWordHelp();
			// Shows the help modally over this form and disposes it once it closes.
			mergeWordHelp.ShowDialog(this);
			mergeWordHelp.Dispose();
		}

		private void cboFields_SelectedIndexChanged(object sender, EventArgs e)
		{
			// Any selection change outside the refill inserts at once, so picking a field is the
			// insert action; the insert button is created hidden.
			if (!_selectingField)
			{
				InsertField();
			}
		}

		[DebuggerNonUserCode]
		protected override void Dispose(bool disposing)
		{
			// components owns the tool tip, so it is disposed here too.
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		[DebuggerStepThrough]
		private void InitializeComponent()
		{
			components = new Container();
			ComponentResourceManager resources = new ComponentResourceManager(typeof(MergeWordToolbar));
			lblFieldType = new Label();
			_cboFieldType = new ComboBox();
			_cboFieldType.SelectedIndexChanged += cboFieldType_SelectedIndexChanged;
			_cboFields = new ComboBox();
			_cboFields.SelectedIndexChanged += cboFields_SelectedIndexChanged;
			_btnInsertField = new Button();
			_btnInsertField.Click += btnInsertField_Click;
			btnOK = new Button();
			_btnHelp = new Button();
			_btnHelp.Click += btnHelp_Click;
			lblField = new Label();
			toolTip = new ToolTip(components);
			SuspendLayout();
			lblFieldType.AutoSize = true;
			lblFieldType.Location = new Point(1, 14);
			lblFieldType.Margin = new Padding(3, 6, 3, 0);
			lblFieldType.Name = GetString(18864);
			lblFieldType.Size = new Size(34, 13);
			lblFieldType.TabIndex = 10;
			lblFieldType.Text = GetString(39172);
			_cboFieldType.DropDownStyle = ComboBoxStyle.DropDownList;
			_cboFieldType.FormattingEnabled = true;
			_cboFieldType.Location = new Point(40, 11);
			_cboFieldType.Name = GetString(60930);
			_cboFieldType.Size = new Size(198, 21);
			_cboFieldType.Sorted = true;
			_cboFieldType.TabIndex = 9;
			_cboFields.DropDownStyle = ComboBoxStyle.DropDownList;
			_cboFields.FormattingEnabled = true;
			_cboFields.Location = new Point(40, 38);
			_cboFields.Name = GetString(81394);
			_cboFields.Size = new Size(198, 21);
			_cboFields.Sorted = true;
			_cboFields.TabIndex = 11;
			_btnInsertField.Image = (System.Drawing.Image)Resources.ssi();
			_btnInsertField.Location = new Point(376, 53);
			_btnInsertField.Name = GetString(81418);
			_btnInsertField.Size = new Size(60, 60);
			_btnInsertField.TabIndex = 12;
			toolTip.SetToolTip(_btnInsertField, GetString(81452));
			_btnInsertField.UseVisualStyleBackColor = true;
			_btnInsertField.Visible = false;
			btnOK.DialogResult = DialogResult.OK;
			btnOK.Image = (System.Drawing.Image)Resources.stb();
			btnOK.Location = new Point(266, 5);
			btnOK.Name = GetString(57684);
			btnOK.Size = new Size(60, 60);
			btnOK.TabIndex = 6;
			toolTip.SetToolTip(btnOK, GetString(81570));
			btnOK.UseVisualStyleBackColor = true;
			_btnHelp.Image = (System.Drawing.Image)Resources.sra();
			_btnHelp.Location = new Point(332, 5);
			_btnHelp.Name = GetString(81674);
			_btnHelp.Size = new Size(60, 60);
			_btnHelp.TabIndex = 8;
			toolTip.SetToolTip(_btnHelp, GetString(81694));
			_btnHelp.UseVisualStyleBackColor = true;
			lblField.AutoSize = true;
			lblField.Location = new Point(1, 41);
			lblField.Margin = new Padding(3, 6, 3, 0);
			lblField.Name = GetString(30298);
			lblField.Size = new Size(34, 13);
			lblField.TabIndex = 11;
			lblField.Text = GetString(41314);
			toolTip.IsBalloon = true;
			base.ClientSize = new Size(394, 67);
			base.Controls.Add(_btnHelp);
			base.Controls.Add(btnOK);
			base.Controls.Add(_cboFields);
			base.Controls.Add(_btnInsertField);
			base.Controls.Add(_cboFieldType);
			base.Controls.Add(lblFieldType);
			base.Controls.Add(lblField);
			base.FormBorderStyle = FormBorderStyle.FixedSingle;
			base.Icon = (System.Drawing.Icon)resources.GetObject(GetString(63520));
			base.MaximizeBox = false;
			base.Name = GetString(81826);
			Text = GetString(81862);
			base.Load += MergeWordToolbar_Load;
			base.Closing += MergeWordToolbar_Closing;
			ResumeLayout(false);
			PerformLayout();
		}

		/// <summary>
		/// Every caption, control name and merge prefix in this form comes from this lookup; the
		/// cast throws if the result is not a string.
		/// </summary>
		private static string GetString(int id)
		{
			return (string)j.bu.uoj(id);
		}
	}
}
