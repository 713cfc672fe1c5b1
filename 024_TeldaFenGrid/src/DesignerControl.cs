/*
 * Hosts one field editor inside a SectionColumn, together with two small buttons that show only in
 * edit mode. Setting Field (or Relationship, which gives a grid) builds the inner
 * BaseFieldControl, sizes this host around it and wires the editor's mouse, drag, error and exit
 * events back here. SetRecord then loads a record into the editor. In edit mode the input is
 * disabled, and dropping a host or a field-chooser item onto another host moves or inserts it at
 * that host's position in the column. Error events and validation resize the input so there is
 * room for the label, buttons and error marker.
 */
#region Using
using System;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using System.Collections;
using TeldaFen.Grid;
using Infragistics.Win;
using Infragistics.Win.UltraWinEditors;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win.UltraWinExplorerBar;
using Act.Data;
using Act.Data.ActDb;
using Act.Framework;
using Act.Framework.CustomEntities;
using Act.Framework.Database;
using Act.Framework.MetaData;
using Act.Framework.PickLists;
using Act.Framework.EntityViews;
using Act.Shared;
using Act.Shared.ComponentModel;
using Act.Shared.Collections;
using Act.Shared.Windows.Forms;
using Act.UI.PickList;
using System.Drawing.Drawing2D;
using System.Reflection;
using System.Linq;
using Act.UI;
using TeldaFen.Grid.Layout;

#endregion

namespace TeldaFen.Grid
{
	public partial class DesignerControl : Control
	{
		/// <summary>
		/// The inner editor. It stays null until the Field or Relationship setter runs, and most
		/// members below read it without checking.
		/// </summary>
		private BaseFieldControl _Control;
		private Button _InfoButton;
		private Button _ConfigureButton;
		private Relationship _Relationship;
		/// <summary>
		/// Set by a mouse press in edit mode and cleared by the next mouse move, so each press
		/// starts at most one drag.
		/// </summary>
		private bool _DraggingField = false;
		private bool _IsEditMode = false;
		public int VerticalSpacing = 3;
		/// <summary>
		/// True while SetRecord loads values, so ExitField raised during loading is not reported to
		/// UltraScreen as a user change.
		/// </summary>
		private bool _UpdatingValues = false;
		private bool _ViewLabels = true;

		/// <summary>
		/// Standard height for the buttons and most editors. The host adds VerticalSpacing above
		/// and below, e.g. 22 + 3 * 2 = 28.
		/// </summary>
		public const int DEFAULTFIELDHEIGHT = 22;

		/// <summary>
		/// Casts Parent, so it only works once this control sits in a SectionColumn. SectionControl
		/// and UltraScreen walk up from here, so the Field and Relationship setters need the host
		/// already parented.
		/// </summary>
		internal SectionColumn Column
		{
			get { return (SectionColumn) this.Parent; }
		}

		internal SectionControl SectionControl
		{
			get { return (SectionControl) this.Column.SectionControl; }
		}

		internal UltraScreen UltraScreen
		{
			get { return (UltraScreen) this.SectionControl.TabControl.TabList.UltraScreen; }
		}	

		internal BaseFieldControl FieldControl
		{
			get { return _Control; }
		}

