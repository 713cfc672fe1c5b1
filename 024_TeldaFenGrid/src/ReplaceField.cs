/*
 * Lets a user bulk-change one field across a set of custom sub-entity records. On load it checks a
 * permission, fills the action combo, and fills the field combo with writable fields plus a
 * record-manager entry. Changing the action or field rebuilds the value combo with source fields,
 * users, bit values or pick-list items. OK asks for confirmation, then writes each record from
 * Entities or EntityList and calls Update per record. Failures go through
 * handleReplacementException, which can silence later prompts or stop the loop.
 */
using System;
using System.Collections.Generic;
using Act.Framework;
using Act.Framework.Users;
using System.Windows.Forms;
using Act.Framework.CustomEntities;
using Act.Framework.ComponentModel;
using Act.Framework.PickLists;
using System.Collections;
using System.Data;
using System.ComponentModel;
using Act.Framework.Database;
using KQC.Logging;

namespace TeldaFen.Grid
{
	public class ReplaceField : BaseDialog
	{
		MetaDataManager metadataManager;
		CustomTable customTable;
		CustomEntityList<CustomSubEntity> entities;
		List<CustomSubEntity> entityList;
		System.ComponentModel.IContainer components;
		System.Windows.Forms.ComboBox _cboReplaceAppend;
		System.Windows.Forms.ComboBox _cboField;
		internal System.Windows.Forms.ComboBox cboValue;
		internal System.Windows.Forms.Label lblReplaceAppend;
		internal System.Windows.Forms.Label lblField;
		internal System.Windows.Forms.Label lblValue;
		internal System.Windows.Forms.ToolTip toolTip;
		public MetaDataManager MetadataManager
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get
			{
				return metadataManager;
			}
		}
		/// <summary>
		/// Supplies the field descriptors that Load and the action handler read, so it must be set
		/// before the dialog loads.
		/// </summary>
		public CustomTable CustomTable
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get
			{
				return customTable;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			set
			{
				customTable = value;
			}
		}
		/// <summary>
		/// One of the two record sources; OK proceeds when either this or EntityList holds at least
		/// one record.
		/// </summary>
		public CustomEntityList<CustomSubEntity> Entities
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get
			{
				return entities;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			set
			{
				entities = value;
			}
		}
		public List<CustomSubEntity> EntityList
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get
			{
				return entityList;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			set
			{
				entityList = value;
			}
		}
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		private void ReplaceField_Load(object sender, System.EventArgs e)
		{
			if (!MetadataManager.CanIUserPermission(UserPermissionsList.ReplaceFieldValues))
			{
				MessageBox.Show(ContentText.TCON_NO_REPLACE_FIELD_PERMISSION, AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
				Close();
			}
			// Setting SelectedIndex below raises cboReplaceAppend_SelectedIndexChanged, so the
			// value combo is filled for the first action before any field is chosen.
			cboReplaceAppend.Items.Add(AppConstants.ValueReplace);
			cboReplaceAppend.Items.Add(AppConstants.AppendReplace);
			cboReplaceAppend.Items.Add(AppConstants.TotalReplace);
			cboReplaceAppend.Items.Add(AppConstants.SwapReplace);
			cboReplaceAppend.SelectedIndex = 0;
			// FieldClass items show their DisplayName; the plain string added after the loop has
			// no such property and shows its own text.
			cboField.DisplayMember = "DisplayName";
			foreach (FieldClass field in this.CustomTable.FieldDescriptors)
			{
				// These fields are skipped because the chosen field is written back on every
				// record.
				if (field.IsReadOnly || field.IsLookupField || field.IsRelatedEntityField)
				{
					continue;
				}
				cboField.Items.Add(field);
			}
			// A string sentinel rather than a FieldClass; handlers detect it by comparing
			// cboField.Text. cboField is Sorted, so it sorts in among the field names.
			cboField.Items.Add(AppConstants.NullGenericReplace);
		}
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		protected override void btnOK_Click(object sender, System.EventArgs e)
		{
			base.btnOK_Click(sender, e);
			// Answering No sets DialogResult to None, which keeps the dialog open for another try.
			if (MessageBox.Show(ContentText.IDTXT_GENERIC_FIELD_REPLACEMENT, AppInfo.AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.No)
			{
				DialogResult = DialogResult.None;
				return;
			}
			// Returns only when both collections are null or empty.
			if (Entities == null || Entities.Count <= 0)
			{
				if (EntityList == null || EntityList.Count <= 0)
				{
					return;
				}
			}
			if (cboField.SelectedItem == null)
			{
				return;
			}
			IEnumerable records = null;
			bool ignoreErrors = false;
			// Record-manager mode assigns a user instead of a field value.
			if (cboField.Text == AppConstants.NullGenericReplace)
			{
				if (Entities != null)
				{
					records = Entities;
				}
				// EntityList is assigned second, so it takes precedence when both sources are set.
				if (EntityList != null)
				{
					records = EntityList;
				}
				// In record-manager mode a user must be selected from the value list.
				if (!(cboValue.SelectedItem is User))
				{
					MessageBox.Show(ContentText.TCON_SELECT_RECORD_MANAGER, AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
					return;
				}
				User user = (User)cboValue.SelectedItem;
				if (records == null)
				{
					return;
				}
				// Each record is saved on its own, so records before a failure stay changed.
				foreach (CustomSubEntity customSubEntity in records)
				{
					try
					{
						customSubEntity.SetRecordManager(user);
						customSubEntity.Update();
					}
					catch (Exception ex)
					{
						// Unless the user cancels, one record's failure does not stop the loop; the
						// next record is still processed.
						if (handleReplacementException(ex, ref ignoreErrors))
							break;
					}
				}
				return;
			}
			// This cast holds because the sentinel string was handled above.
			FieldClass fieldClass = (FieldClass)cboField.SelectedItem;
			if (Entities != null)
			{
				records = Entities;
			}
			if (EntityList != null)
			{
				records = EntityList;
			}
			FieldClass sourceField = null;
			string str = "";
			// Nothing selected means typed text is used; Total and Swap take a source field;
			// otherwise the selected item's text is used, such as a pick-list value or bit
			// constant.
			if (cboValue.SelectedItem == null)
			{
				str = cboValue.Text;
			}
			else if (cboReplaceAppend.SelectedItem.ToString() == AppConstants.TotalReplace || cboReplaceAppend.SelectedItem.ToString() == AppConstants.SwapReplace)
			{
				sourceField = (FieldClass)cboValue.SelectedItem;
			}
			else
			{
				str = cboValue.SelectedItem.ToString();
			}
			if (records == null)
			{
				return;
			}
			foreach (CustomSubEntity customSubEntity in records)
			{
				try
				{
					// Both values are read before either is written, so neither is lost. The
					// continue skips the shared Update below because this branch already saved.
					if (cboReplaceAppend.SelectedItem.ToString() == AppConstants.SwapReplace)
					{
						object targetValue = fieldClass.GetValue(customSubEntity);
						object sourceValue = sourceField.GetValue(customSubEntity);
						sourceField.SetValue(customSubEntity, targetValue);
						fieldClass.SetValue(customSubEntity, sourceValue);
						customSubEntity.Update();
						continue;
					}
					if (sourceField != null)
					{
						// Re-read for each record, so every record copies its own source value
						// rather than the first record's.
						str = (string)Parser.GetString(sourceField.GetValue(customSubEntity));
					}
					if (cboReplaceAppend.SelectedItem.ToString() == AppConstants.AppendReplace)
					{
						// Append works on text whatever the field type. Convert.ToString turns
						// null into an empty string, so appending "34" gives "34" on an empty
						// field and "1234" on "12".
						fieldClass.SetValue(customSubEntity, Convert.ToString(fieldClass.GetValue(customSubEntity)) + str);
					}
					else if (fieldClass.ACTFieldType == FieldDataTypes.Date || fieldClass.ACTFieldType == FieldDataTypes.DateTime || fieldClass.ACTFieldType == FieldDataTypes.Time)
					{
						// Date, DateTime and Time fields parse the text; text that does not parse
						// clears the field to null.
						DateTimeReturn value = (DateTimeReturn)Parser.GetDateValue(str);
						if (value.IsValidDateTime)
						{
							fieldClass.SetValue(customSubEntity, value.DateTimeValue);
						}
						else
						{
							fieldClass.SetValue(customSubEntity, null);
						}
					}
					else
					{
						fieldClass.SetValue(customSubEntity, str);
					}
					customSubEntity.Update();
				}
				catch (Exception ex)
				{
					// A true result means the user chose Cancel, so no further records are
					// touched.
					if (handleReplacementException(ex, ref ignoreErrors))
						break;
				}
			}
		}
		/// <summary>
		/// Logs the error and asks whether to continue. It returns true only when the loop should
		/// stop, and it sets ignoreErrors when later errors should pass silently.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		private bool handleReplacementException(Exception error, ref bool ignoreErrors)
		{
			// Once set, later failures are neither logged nor shown.
			if (ignoreErrors)
			{
				return false;
			}
			Log.WriteToLog(ContentText.TCON_UNABLE_TO_SAVE_REPLACEMENT_DATA_TO_ACT, error, Log.DiagnosticLevel.ErrorLog, 1, false);
			DialogResult dr = MessageBox.Show(ContentText.TCON_ASK_TO_CONTINUE_SETTING_FIELD_ERROR + error.Message, AppInfo.AppName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question);
			// Any answer other than Yes leaves the flag unset, so the next failure asks again.
			// Cancel returns true, and the caller stops the update.
			if (dr == DialogResult.Yes)
			{
				ignoreErrors = true;
			}
			return dr == DialogResult.Cancel;
		}
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		private void cboField_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			// In Total and Swap modes the value combo lists source fields chosen separately, so a
			// field change leaves it alone.
			if (cboReplaceAppend.SelectedItem.ToString() == AppConstants.TotalReplace)
			{
				return;
			}
			if (cboReplaceAppend.SelectedItem.ToString() == AppConstants.SwapReplace)
			{
				return;
			}
			if (cboField.Text == AppConstants.NullGenericReplace)
			{
				// DropDownList forces a choice from the list, which OK requires to be a User.
				cboValue.DropDownStyle = ComboBoxStyle.DropDownList;
				cboValue.Items.Clear();
				// Lists every user the framework reports, in that order.
				User[] array = (User[])MetadataManager.ActFwk.Users.Users;
				foreach (User user in array)
				{
					cboValue.Items.Add(user);
				}
				return;
			}
			FieldClass fieldClass = (FieldClass)cboField.SelectedItem;
			// Cleared before refilling so values from the previous field do not remain.
			cboValue.Items.Clear();
			if (fieldClass != null)
			{
				if (fieldClass.ACTFieldType == FieldDataTypes.Bit)
				{
					cboValue.Items.Add(AppConstants.BitTrueValue);
					cboValue.Items.Add(AppConstants.BitFalseValue);
					// Bit fields only accept the two listed constants.
					cboValue.DropDownStyle = ComboBoxStyle.DropDownList;
				}
				else
				{
					// Looks up the field's pick list through the database field descriptor; a null
					// result means there is no list and free text is allowed.
					PickList pickList = MetadataManager.ActFwk.PickLists.GetPickList((DBFieldDescriptor)((ACTFieldDescriptor)fieldClass.FieldDescriptor).FieldDescriptor);
					if (pickList == null)
					{
						cboValue.DropDownStyle = ComboBoxStyle.DropDown;
					}
					else
					{
						// Limit-to-list pick lists accept only their items; otherwise typed values
						// are also accepted.
						if (((PickListAttribute)fieldClass.DropdownAttribute).IsLimitToList)
						{
							cboValue.DropDownStyle = ComboBoxStyle.DropDownList;
						}
						else
						{
							cboValue.DropDownStyle = ComboBoxStyle.DropDown;
						}
						foreach (PickListItem pickListItem in pickList.Items)
						{
							cboValue.Items.Add(pickListItem.Value);
						}
					}
				}
			}
			// Preselects the first value so OK has a selection; an empty list leaves the typed
			// text as the value.
			if (cboValue.Items.Count > 0)
			{
				cboValue.SelectedIndex = 0;
			}
		}
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		private void cboReplaceAppend_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			// Source fields may include read-only ones, since they are only read; related-entity
			// fields are left out.
			if (cboReplaceAppend.SelectedItem.ToString() == AppConstants.TotalReplace || cboReplaceAppend.SelectedItem.ToString() == AppConstants.SwapReplace)
			{
				cboValue.DropDownStyle = ComboBoxStyle.DropDownList;
				cboValue.Items.Clear();
				foreach (FieldClass value in this.CustomTable.FieldDescriptors)
				{
					if (value.IsRelatedEntityField)
					{
						continue;
					}
					cboValue.Items.Add(value);
				}
				cboValue.SelectedIndex = 0;
				return;
			}
			// Returning to a value mode restores free text before the field handler rebuilds the
			// list.
			cboValue.DropDownStyle = ComboBoxStyle.DropDown;
			cboValue.Items.Clear();
			// Nulls are passed because the handler never reads its arguments.
			cboField_SelectedIndexChanged(null, null);
		}
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[System.Diagnostics.DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			// components owns the tooltip created in InitializeComponent.
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}
		/// <summary>
		/// Builds the three combos and their labels on the base dialog's footer. It wires the
		/// handlers on the backing fields directly, so the property setters below are not involved
		/// here.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[System.Diagnostics.DebuggerStepThrough()]
		private void InitializeComponent()
		{
			components = new System.ComponentModel.Container();
			_cboReplaceAppend = new System.Windows.Forms.ComboBox();
			_cboField = new System.Windows.Forms.ComboBox();
			cboValue = new System.Windows.Forms.ComboBox();
			lblReplaceAppend = new System.Windows.Forms.Label();
			lblField = new System.Windows.Forms.Label();
			lblValue = new System.Windows.Forms.Label();
			toolTip = new System.Windows.Forms.ToolTip(components);
			SuspendLayout();
			pnlFooter.Location = new System.Drawing.Point(0, 122);
			pnlFooter.Size = new System.Drawing.Size(538, 32);
			_cboReplaceAppend.DropDownStyle = ComboBoxStyle.DropDownList;
			_cboReplaceAppend.FormattingEnabled = true;
			_cboReplaceAppend.Location = new System.Drawing.Point(15, 67);
			_cboReplaceAppend.Name = "cboReplaceAppend";
			_cboReplaceAppend.Size = new System.Drawing.Size(121, 21);
			_cboReplaceAppend.TabIndex = 3;
			toolTip.SetToolTip(_cboReplaceAppend, ContentText.TCON_REPLACE_APPEND_TOOLTIP);
			_cboReplaceAppend.SelectedIndexChanged += new System.EventHandler(cboReplaceAppend_SelectedIndexChanged);
			_cboField.DropDownStyle = ComboBoxStyle.DropDownList;
			_cboField.FormattingEnabled = true;
			_cboField.Location = new System.Drawing.Point(174, 67);
			_cboField.Name = "cboField";
			_cboField.Size = new System.Drawing.Size(156, 21);
			_cboField.Sorted = true;
			_cboField.TabIndex = 4;
			_cboField.SelectedIndexChanged += new System.EventHandler(cboField_SelectedIndexChanged);
			cboValue.FormattingEnabled = true;
			cboValue.Location = new System.Drawing.Point(361, 67);
			cboValue.Name = "cboValue";
			cboValue.Size = new System.Drawing.Size(156, 21);
			cboValue.TabIndex = 5;
			lblReplaceAppend.AutoSize = true;
			lblReplaceAppend.Location = new System.Drawing.Point(12, 49);
			lblReplaceAppend.Name = "lblReplaceAppend";
			lblReplaceAppend.Size = new System.Drawing.Size(89, 13);
			lblReplaceAppend.TabIndex = 6;
			lblReplaceAppend.Text = ContentText.TCON_REPLACE_ACTION;
			lblField.AutoSize = true;
			lblField.Location = new System.Drawing.Point(171, 49);
			lblField.Name = "lblField";
			lblField.Size = new System.Drawing.Size(29, 13);
			lblField.TabIndex = 7;
			lblField.Text = ContentText.TCON_FIELD;
			lblValue.AutoSize = true;
			lblValue.Location = new System.Drawing.Point(358, 49);
			lblValue.Name = "lblValue";
			lblValue.Size = new System.Drawing.Size(34, 13);
			lblValue.TabIndex = 8;
			lblValue.Text = ContentText.TCON_VALUE;
			AutoScaleDimensions = new System.Drawing.SizeF(6f, 13f);
			ClientSize = new System.Drawing.Size(538, 154);
			Controls.Add(cboValue);
			Controls.Add(lblField);
			Controls.Add(lblValue);
			Controls.Add(_cboField);
			Controls.Add(lblReplaceAppend);
			Controls.Add(_cboReplaceAppend);
			FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			MaximizeBox = false;
			MinimizeBox = false;
			Name = "ReplaceField";
			ShowOKButton = true;
			StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			Text = ContentText.TCON_REPLACE_FIELD_DATA;
			Title = ContentText.TCON_REPLACE_FIELD_DATA;
			Load += new System.EventHandler(ReplaceField_Load);
			Controls.SetChildIndex(_cboReplaceAppend, 0);
			Controls.SetChildIndex(lblReplaceAppend, 0);
			Controls.SetChildIndex(_cboField, 0);
			Controls.SetChildIndex(lblValue, 0);
			Controls.SetChildIndex(lblField, 0);
			Controls.SetChildIndex(cboValue, 0);
			Controls.SetChildIndex(pnlFooter, 0);
			ResumeLayout(false);
			PerformLayout();
		}
		/// <summary>
		/// Assigning a new combo moves the SelectedIndexChanged subscription from the old control
		/// to the new one, so the handler stays attached to exactly one combo.
		/// </summary>
		internal System.Windows.Forms.ComboBox cboReplaceAppend
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			get
			{
				return _cboReplaceAppend;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				if (_cboReplaceAppend != null)
				{
					_cboReplaceAppend.SelectedIndexChanged -= new EventHandler(cboReplaceAppend_SelectedIndexChanged);
				}
				_cboReplaceAppend = value;
				if (_cboReplaceAppend != null)
				{
					_cboReplaceAppend.SelectedIndexChanged += new EventHandler(cboReplaceAppend_SelectedIndexChanged);
				}
			}
		}
		/// <summary>
		/// Same handler-moving rule as cboReplaceAppend, for the field combo's handler.
		/// </summary>
		internal System.Windows.Forms.ComboBox cboField
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			get
			{
				return _cboField;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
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
	}
}
