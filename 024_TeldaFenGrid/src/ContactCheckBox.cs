#region using

using System;
using System.ComponentModel;
using System.Linq;
using System.Drawing;
using System.Windows.Forms;
using Act.Shared.ComponentModel;
using Act.Framework;
using Act.Framework.ComponentModel;
using Act.Framework.CustomEntities;

#endregion

namespace TeldaFen.Grid
{
	#region ContactCheckBox

	/// <summary>
	/// ContactCheckBox is a CheckBox control bound to a custom field of a custom entity list.
	/// </summary>
	public partial class ContactCheckBox : CheckBox
	{
		#region Event handling

		/// <summary>
		/// This event occurs when the control has entered or left.
		/// </summary>
		[Category("Data"),TypeConverterAttribute(typeof(ContactListComponentReferenceConverter))]
		public event EnterLeaveChangeEventHandler EnterLeaveChangeEventHandler;

		#endregion

		#region Instance Memeber

		private bool isDirty;

		private bool isLoading;

		private CurrencyManager currentCurrencyManager;

		#region ContactCheckBox

		/// <summary>
		/// Initializes a new instance of the ContactCheckbox class.
		/// </summary>
		public ContactCheckBox()
		{
			InitializeComponent();

			// 13 by 13 with empty text shows only the box itself.
			this.Size = new Size(13, 13);
			this.FlatStyle = FlatStyle.System;
			this.Text = "";

			this.Visible = true;
		}

		#endregion

		#region SetCurrentPositionOnCustomEntityList

		/// <summary>
		/// Set current position of CustomEntityList to reload data in this control.
		/// </summary>
		private void SetCurrentPositionOnCustomEntityList()
		{
			isDirty = false;
			// While this flag is set, OnCheckedChanged skips the write, so showing a record's
			// value never writes it back into that record.
			isLoading = true;

			try
			{
				// With an empty list or no current row (Position -1), Checked keeps its previous
				// value.
				if (this.CurrentCurrencyManager.Count > 0 && this.CurrentCurrencyManager.Position > -1)
				{
					CustomSubEntity customSubEntity = this.CurrentCurrencyManager.Current as CustomSubEntity;

					if (customSubEntity != null && this.CustomFieldDescriptor != null)
					{
						this.Checked = Parser.GetBoolValue(this.CustomFieldDescriptor.GetValue(customSubEntity));
					}
				}
			}
			catch (Exception)
			{
			}
			finally
			{
				isLoading = false;
			}
		}

		#endregion

		#region CurrentCurrencyManager

		/// <summary>
		/// Get CurrentCurrencyManager of a certain CustomEntityList.
		/// </summary>
		private CurrencyManager CurrentCurrencyManager
		{
			get
			{
				try
				{
					if (this.CustomEntityList != null)
					{
						if (this.currentCurrencyManager != null)
						{
							this.currentCurrencyManager.ItemChanged -= new ItemChangedEventHandler(CurrentCurrencyManager_ItemChanged);
							this.currentCurrencyManager.PositionChanged -= new EventHandler(CurrentCurrencyManager_PositionChanged);
						}

						if (this.BindingContext != null)
						{
							// Every read fetches the manager from BindingContext again, so the
							// handlers are detached from the previous one first; otherwise each
							// access would add another subscription and reload the value once more
							// per change.
							this.currentCurrencyManager = this.BindingContext[this.CustomEntityList] as CurrencyManager;
							this.currentCurrencyManager.ItemChanged += new ItemChangedEventHandler(CurrentCurrencyManager_ItemChanged);
							this.currentCurrencyManager.PositionChanged += new EventHandler(CurrentCurrencyManager_PositionChanged);
						}

						return this.currentCurrencyManager;
					}
				}
				catch (Exception ex)
				{
					MessageBox.Show(ex.ToString());
				}

				return null;
			}
		}

		#endregion

		#region CurrentCurrencyManager_ItemChanged