		public DesignerControl()
		{
			VerticalSpacing = 3;
			_ViewLabels = true;

			InitializeComponent();

			this.TabStop = false;
			this.Margin = new Padding(0);

			_InfoButton = new Button();
			_InfoButton.Text = "";
			_InfoButton.Width = DEFAULTFIELDHEIGHT;
			_InfoButton.Height = DEFAULTFIELDHEIGHT;
			_InfoButton.Top = VerticalSpacing;
			// Buttons are placed 56 and 30 pixels from the current right edge, 22 wide each. The
			// right anchor keeps them there when the host is resized.
			_InfoButton.Left = this.Width - 56;
			_InfoButton.BackgroundImageLayout = ImageLayout.Stretch;
			_InfoButton.BackgroundImage = Properties.Resources.spn;
			_InfoButton.Anchor = AnchorStyles.Top | AnchorStyles.Right;
			_InfoButton.Click += new EventHandler(_InfoButton_Click);
			this.Controls.Add(_InfoButton);

			_ConfigureButton = new Button();
			_ConfigureButton.Text = "";
			_ConfigureButton.Width = DEFAULTFIELDHEIGHT;
			_ConfigureButton.Height = DEFAULTFIELDHEIGHT;
			_ConfigureButton.Top = VerticalSpacing;
			_ConfigureButton.Left = this.Width - 30;
			_ConfigureButton.BackgroundImageLayout = ImageLayout.Stretch;
			_ConfigureButton.BackgroundImage = Properties.Resources.spm;
			_ConfigureButton.Anchor = AnchorStyles.Top | AnchorStyles.Right;
			_ConfigureButton.Click += new EventHandler(_ConfigureButton_Click);
			this.Controls.Add(_ConfigureButton);
		}

		/// <summary>
		/// Gives the editor its entity, then passes type-specific context and refreshes. The exact
		/// GetType() comparisons mean subclasses of these two editor types get no extra context.
		/// </summary>
		public void SetRecord(CustomEntityList<CustomSubEntity> CSEList, CustomSubEntity CSE)
		{
			_UpdatingValues = true;

			this._Control.CustomEntity = CSE;

			if (_Control.GetType() == typeof(RecordManagerFieldControl))
			{
				((RecordManagerFieldControl) _Control).CustomEntityList = CSEList;
				((RecordManagerFieldControl) _Control).Position = this.UltraScreen.Index;
			}
			else if (_Control.GetType() == typeof(GridFieldControl))
			{
				((GridFieldControl)_Control).ParentRecord = CSE;
			}

			// _UpdatingValues stays true across this refresh, so any ExitField raised during it is
			// not forwarded.
			_Control.RefreshValue(CSE);

			_UpdatingValues = false;
		}

		/// <summary>
		/// Reloads from the entity the editor already holds, without changing it.
		/// </summary>
		public void RefreshValue()
		{ _Control.RefreshValue(_Control.CustomEntity); }

		private FieldClass _Field;

		public FieldClass Field
		{
			get { return _Field; }
			set
			{
				_Field = value;

				// The editor type and default size come from _SetFieldAppearance. The editor sits
				// at the left edge, VerticalSpacing below the top, labelled with the field's
				// DisplayName.
				_Control = this._SetFieldAppearance(Field);

				_Control.MetadataManager = UltraScreen.MetadataManager;
				_Control.Left = 0;
				_Control.Top = VerticalSpacing;
				_Control.LabelText = _Field.DisplayName;
				_Control.AllowDrop = true;
				_Control.Label.TextAlign = ContentAlignment.TopLeft;

				// Fields the user may not access get a disabled input even outside edit mode; see
				// AccessibleByUser.
				if (!AccessibleByUser)
				{
					_Control.InputControl.Enabled = false;
				}

				Controls.Add(_Control);

				// Goes through the ControlHeight setter, which sizes the editor and host and asks
				// the section to recompute its height.
				ControlHeight = _Control.Height;

				_Control.MouseDown += new MouseEventHandler(Control_MouseDown);
				_Control.MouseMoved += new BaseFieldControl.MouseMovedEventHandler(_Control_MouseMoved);
				_Control.DragEnter += new DragEventHandler(Control_DragEnter);
				_Control.DragDrop += new DragEventHandler(Control_DragDrop);
				_Control.DragLeave += new EventHandler(Control_DragLeave);
				_Control.DragOver += new DragEventHandler(Control_DragOver);

				_Control.ErrorRaised += new BaseFieldControl.ErrorRaisedEventHandler(_Control_ErrorRaised);
				_Control.ErrorCleared += new BaseFieldControl.ErrorClearedEventHandler(_Control_ErrorCleared);
				_Control.ExitField += new BaseFieldControl.ExitFieldEventHandler(_Control_ExitField);
			}
		}

