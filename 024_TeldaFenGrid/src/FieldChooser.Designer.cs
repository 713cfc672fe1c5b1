using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Act.Framework;
using Act.Data;
using Act.Shared.Collections;
using Act.UI;
using Act.UI.Core;
using Act.UI.PickList;
using Act.Data.ActDb;
using Infragistics.Win.UltraWinExplorerBar;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win.UltraWinTree;
using Infragistics.Win;

namespace TeldaFen.Grid
{
	public partial class FieldChooser : Form
	{
		private CustomTable mCustomTable;

		private System.ComponentModel.IContainer components;

		private Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar _UltraExplorerBar1;

		internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar UltraExplorerBar1
		{
			[MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
			get
			{
				return _UltraExplorerBar1;
			}

			[MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
			set
			{
				if (_UltraExplorerBar1 != null)
				{
					_UltraExplorerBar1.ItemDragging -= UltraExplorerBar1_ItemDragging;
				}

				_UltraExplorerBar1 = value;
				if (_UltraExplorerBar1 != null)
				{
					_UltraExplorerBar1.ItemDragging += UltraExplorerBar1_ItemDragging;
				}
			}
		}

		[DebuggerNonUserCode]
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void Dispose(bool disposing)
		{
			try
			{
				if (disposing && components is object)
				{
					components.Dispose();
				}
			}
			finally
			{
				base.Dispose(disposing);
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public FieldChooser()
		{
			// This call is required by the Windows Form Designer.
			InitializeComponent();

			// Add any initialization after the InitializeComponent() call
			UltraExplorerBar1.Name = "List of Values";
		}

		[DebuggerStepThrough]
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void InitializeComponent()
		{
			this.UltraExplorerBar1 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar();
			((System.ComponentModel.ISupportInitialize)this.UltraExplorerBar1).BeginInit();
			this.SuspendLayout();
			// 
			// UltraExplorerBar1
			// 
			this.UltraExplorerBar1.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
			this.UltraExplorerBar1.ItemSettings.UseDefaultImage = Infragistics.Win.DefaultableBoolean.False;
			this.UltraExplorerBar1.Location = new System.Drawing.Point(12, 12);
			this.UltraExplorerBar1.Name = "UltraExplorerBar1";
			this.UltraExplorerBar1.Size = new System.Drawing.Size(344, 454);
			this.UltraExplorerBar1.Style = Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarStyle.VisualStudio2005Toolbox;
			this.UltraExplorerBar1.TabIndex = 0;
			this.UltraExplorerBar1.ViewStyle = Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarViewStyle.Office2007;
			// 
			// FieldChooser
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6f, 13f);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(368, 478);
			this.ControlBox = false;
			this.Controls.Add(this.UltraExplorerBar1);
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "FieldChooser";
			this.Text = "List of Values";
			((System.ComponentModel.ISupportInitialize)this.UltraExplorerBar1).EndInit();
			this.ResumeLayout(false);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public FieldChooser(CustomTable c) : this()
		{
			mCustomTable = c;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void SetFieldsInUse(List<FieldClass> fieldsInUse, List<Relationship> relationshipsInUse)
		{
			mFieldsInUse = fieldsInUse;
			UltraExplorerBar1.Groups.Clear();
			var boundEntities = new SortedDictionary<string, SortedDictionary<string, object>>();
			foreach (FieldClass f in mCustomTable.FieldDescriptors)
			{
				if (!boundEntities.ContainsKey(f.ParentEntityName))
				{
					boundEntities.Add(f.ParentEntityName, new SortedDictionary<string, object>());
				}
				SortedDictionary<string, object> thisGroup = boundEntities[f.ParentEntityName];
				if (!fieldsInUse.Contains(f))
				{
					if (f.DisplayName != "(No Selection)")
					{
						if (!thisGroup.ContainsKey(f.DisplayName))
						{
							thisGroup.Add(f.DisplayName, f);
						}
					}
				}

			}
			foreach (string entName in boundEntities.Keys)
			{
				bool isExpanded = false;
				if (entName.ToLower() == mCustomTable.DisplayName.ToLower())
				{
					isExpanded = true;
				}
				UltraExplorerBarGroup thisExpBarGroup = AddOrRetrieveGroup(entName, isExpanded);
				SortedDictionary<string, object> thisEntityList = boundEntities[entName];
				foreach (string fieldName in thisEntityList.Keys)
				{
					AddItem(thisExpBarGroup, thisEntityList[fieldName], fieldName);
				}
			}
			UltraExplorerBarGroup ebarFunctionsGroup = AddOrRetrieveGroup("List of Values", false);
			foreach (Relationship rel in mCustomTable.Relationships)
			{
				if (rel.ChildTableField is object)
				{
					if (rel.ParentTable.EntityName.ToLower() == mCustomTable.Name.ToLower())
					{
						if (!relationshipsInUse.Contains(rel))
						{
							AddItem(ebarFunctionsGroup, rel, rel.RelationshipName);
						}
					}
				}
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private UltraExplorerBarGroup AddOrRetrieveGroup(string groupName, bool isExpanded)
		{
			UltraExplorerBarGroup expBarGroup = default;
			expBarGroup = new UltraExplorerBarGroup();
			expBarGroup.Key = groupName;
			expBarGroup.Text = groupName;
			expBarGroup.Expanded = isExpanded;
			UltraExplorerBar1.Groups.Add(expBarGroup);
			return expBarGroup;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private UltraExplorerBarItem AddItem(UltraExplorerBarGroup group, object itemToCarryFields, string fieldName)
		{
			UltraExplorerBarItem bar;
			bar = new UltraExplorerBarItem();
			bar.Text = fieldName;
			bar.Key = fieldName;
			bar.Tag = itemToCarryFields;
			group.Items.Add(bar);
			return bar;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void AddItem(FieldClass fld)
		{
			string parentEntityName;
			parentEntityName = fld.ParentEntityName;
			string displayName;
			displayName = fld.DisplayName;
			foreach (UltraExplorerBarGroup expBarGroup in UltraExplorerBar1.Groups)
			{
				if ((expBarGroup.Key ?? "") == (parentEntityName ?? ""))
				{
					AddItem(expBarGroup, fld, displayName);
				}
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void AddItem(Relationship relship)
		{
			string relshipName;
			relshipName = relship.RelationshipName;
			foreach (UltraExplorerBarGroup expBarGroup in UltraExplorerBar1.Groups)
			{
				if ((string)expBarGroup.Key == "List of Values")
				{
					AddItem(expBarGroup, relship, relshipName);
				}
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void UltraExplorerBar1_ItemDragging(object sender, CancelableItemEventArgs e)
		{
			UltraExplorerBarItem eBarItem = (UltraExplorerBarItem)e.Item;
			DoDragDrop(eBarItem, DragDropEffects.Move);
		}
	}
}