		/// <summary>
		/// Handles ItemChanged event of CurrentCurrencyManager.
		/// </summary>
		/// <param name="sender">The source of the event.</param>
		/// <param name="e">Event data.</param>
		private void CurrentCurrencyManager_ItemChanged(object sender, ItemChangedEventArgs e)
		{
			SetCurrentPositionOnCustomEntityList();
		}

		#endregion

		#region CurrentCurrencyManager_PositionChanged

		/// <summary>
		/// Handles PositionChanged event of CurrentCurrencyManager.
		/// </summary>
		/// <param name="sender">The source of the event.</param>
		/// <param name="e">Event data.</param>
		private void CurrentCurrencyManager_PositionChanged(object sender, EventArgs e)
		{
			SetCurrentPositionOnCustomEntityList();
		}

		#endregion

		#region OnCheckedChanged

		/// <summary>
		/// This method overrides the OnCheckedChanged method from CheckBox class.
		/// </summary>
		/// <param name="e">Event data.</param>
		protected override void OnCheckedChanged(EventArgs e)
		{
			base.OnCheckedChanged(e);

			if (isLoading)
			{
				return;
			}

			// Without a field, or with a read-only one, a click changes only the checkbox and
			// nothing is stored.
			if (this.CustomFieldDescriptor == null || this.CustomFieldDescriptor.IsReadOnly)
			{
				return;
			}

			if (this.CurrentCurrencyManager == null)
			{
				return;
			}

			try
			{
				CustomSubEntity customSubEntity = this.CurrentCurrencyManager.Current as CustomSubEntity;

				this.CustomFieldDescriptor.SetValue(customSubEntity, this.Checked);

				isDirty = false;
			}
			catch (Exception)
			{
			}
		}

		#endregion

		#region Properties
		#region CustomEntityList

		/// <summary>
		/// Gets or sets CustomEntityList.
		/// </summary>
		public CustomEntityList<CustomSubEntity> CustomEntityList
		{
			get
			{
				return this.customEntityList;
			}
			set
			{
				this.customEntityList = value;
			}
		}

		private CustomEntityList<CustomSubEntity> customEntityList;

		#endregion

		#region CustomFieldDescriptor

		/// <summary>
		/// Gets or sets PropertyDescriptor.
		/// </summary>
		public PropertyDescriptor CustomFieldDescriptor
		{
			get
			{
				return this.customFieldDescriptor;
			}
			set
			{
				try
				{
					if (value != null)
					{
						this.customFieldDescriptor = value;
						this.Text = "Checkbox: no custom field assigned";

						// A read-only field leaves Enabled as it was rather than disabling it.
						if (!value.IsReadOnly)
						{
							this.Enabled = true;
						}
					}
					else
					{
						this.customFieldDescriptor = null;
						this.Text = null;

						// In design mode the control stays enabled so it can still be handled in
						// the designer.
						if (!this.DesignMode)
						{
							this.Enabled = false;
						}
					}
				}
				catch (Exception)
				{
				}

			}
		}

		private PropertyDescriptor customFieldDescriptor;

		#endregion

		#endregion

		#region SetPosition

		/// <summary>
		/// Set position to this control.
		/// </summary>
		/// <param name="customSubEntity">Custom sub entity.</param>
		public void SetPosition(CustomSubEntity customSubEntity)
		{
			if (this.CustomEntityList == null)
			{
				return;
			}

			int index;
			int count = this.CustomEntityList.Count - 1;

			for (index = 0; index <= count; index++)
			{
				if (this.CustomEntityList[index] == customSubEntity)
				{
					// Position is compared with == and the loop does not stop at a match. If the
					// entity is not in the list, position and value stay as they were.
					this.CurrentCurrencyManager.Position = index;
					// PositionChanged fires only when the index actually changes, so reloading
					// here also covers selecting the row that is already current.
					SetCurrentPositionOnCustomEntityList();
				}
			}
		}

		#endregion
		#endregion
	}

	#endregion
}