		public Relationship Relationship
		{
			get { return _Relationship; }
			set
			{
				_Relationship = value;

				// The grid is bound to the screen's record at UltraScreen.Index and its sub-entity
				// list.
				_Control = new GridFieldControl(this.Relationship, UltraScreen.MetadataManager, UltraScreen.get_CSE(UltraScreen.Index), UltraScreen.SubEntityList);

				_Control.Left = 0;
				
				_Control.Top = 3;

				_Control.AllowDrop = true;

				Controls.Add(_Control);

				// Sets the host height directly rather than through ControlHeight, so the section
				// height is not recomputed here.
				this.Height = _Control.Height + VerticalSpacing * 2;

				_Control.MouseDown += new MouseEventHandler(Control_MouseDown);
				_Control.MouseMoved += new BaseFieldControl.MouseMovedEventHandler(_Control_MouseMoved);
				_Control.DragEnter += new DragEventHandler(Control_DragEnter);
				_Control.DragDrop += new DragEventHandler(Control_DragDrop);
				_Control.DragLeave += new EventHandler(Control_DragLeave);
				_Control.DragOver += new DragEventHandler(Control_DragOver);

				// Unlike the Field setter, no ErrorRaised or ErrorCleared handlers are attached
				// for a grid.
				_Control.ExitField += new BaseFieldControl.ExitFieldEventHandler(_Control_ExitField);
			}
		}


		/// <summary>
		/// The first matching flag wins, so the order matters: a field flagged both boolean and
		/// lookup becomes a checkbox. Unmatched fields get a text box. Memo editors are 44 high and
		/// 600 wide with a hidden label; all others use DEFAULTFIELDHEIGHT.
		/// </summary>
		private BaseFieldControl _SetFieldAppearance(FieldClass Field)
		{
			BaseFieldControl field = null;

			if (Field.IsRelatedEntityField)
			{
				field = new RelatedEntityFieldControl(Field, null, UltraScreen.get_CSE(UltraScreen.Index), UltraScreen.SubEntityList);
				field.Height = DesignerControl.DEFAULTFIELDHEIGHT;
			}
			else if (Field.IsBooleanField)
			{
				field = new CheckboxFieldControl(Field, null, UltraScreen.get_CSE(UltraScreen.Index), UltraScreen.SubEntityList);
				field.Height = DesignerControl.DEFAULTFIELDHEIGHT;
			}
			else if (Field.IsRecordManagerField)
			{
				field = new RecordManagerFieldControl(Field, UltraScreen.MetadataManager, UltraScreen.get_CSE(UltraScreen.Index), UltraScreen.SubEntityList, UltraScreen.Index);
				field.Height = DesignerControl.DEFAULTFIELDHEIGHT;
			}
			else if (Field.IsMemoField)
			{
				field = new MemoFieldControl(Field, null, null, null);
				field.Height = 44;
				field.Width = 600;
				field.Label.Visible = false;
			}
			else if ((Field.ACTFieldType == FieldDataTypes.Url) &&
				(!(Field.DisplayName.ToLower().Contains("e-mail"))))
			{
				field = new FileLinkFieldControl(Field, null, UltraScreen.get_CSE(UltraScreen.Index), UltraScreen.SubEntityList);
				field.Height = DesignerControl.DEFAULTFIELDHEIGHT;
			}
			else if (Field.IsLookupField)
			{
				field = new LookupFieldControl(Field, null, null, null);
				field.Height = DesignerControl.DEFAULTFIELDHEIGHT;
			}
			else if (Field.IsContactField)
			{
				field = new LookupFieldControl(Field, null, null, null);
				field.Height = DesignerControl.DEFAULTFIELDHEIGHT;
			}
			else if (Field.IsCompanyField)
			{
				field = new LookupFieldControl(Field, null, null, null);
				field.Height = DesignerControl.DEFAULTFIELDHEIGHT;
			}
			else if (Field.IsGroupField)
			{
				field = new LookupFieldControl(Field, null, null, null);
				field.Height = DesignerControl.DEFAULTFIELDHEIGHT;
			}
			else if (Field.IsOpportunityField)
			{
				field = new LookupFieldControl(Field, null, null, null);
				field.Height = DesignerControl.DEFAULTFIELDHEIGHT;
			}
			else if (Field.IsActivityField)
			{
				field = new LookupFieldControl(Field, null, null, null);
				field.Height = DesignerControl.DEFAULTFIELDHEIGHT;
			}
			else
			{
				field = new TextBoxFieldControl(Field, null, null, null);
				field.Height = DesignerControl.DEFAULTFIELDHEIGHT;
			}

			return field;
		}

