/*
 * Builds a WinForms panel that lists imported custom tables in a tree and offers a Define Fields
 * link. Tables_Load clears the tree and rebuilds it from MetadataManager.CTM.CustomTables, and Add
 * follows each table's parent relationships to nest its child tables. The link opens a
 * DefineFields dialog and reloads the tree unless the dialog was cancelled. Right-clicking a node
 * selects it and shows a "Go to..." menu, which raises a GoToNode action carrying the node's text.
 */
using TeldaFen.Grid.Properties;

using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Resources;
using System.Windows.Forms;

using Infragistics.Win;
using Infragistics.Win.UltraWinExplorerBar;

namespace TeldaFen.Grid
{
  public class Tables : BaseEntityManagerPanel
  {
    private System.ComponentModel.IContainer components;

    #region Infragistics Controls
    internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar ultraExplorerBar1;
    internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl ultraExplorerBarContainerControl5;
    private System.Windows.Forms.LinkLabel _lnkDefineFields;
    internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl ultraExplorerBarContainerControl4;
    /// <summary>
    /// Backing field for the tree. Tables_Load fills it, and the treeTables property keeps its
    /// MouseUp handler attached to whichever tree is assigned.
    /// </summary>
    private Infragistics.Win.UltraWinTree.UltraTree _treeTables;
    internal System.Windows.Forms.Label label1;
    internal System.Windows.Forms.Label label2;
    #endregion

    /// <summary>
    /// 加载事件
    /// </summary>
    /// <param name="sender"></param>
    /// <param name="e"></param>
    private void Tables_Load(object sender, EventArgs e)
    {
      Infragistics.Win.UltraWinTree.UltraTreeNode imported = null;

      // Clearing first makes each call a full rebuild, which is what the Define Fields handler
      // relies on when it calls this method with null arguments.
      treeTables.Nodes.Clear();

      imported = treeTables.Nodes.Add("Imported Tables", "Imported Tables");

      imported.LeftImages.Add(Resources.TableRoot);

      // Each table is added directly under the root, so a table that is also a relationship child
      // appears both at the top level and under its parent.
      foreach (CustomTable customTable in MetadataManager.CTM.CustomTables)
      {
        Add(customTable, imported, "Imported Tables", 1);
      }

      imported.Expanded = true;

      imported.ExpandAll();
    }

    /// <summary>
    /// 添加节点（自定义）
    /// </summary>
    /// <param name="customTable"></param>
    /// <param name="node"></param>
    /// <param name="hierarchy"></param>
    /// <param name="level"></param>
    void Add(CustomTable customTable, Infragistics.Win.UltraWinTree.UltraTreeNode node, string hierarchy, int level)
    {
      Infragistics.Win.UltraWinTree.UltraTreeNode current = null;

      // The node key is the path of display names from the root. For example, table Orders gives
      // "Imported Tables Orders", and its child Lines gives "Imported Tables Orders Lines".
      hierarchy = hierarchy + " " + customTable.DisplayName;

      current = node.Nodes.Add(hierarchy, customTable.DisplayName);
      current.LeftImages.Add(Resources.Table);

      foreach (Relationship item in customTable.Relationships)
      {
        // An exception on one relationship, including one raised deeper in a recursive call, ends
        // only that branch, and the loop moves on to the next relationship.
        try
        {

          if (item.ParentTable == customTable)
          {
            // Top-level tables start at level 1, so nesting stops at level 10, which also ends any
            // cycle between related tables.
            if (level < 10)
            {
              Add(item.ChildTable, current, hierarchy, level + 1);
            }
          }
        }
        catch (Exception)
        {
        }
      }
    }

    /// <summary>
    /// 定义字段
    /// </summary>
    /// <param name="sender"></param>
    /// <param name="e"></param>
    private void lnkDefineFields_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
    {
      DefineFields f = new DefineFields(this.MetadataManager);

      f.ShowDialog();

      // The cancel flag is read before the dialog is disposed, and the tree is rebuilt only when
      // the dialog was not cancelled.
      bool isCancel = f.isCancel;

      f.Dispose();

      if (!isCancel)
      {
        Tables_Load(null, null);
      }
    }