		/// <summary>
		/// A host without a Field (a relationship grid) counts as accessible. SystemUse or Admin
		/// access makes a field inaccessible. Record manager and read-only fields are accessible
		/// only if they are also contact, company, group or opportunity fields. For example, a
		/// read-only contact field gives true and a read-only plain field gives false.
		/// </summary>
		private bool AccessibleByUser
		{
			get
			{
				if (this.Field == null)
					return true;

				if (this.Field.Field != null)
				{
					if (this.Field.Field.AccessType == Act.Framework.MetaData.Column.AccessTypeNum.SystemUse)
						return false;
					else if (this.Field.Field.AccessType == Act.Framework.MetaData.Column.AccessTypeNum.Admin)
						return false;
				}

				if ((this.Field.IsRecordManagerField) ||
					(this.Field.IsReadOnly))
				{
					return (this.Field.IsContactField) ||
						(this.Field.IsCompanyField) ||
						(this.Field.IsGroupField) ||
						(this.Field.IsOpportunityField);
				}

				return true;
			}
		}

		#region Appearance

		/// <summary>
		/// Entering edit mode disables input and shows both buttons. Leaving re-enables input only
		/// for accessible fields, so inaccessible ones stay disabled.
		/// </summary>
		public bool EditMode
		{
			get
			{
				return this._IsEditMode;
			}
			set
			{
				this._IsEditMode = value;
				if (this.EditMode)
				{
					this._Control.InputControl.Enabled = false;
					this._InfoButton.Visible = true;
					this._ConfigureButton.Visible = true;
				}
				else
                {
					if (this.AccessibleByUser)
					{
						this._Control.InputControl.Enabled = true;
					}
					this._InfoButton.Visible = false;
					this._ConfigureButton.Visible = false;
				}
			}
		}

		public bool LabelVisible
		{
			get { return this._ViewLabels; }
			set
			{
				this._ViewLabels = value;
				// A null label is skipped, but the flag is still stored for ResizeField.
				if (_Control.Label != null)
				{
					_Control.Label.Visible = value;
				}
			}
		}

		public string LabelText
		{
			get { return _Control.LabelText; }
			set { _Control.LabelText = value; }

		}

		public int LabelWidth
		{
			get
			{
				return _Control.LabelWidth;
			}
			set
			{
				_Control.LabelWidth = value;
			}
		}

		/// <summary>
		/// The getter works back from the host height, e.g. 28 - 3 * 2 = 22.
		/// </summary>
		public int ControlHeight
		{
			get
			{
				return this.Height - (VerticalSpacing * 2);
			}
			set
			{
				this._Control.Height = value;
				this.Height = value + VerticalSpacing * 2;

				this.SectionControl.SetSectionHeight();
			}
		}

		public Color ControlBackColor
		{
			get
			{
				return _Control.InputControl.BackColor;
			}

            set
            {
				// Any exception from setting the input's BackColor is swallowed, leaving the color
				// unchanged.
				try
				{
					_Control.InputControl.BackColor = value;
				}
				catch { }
            }
		}

		public Color FieldBackColor
		{
			get
			{
				return this.BackColor;
			}

			set
			{

				this.BackColor = value;
			}
		}


		public Color ControlTextColor
		{
			get
			{
				return _Control.InputControl.ForeColor;
			}

			set
			{
				_Control.InputControl.ForeColor = value;
			}
		}

		public Color LabelTextColor
		{
			get
			{
				return _Control.Label.ForeColor;
			}

			set
			{
				_Control.Label.ForeColor = value;
			}
		}
		#endregion

		#region Validation

		/// <summary>
		/// The editor takes the full column width, and its input gets that width minus reserved
		/// space. Lookup and file-link editors (exact type) reserve 25, edit mode 45 for the
		/// buttons, an error 20, and a visible label its LabelWidth. For example, a lookup in edit
		/// mode with label width 100 in a 400-wide column gets an input of 400 - 170 = 230.
		/// </summary>
		public void ResizeField()
		{
			int underMargin = 0;

			if (this._Control.GetType() == typeof(LookupFieldControl))
			{
				underMargin += 25;
			}

			if (this._Control.GetType() == typeof(FileLinkFieldControl))
			{
				underMargin += 25;
			}

			if (this.EditMode)
			{
				underMargin += 45;
			}

			if (this._Control.HasError)
			{
				underMargin += 20;
			}

			if (this.LabelVisible)
			{
				underMargin += this.LabelWidth;
			}

			this._Control.Width = this.Column.Width;
			this._Control.InputControl.Width = this.Column.Width - underMargin;
		}

		/// <summary>
		/// Returns true when the field has an error, not when it is valid. The resize makes room
		/// for the error marker.
		/// </summary>
		public bool ValidateMe()
		{
			_Control.ValidateMe();
			ResizeField();
			return _Control.HasError;
		}

		#endregion

		#region DragDrop Methods

		public void Control_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			if (this.EditMode)
			{
				this._DraggingField = true;
			}
		}

		private void _Control_MouseMoved(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			if (this._DraggingField)
			{
				// Passes this host as the drag data, so the data format is the DesignerControl
				// type's full name that DragEnter and DragDrop look for.
				this.DoDragDrop(this, DragDropEffects.Move);
			}
			_DraggingField = false;
		}

		#region DragEnter, DragDrop, DragLeave, DragOver
		/// <summary>
		/// Accepts a moved host or a field-chooser item carrying the "FieldClass" format. Outside
		/// edit mode Effect is left untouched.
		/// </summary>
		private void Control_DragEnter(object sender, System.Windows.Forms.DragEventArgs e)
		{
			if (this.EditMode)
			{
				if (ContainsFormat((string[])e.Data.GetFormats(), typeof(DesignerControl).FullName))
					e.Effect = DragDropEffects.Move;
				else if (ContainsFormat((string[])e.Data.GetFormats(), "FieldClass"))
					e.Effect = DragDropEffects.Move;
				else
					e.Effect = DragDropEffects.None;
			}
		}

		private void Control_DragDrop(object sender, System.Windows.Forms.DragEventArgs e)
		{
			DesignerControl dcSource = null, dcDestination = null;
			UltraExplorerBarItem ueItem;
			FieldClass fclField;
			DesignerControl dcControl;

			if (this.EditMode)
			{
				if (ContainsFormat((string[])e.Data.GetFormats(), typeof(DesignerControl).FullName))
				{
					dcSource = (DesignerControl)e.Data.GetData(typeof(DesignerControl));
					// The sender is the inner editor, so its Parent is the host being dropped
					// onto.
					dcDestination = (DesignerControl)((BaseFieldControl)sender).Parent;

					UpdatePlaceholders(dcSource, dcDestination);
				}
				else if (ContainsFormat((string[])e.Data.GetFormats(), "FieldClass"))
				{
					// The chooser item's Tag holds the FieldClass. A new host for it is added to
					// this column, moved to the target's position, and the item is then removed
					// from its chooser group.
					ueItem = (UltraExplorerBarItem)e.Data.GetData(typeof(UltraExplorerBarItem));
					dcDestination = (DesignerControl)((BaseFieldControl)sender).Parent;
					fclField = (FieldClass)ueItem.Tag;
					dcControl = (DesignerControl)this.Column.AddField(fclField);
					dcControl.BackColor = this.UltraScreen.BackColor;

					UpdatePlaceholders(dcControl, dcDestination);

					ueItem.Group.Items.Remove(ueItem);
				}
			}
		}