    /// <summary>
    /// 鼠标右键菜单命令单击
    /// </summary>
    /// <param name="sender"></param>
    /// <param name="e"></param>
    private void OnMouseCommandClick(object sender, EventArgs e)
    {
      // This depends on the MouseUp handler having selected the clicked node. It sends the node's
      // display text, not its hierarchy key.
      onActionOccured(this, new ActionOccuredEventArgs(ActionOccuredEventArgs.Actions.GoToNode, new string[] { this.treeTables.SelectedNodes[0].Text }));
    }

    /// <summary>
    /// 鼠标右键菜单单击事件
    /// </summary>
    /// <param name="sender"></param>
    /// <param name="e"></param>
    private void ImportedTables_MouseUp(object sender, MouseEventArgs e)
    {
      Infragistics.Win.UltraWinTree.UltraTreeNode ultraNode = null;

      if (e.Button == MouseButtons.Right)
      {
        // If no node lies under the cursor, the result is null and no menu appears. A new menu is
        // built on each right-click.
        ultraNode = (Infragistics.Win.UltraWinTree.UltraTreeNode)this.treeTables.GetNodeFromPoint(e.X, e.Y);

        if (ultraNode != null)
        {
          ultraNode.Selected = true;

          ContextMenu cmMetadata = new ContextMenu();

          cmMetadata.MenuItems.Add("Go to...", new EventHandler(this.OnMouseCommandClick));

          cmMetadata.Show(treeTables, e.Location);
        }
      }

    }