		/// <summary>
		/// Moves Source to the index that Control holds in its column. Within one column the
		/// Controls order and the column's Fields list are both updated. Across columns the field
		/// is removed from the source and inserted into the destination at that index.
		/// </summary>
		protected void UpdatePlaceholders(DesignerControl Source, DesignerControl Control)
		{
			SectionColumn scSource, scDestination;
			int Position = 0;

			scSource = (SectionColumn)Source.Parent;
			scDestination = (SectionColumn)Control.Parent;
			scSource.Controls.GetChildIndex(Source);
			Position = scDestination.Controls.GetChildIndex(Control);

			if (scSource == scDestination)
			{
				scSource.Controls.SetChildIndex(Source, Position);
				this.Column.Fields.Remove(Source);
				this.Column.Fields.Insert(Position, Source);
			}
			else
			{
				scSource.RemoveField(Source);
				scDestination.InsertField(Source, Position);
			}
		}

		private void Control_DragLeave(object sender, EventArgs e)
		{
		}

		private void Control_DragOver(object sender, System.Windows.Forms.DragEventArgs e)
		{
		}
		#endregion

		/// <summary>
		/// Exact, case-sensitive match. Null entries and a null Format are both compared as empty
		/// strings.
		/// </summary>
		private bool ContainsFormat(string[] Formats, string Format)
		{
			string[] names;
			int i;
			string name;

			names = Formats;
			for (i = 0; i < names.Length; i++)
			{
				name = names[i] ?? "";
				if (name == (Format ?? ""))
					return true;
			}

			return false;
		}
		#endregion

		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			base.Dispose(disposing);

			// Unsubscribes the handlers attached in the constructor and the Field or Relationship
			// setters.
			_InfoButton.Click -= new EventHandler(_InfoButton_Click);
			_ConfigureButton.Click -= new EventHandler(_ConfigureButton_Click);
			_Control.MouseDown -= new MouseEventHandler(Control_MouseDown);
			_Control.MouseMove -= new MouseEventHandler(_Control_MouseMoved);
			_Control.DragEnter -= new DragEventHandler(Control_DragEnter);
			_Control.DragDrop -= new DragEventHandler(Control_DragDrop);
			_Control.DragLeave -= new EventHandler(Control_DragLeave);
			_Control.DragOver -= new DragEventHandler(Control_DragOver);
			_Control.ErrorRaised -= new BaseFieldControl.ErrorRaisedEventHandler(_Control_ErrorRaised);
			_Control.ErrorCleared -= new BaseFieldControl.ErrorClearedEventHandler(_Control_ErrorCleared);
			_Control.ExitField -= new BaseFieldControl.ExitFieldEventHandler(_Control_ExitField);
		}

		private void _InfoButton_Click(object sender, EventArgs e)
		{
			// Opens the property dialog modally, centred on the owning form, and disposes it after
			// it closes.
			UltraFieldProperties popUp = new UltraFieldProperties(this);
			popUp.StartPosition = FormStartPosition.CenterParent;
			popUp.ShowDialog(this.FindForm());
			popUp.Dispose();
		}

		private void _ConfigureButton_Click(object sender, EventArgs e)
		{

			// Returns the field, or else the relationship, to the form's field chooser so it can
			// be placed again, then removes this host from its column.
			if (this.Field != null)
				this.UltraScreen.Form.FieldChooser.AddItem(this.Field);

			else if (this.Relationship != null)
				this.UltraScreen.Form.FieldChooser.AddItem(this.Relationship);

			this.Column.RemoveField(this);
		}
		private void _Control_ErrorRaised(object sender, EventArgs e)
		{
			// Errors change the reserved space in ResizeField, so the input is resized on both
			// raise and clear.
			ResizeField();
		}

		private void _Control_ErrorCleared(object sender, EventArgs e)
		{
			ResizeField();
		}

		private void _Control_ExitField(object sender, EventArgs e)
		{
			// Reported as a value change only when the exit comes from the user, not from
			// SetRecord loading.
			if (!_UpdatingValues)
				this.UltraScreen.RaiseValueChanged(this);
		}

		/// <summary>
		/// Assumes the input is a NuPicklistControl. Null or empty values and values
		/// HasPickListItem already finds are ignored. Others are cut to 64 characters, so a
		/// 70-character value is stored as its first 64.
		/// </summary>
		public void AddPickListItem(string ItemValue)
		{
			PickListEditor pickListEditor = null;

			pickListEditor = (PickListEditor)((NuPicklistControl)this._Control.InputControl).Editor;

			if (!string.IsNullOrEmpty(ItemValue))
			{
				if (HasPickListItem(ItemValue))
				{
					return;
				}

				ItemValue = ItemValue.Substring(0, Math.Min(ItemValue.Length, 64));

				pickListEditor.PickList.Items.Add(new PickListItem(ItemValue));

				// Calls the editor's non-public SyncItemsToEditor through reflection so the
				// displayed list picks up the changed items.
				typeof(PickListEditor).GetMethod("SyncItemsToEditor", BindingFlags.IgnoreCase | BindingFlags.Instance | BindingFlags.NonPublic).Invoke(pickListEditor, new object[]
				{

				});
			}
		}

		/// <summary>
		/// Removes the first item whose Value string equals ItemValue exactly. If nothing matches,
		/// the list and editor are left alone.
		/// </summary>
		public void RemovePickListItem(string ItemValue)
		{
			PickListEditor pickListEditor = null;
			PickListItem oldPickListItem = null;

			pickListEditor = (PickListEditor)((NuPicklistControl)this._Control.InputControl).Editor;
			IEnumerator enumerator = pickListEditor.PickList.Items.GetEnumerator();

			try
			{
				while (enumerator.MoveNext())
				{
					PickListItem pickListItem = (PickListItem)enumerator.Current;
					if ((pickListItem.Value.ToString() ?? "") == (ItemValue ?? ""))
					{
						oldPickListItem = pickListItem;
						break;
					}
				}
			}
			finally
			{
				IDisposable disposable = enumerator as IDisposable;
				if (disposable != null)
				{
					disposable.Dispose();
				}
			}

			if (oldPickListItem != null)
			{
				pickListEditor.PickList.Items.Remove(oldPickListItem);

				typeof(PickListEditor).GetMethod("SyncItemsToEditor", BindingFlags.IgnoreCase | BindingFlags.Instance | BindingFlags.NonPublic).Invoke(pickListEditor, new object[]
				{

				});
			}
		}

		/// <summary>
		/// Empties the picklist's items on the same NuPicklistControl editor.
		/// </summary>
		public void ClearPickListItems()
		{
			PickListEditor pickListEditor = null;

			pickListEditor = (PickListEditor)((NuPicklistControl)this._Control.InputControl).Editor;

			pickListEditor.PickList.Items.Clear();
		}

		/// <summary>
		/// Returns each item's Value as a string, in list order. The result is an empty array when
		/// the editor or its PickList is null.
		/// </summary>
		public string[] GetFullPickList
		{
			get
			{
				PickListEditor pickListEditor = null;
				ArrayList arrayList = null;

				pickListEditor = (PickListEditor)((NuPicklistControl)this._Control.InputControl).Editor;
				arrayList = new ArrayList();

				if (pickListEditor != null)
				{
					if (pickListEditor.PickList != null)
					{
						IEnumerator enumerator = pickListEditor.PickList.Items.GetEnumerator();
						try
						{
							while (enumerator.MoveNext())
							{
								PickListItem pickListItem = (PickListItem)enumerator.Current;
								arrayList.Add(pickListItem.Value.ToString());
							}
						}
						finally
						{
							IDisposable disposable = enumerator as IDisposable;
							if (disposable != null)
							{
								disposable.Dispose();
							}
						}
					}
				}

				return (string[])arrayList.ToArray(typeof(string));
			}
		}
	}

}