    [System.Diagnostics.DebuggerNonUserCode()]
    protected override void Dispose(bool disposing)
    {
      try
      {
        if (disposing && (components != null))
        {
          components.Dispose();
        }
      }
      finally
      {
        // The base class is disposed even if disposing the components throws.
        base.Dispose(disposing);
      }
    }
    #region Component Designer generated code
    /// <summary>
    /// Designer layout code: two explorer bar groups, Fields and Tables, each hosting one
    /// container. Each group's ContainerHeight (78 and 186) matches its container's height.
    /// </summary>
    [System.Diagnostics.DebuggerStepThrough()]
    private void InitializeComponent()
    {
      System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Tables));
      Infragistics.Win.Appearance barAppearance = new Infragistics.Win.Appearance();
      Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup groupFields = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
      Infragistics.Win.Appearance fieldsActiveAppearance = new Infragistics.Win.Appearance();
      Infragistics.Win.Appearance fieldsAppearance = new Infragistics.Win.Appearance();
      Infragistics.Win.Appearance fieldsHeaderAppearance = new Infragistics.Win.Appearance();
      Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup groupTable = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
      Infragistics.Win.Appearance tableActiveAppearance = new Infragistics.Win.Appearance();
      Infragistics.Win.Appearance tableAppearance = new Infragistics.Win.Appearance();
      Infragistics.Win.Appearance tableHeaderAppearance = new Infragistics.Win.Appearance();
      this.ultraExplorerBarContainerControl5 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
      this.label2 = new System.Windows.Forms.Label();
      this._lnkDefineFields = new System.Windows.Forms.LinkLabel();
      this.ultraExplorerBarContainerControl4 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
      this._treeTables = new Infragistics.Win.UltraWinTree.UltraTree();
      this.label1 = new System.Windows.Forms.Label();
      this.ultraExplorerBar1 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar();
      this.ultraExplorerBarContainerControl5.SuspendLayout();
      this.ultraExplorerBarContainerControl4.SuspendLayout();
      ((System.ComponentModel.ISupportInitialize)(this._treeTables)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this.ultraExplorerBar1)).BeginInit();
      this.ultraExplorerBar1.SuspendLayout();
      this.SuspendLayout();
      //
      // ultraExplorerBarContainerControl5
      //
      this.ultraExplorerBarContainerControl5.AutoSize = true;
      this.ultraExplorerBarContainerControl5.Controls.Add(this.label2);
      this.ultraExplorerBarContainerControl5.Controls.Add(this._lnkDefineFields);
      this.ultraExplorerBarContainerControl5.Location = new System.Drawing.Point(28, 49);
      this.ultraExplorerBarContainerControl5.Name = "ultraExplorerBarContainerControl5";
      this.ultraExplorerBarContainerControl5.Size = new System.Drawing.Size(719, 78);
      this.ultraExplorerBarContainerControl5.TabIndex = 1;
      //
      // label2
      //
      this.label2.BackColor = System.Drawing.Color.Transparent;
      this.label2.Location = new System.Drawing.Point(3, 0);
      this.label2.Name = "label2";
      this.label2.Size = new System.Drawing.Size(696, 55);
      this.label2.TabIndex = 1;
      this.label2.Text = resources.GetString("label2.Text");
      //
      // lnkDefineFields
      //
      this._lnkDefineFields.BackColor = System.Drawing.Color.Transparent;
      this._lnkDefineFields.Image = Resources.DefineFields;
      this._lnkDefineFields.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
      this._lnkDefineFields.Location = new System.Drawing.Point(3, 55);
      this._lnkDefineFields.Name = "lnkDefineFields";
      this._lnkDefineFields.Size = new System.Drawing.Size(164, 23);
      this._lnkDefineFields.TabIndex = 0;
      this._lnkDefineFields.TabStop = true;
      this._lnkDefineFields.Text = "Define Fields";
      this._lnkDefineFields.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
      this._lnkDefineFields.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.lnkDefineFields_LinkClicked);
      //
      // ultraExplorerBarContainerControl4
      //
      this.ultraExplorerBarContainerControl4.AutoSize = true;
      this.ultraExplorerBarContainerControl4.Controls.Add(this._treeTables);
      this.ultraExplorerBarContainerControl4.Controls.Add(this.label1);
      this.ultraExplorerBarContainerControl4.Location = new System.Drawing.Point(28, 186);
      this.ultraExplorerBarContainerControl4.Name = "ultraExplorerBarContainerControl4";
      this.ultraExplorerBarContainerControl4.Size = new System.Drawing.Size(719, 186);
      this.ultraExplorerBarContainerControl4.TabIndex = 2;
      //
      // ImportedTables
      //
      this._treeTables.Location = new System.Drawing.Point(6, 16);
      this._treeTables.Name = "ImportedTables";
      this._treeTables.Size = new System.Drawing.Size(267, 167);
      this._treeTables.TabIndex = 0;
      this._treeTables.MouseUp += new System.Windows.Forms.MouseEventHandler(this.ImportedTables_MouseUp);
      //
      // label1
      //
      this.label1.AutoSize = true;
      this.label1.BackColor = System.Drawing.Color.Transparent;
      this.label1.Location = new System.Drawing.Point(6, 0);
      this.label1.Name = "label1";
      this.label1.Size = new System.Drawing.Size(264, 13);
      this.label1.TabIndex = 1;
      this.label1.Text = "eportPro User-Defined Tables(type  a new table name at the end of a list)";
      //
      // ultraExplorerBar1
      //
      barAppearance.BackColor = System.Drawing.Color.White;
      barAppearance.BackColor2 = System.Drawing.Color.White;
      this.ultraExplorerBar1.Appearance = barAppearance;
      this.ultraExplorerBar1.Controls.Add(this.ultraExplorerBarContainerControl5);
      this.ultraExplorerBar1.Controls.Add(this.ultraExplorerBarContainerControl4);
      this.ultraExplorerBar1.Dock = System.Windows.Forms.DockStyle.Fill;
      groupFields.Container = this.ultraExplorerBarContainerControl5;
      fieldsActiveAppearance.BackColor = System.Drawing.Color.FromArgb(234, 234, 234);
      groupFields.Settings.AppearancesSmall.ActiveAppearance = fieldsActiveAppearance;
      fieldsAppearance.BackColor = System.Drawing.Color.FromArgb(234, 234, 234);
      groupFields.Settings.AppearancesSmall.Appearance = fieldsAppearance;
      fieldsHeaderAppearance.BackColor = System.Drawing.Color.Gainsboro;
      fieldsHeaderAppearance.BackColor2 = System.Drawing.Color.LightGray;
      fieldsHeaderAppearance.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
      groupFields.Settings.AppearancesSmall.HeaderAppearance = fieldsHeaderAppearance;
      groupFields.Settings.ContainerHeight = 78;
      groupFields.Text = "Fields";
      groupTable.Container = this.ultraExplorerBarContainerControl4;
      tableActiveAppearance.BackColor = System.Drawing.Color.FromArgb(234, 234, 234);
      groupTable.Settings.AppearancesSmall.ActiveAppearance = tableActiveAppearance;
      tableAppearance.BackColor = System.Drawing.Color.FromArgb(234, 234, 234);
      groupTable.Settings.AppearancesSmall.Appearance = tableAppearance;
      tableHeaderAppearance.BackColor = System.Drawing.Color.Gainsboro;
      tableHeaderAppearance.BackColor2 = System.Drawing.Color.LightGray;
      tableHeaderAppearance.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
      groupTable.Settings.AppearancesSmall.HeaderAppearance = tableHeaderAppearance;
      groupTable.Settings.ContainerHeight = 186;
      groupTable.Text = "Tables";
      this.ultraExplorerBar1.Groups.AddRange(new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup[] { groupFields, groupTable });
      this.ultraExplorerBar1.GroupSettings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ControlContainer;
      this.ultraExplorerBar1.Location = new System.Drawing.Point(0, 0);
      this.ultraExplorerBar1.Name = "ultraExplorerBar1";
      this.ultraExplorerBar1.Size = new System.Drawing.Size(768, 566);
      this.ultraExplorerBar1.TabIndex = 1;
      this.ultraExplorerBar1.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
      //
      // Tables
      //
      this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
      this.Controls.Add(this.ultraExplorerBar1);
      this.Name = "Imported Tables";
      this.Size = new System.Drawing.Size(768, 566);
      this.Load += new System.EventHandler(this.Tables_Load);
      this.ultraExplorerBarContainerControl5.ResumeLayout(false);
      this.ultraExplorerBarContainerControl4.ResumeLayout(false);
      this.ultraExplorerBarContainerControl4.PerformLayout();
      ((System.ComponentModel.ISupportInitialize)(this._treeTables)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this.ultraExplorerBar1)).EndInit();
      this.ultraExplorerBar1.ResumeLayout(false);
      this.ultraExplorerBar1.PerformLayout();
      this.ResumeLayout(false);
    }
    #endregion


    internal System.Windows.Forms.LinkLabel lnkDefineFields
    {
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
      get
      {
        return _lnkDefineFields;
      }
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
      set
      {
        // The click handler is moved from the old link to the new one, so exactly one link stays
        // wired. Both accessors lock on the instance.
        if (_lnkDefineFields != null)
        {
          _lnkDefineFields.LinkClicked -= lnkDefineFields_LinkClicked;
        }
        _lnkDefineFields = value;
        if (_lnkDefineFields != null)
        {
          _lnkDefineFields.LinkClicked += lnkDefineFields_LinkClicked;
        }
      }
    }

    internal Infragistics.Win.UltraWinTree.UltraTree treeTables
    {
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
      get
      {
        return _treeTables;
      }
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
      set
      {
        // The MouseUp handler moves from the old tree to the new one in the same way as for the
        // link.
        if (_treeTables != null)
        {
          _treeTables.MouseUp -= ImportedTables_MouseUp;
        }
        _treeTables = value;
        if (_treeTables != null)
        {
          _treeTables.MouseUp += ImportedTables_MouseUp;
        }
      }
    }
  }
}
