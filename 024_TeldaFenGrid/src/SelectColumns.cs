namespace TeldaFen.Grid
{
    using System;
    using System.Collections.Generic;
    using System.Collections;
    using System.Linq;
    using System.Windows.Forms;
    using System.ComponentModel;

    using Infragistics.Win.UltraWinExplorerBar;
    using Infragistics.Win;
    using Infragistics.Shared;

    /// <summary>
    /// Dialog to select columns from an view to add back into a filter profile
    /// </summary>
    public partial class SelectColumns : BaseDialog
    {

        #region Private Variable

        /// <summary>
        /// Set by the CustomTable setter. The SelectedFields setter looks fields up in the groups
        /// built from it, so CustomTable must be assigned first.
        /// </summary>
        private CustomTable customTable = null;
        /// <summary>
        /// Holds the columns last passed to SelectedFields. For fields that are still listed, the
        /// getter returns these same GridColumn objects, so their width and sort settings carry
        /// over.
        /// </summary>
        private List<GridColumn> fields = null;

        #endregion

        #region Public Proeprties

        /// <summary>
        /// Gets or sets the custom table
        /// </summary>
        public CustomTable CustomTable
        {
            get 
            {
                return this.customTable;
            }
            // Builds one explorer-bar group per ParentEntityName. Groups are added to lstColumns
            // without clearing it first.
            set
            {
                this.customTable = value;

                // Create an hash table
                Hashtable hash = new Hashtable();
                // Hashtable rejects a null key, so every field needs a ParentEntityName. Hashtable
                // enumeration order is unspecified, so groups are not added alphabetically or in
                // order of first appearance.
                foreach (FieldClass field in this.CustomTable.FieldDescriptors)
                {
                    if (hash.ContainsKey(field.ParentEntityName))
                    {
                        // If the has already contains the key, just add it to the hash table
                        ((ArrayList)hash[field.ParentEntityName]).Add(field);
                    }
                    else
                    {
                        // if it doesn't contain the array yet, add the array along with this key
                        hash.Add(field.ParentEntityName, new ArrayList());
                        ((ArrayList)hash[field.ParentEntityName]).Add(field);
                    }
                }

                // Go through the hash table and add each category to the category list
                foreach (string category in hash.Keys)
                {
                    // The group is added only after all its items are built. A failure shows the
                    // error and leaves that entity out, while the other groups still load.
                    try
                    {
                        UltraExplorerBarGroup entityGroup = new UltraExplorerBarGroup();
                        // The key is the entity name. SelectedFields and btnMoveLeft_Click find
                        // groups by ParentEntityName, so the two must match exactly.
                        entityGroup.Key = category;
                        entityGroup.Text = category;

                        // Get the list of those columns on this tab
                        List<FieldClass> fieldList = ((ArrayList)hash[category]).Cast<FieldClass>().ToList().OrderBy(p => p.DisplayName).ToList();

                        foreach (FieldClass fc in fieldList)
                        {
                            UltraExplorerBarItem item = new UltraExplorerBarItem();
                            item.Text = fc.DisplayName;
                            // The item key is the display name, which the SelectedFields setter
                            // uses to find a field within its group.
                            item.Key = fc.DisplayName;
                            // The Tag carries the FieldClass instance itself, which the
                            // SelectedFields getter compares by reference.
                            item.Tag = fc;
                            entityGroup.Items.Add(item);
                        }

                        // Collapse every group but the one of the table itself
                        if ((category ?? "") != (this.CustomTable.DisplayName ?? ""))
                        {
                            entityGroup.Expanded = false;
                        }


                        this.lstColumns.Groups.Add(entityGroup);
                    }
                    catch (Exception err)
                    {
                        MessageBox.Show(SharedStringsRepository.ErrorMessage89064 + err.ToString(), AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                }
            }
        }

        /// <summary>
        /// Gets or sets the selected fields
        /// </summary>
        public List<GridColumn> SelectedFields
        {
            // Returns one entry per listed field, in the order shown in lstSelectedFields.
            get
            {
                // Create a fields to store all the fields
                List<GridColumn> fields = new List<GridColumn>();

                // Go through each item in the list box and add it in the fields list
                foreach (ListViewItem item in this.lstSelectedFields.Items)
                {
                    // Pull aout teh filed from the tag
                    bool tracker = false;
                    // List items carry the instances from CustomTable.FieldDescriptors. A
                    // passed-in column keeps its settings only if its Field is that very instance;
                    // an equal but distinct object gets a default column.
                    FieldClass field = (FieldClass)item.Tag;

                    // Check the current filter to see if it has the widths, sorts, etc for the columns
                    foreach (GridColumn gridColumn in this.fields ?? new List<GridColumn>())
                    {
                        // If it matches, just add the gridcolumn from the filter view because it has all of the valid details
                        if ((object)field == (object)gridColumn.Field)
                        {
                            // There is no break here, so if several passed-in columns share one
                            // field object, each of them is returned.
                            fields.Add(gridColumn);
                            tracker = true;
                        }
                    }

                    // If one doesn't exist matching the field, just create a default
                    if (!tracker)
                    {
                        // A field with no matching column gets width 100 and no sort.
                        fields.Add(new GridColumn((FieldClass)item.Tag, 100, GridColumn.SortIndicator.None, ""));
                    }
                }
                return fields;
            }
            // Clearing lstSelectedFields does not put earlier entries back into lstColumns.
            set
            {
                // set the current fields to the fields passed in
                this.fields = value;

                // Clear the control
                this.lstSelectedFields.Items.Clear();

                // With null, the list stays empty and this.fields is null.
                if (value == null)
                {
                    return;
                }

                // Go through each field in the fields collection that was passed in
                foreach (GridColumn d in value)
                {
                    // If it is the dev field, skip it
                    if (d.Field == null)
                    {
                        // Columns without a Field never enter the list, so the getter never
                        // returns them.
                        continue;
                    }

                    string category = d.Field.ParentEntityName;

                    // A missing group or display name throws here and is ignored, so that column's
                    // field is not checked.
                    try
                    {
                        // Set the checked to true for those that were defined
                        this.lstColumns.Groups[category].Items[d.Field.DisplayName].Checked = true;
                    }
                    catch
                    {
                    }

                    // Check if the checked item exists
                    if (this.lstColumns.CheckedItem != null)
                    {
                        // Get the field from the tag
                        FieldClass field = (FieldClass)this.lstColumns.CheckedItem.Tag;

                        string categoryToDisplay = field.ParentEntityName;

                        // Create the item
                        ListViewItem listViewItem;
                        // Names containing StringResource8588 are shown as they are. Other names
                        // get the entity name appended between StringResource122 and
                        // StringResource130.
                        if (field.DisplayName.Contains(SharedStringsRepository.StringResource8588))
                        {
                            listViewItem = this.lstSelectedFields.Items.Add(field.DisplayName);
                        }
                        else
                        {
                            listViewItem = this.lstSelectedFields.Items.Add(field.DisplayName + SharedStringsRepository.StringResource122 + categoryToDisplay + SharedStringsRepository.StringResource130);
                        }

                        // The getter reads the field back from the Tag, so the text shown may
                        // differ from DisplayName.
                        listViewItem.Tag = field;

                        try
                        {
                            // Remove the item
                            this.lstColumns.Groups[field.ParentEntityName].Items.Remove(this.lstColumns.CheckedItem);
                        }
                        catch
                        {

                        }
                    }
                }
            }
        }

        #endregion

        #region Button Events

        /// <summary>
        /// Moves all the selected items to the selected fields box
        /// </summary>
        /// <param name="sender">The object that invoked the event</param>
        /// <param name="e">The event arguments</param>
        private void btnMoveRight_Click(object sender, EventArgs e)
        {
            // Get all the selected items
            if (this.lstColumns.CheckedItem != null)
            {
                // Get the field from the tag
                FieldClass field = (FieldClass)this.lstColumns.CheckedItem.Tag;

                // Create the item
                ListViewItem item;
                // Moves only the bar's CheckedItem, one field per click.
                string category = field.ParentEntityName;
                // Same display rule as the SelectedFields setter.
                if (field.DisplayName.Contains(SharedStringsRepository.StringResource8588))
                {
                    item = this.lstSelectedFields.Items.Add(field.DisplayName);
                }
                else
                {
                    item = this.lstSelectedFields.Items.Add(field.DisplayName + SharedStringsRepository.StringResource122 + category + SharedStringsRepository.StringResource130);
                }

                item.Tag = field;

                try
                {
                    // Remove the item
                    this.lstColumns.Groups[field.ParentEntityName].Items.Remove(this.lstColumns.CheckedItem);
                }
                catch
                {

                }
            }
        }

        /// <summary>
        /// Moves all the selected items to the list to the available columns box
        /// </summary>
        /// <param name="sender">The object that invoked the event</param>
        /// <param name="e">The event argumnets</param>
        private void btnMoveLeft_Click(object sender, EventArgs e)
        {
            // Get all the selected items
            foreach (ListViewItem item in this.lstSelectedFields.SelectedItems)
            {
                // Get the field
                FieldClass field = (FieldClass)item.Tag;

                // Create the item for the control
                UltraExplorerBarItem eBarItem = new UltraExplorerBarItem();
                eBarItem.Text = field.DisplayName;
                // Keyed by display name again so later lookups find it. The item is appended at
                // the end of its group, not at its sorted position.
                eBarItem.Key = field.DisplayName;
                eBarItem.Tag = field;

                // Add the item to the control and then remove it from the other control
                this.lstColumns.Groups[field.ParentEntityName].Items.Add(eBarItem);

                // Remove the item
                this.lstSelectedFields.Items.Remove(item);
            }
        }

        /// <summary>
        /// Moves the selected field up one position
        /// </summary>
        /// <param name="sender">The object that fired the event</param>
        /// <param name="e">The event arguments</param>
        private void btnMoveUp_Click(object sender, EventArgs e)
        {
            // make sure one item is selected and make sure the selected item is in teh second item and above
            if (this.lstSelectedFields.SelectedItems.Count == 1 && this.lstSelectedFields.SelectedIndices[0] > 0)
            {
                // The index is read before Remove, so inserting at index - 1 afterwards puts the
                // item one slot higher. The guard above keeps that value at 0 or more.
                int selectedIndex = this.lstSelectedFields.SelectedIndices[0];

                ListViewItem item = (ListViewItem)this.lstSelectedFields.SelectedItems[0];

                this.lstSelectedFields.Items.Remove(item);
                this.lstSelectedFields.Items.Insert(selectedIndex - 1, item);
                // Focus returns to the button so it can be pressed again from the keyboard.
                this.btnMoveUp.Focus();
            }
        }

        /// <summary>
        /// Moves the currently selected item down one
        /// </summary>
        /// <param name="sender">The object that fired the event</param>
        /// <param name="e">The arguments</param>
        private void btnMoveDown_Click(object sender, EventArgs e)
        {
            // Make sure one item is selected and that the selected items is not the last item in the list
            if (this.lstSelectedFields.SelectedItems.Count == 1 && this.lstSelectedFields.SelectedIndices[0] < this.lstSelectedFields.Items.Count - 1)
            {
                // After Remove the list is one shorter, so index + 1 lands one slot lower. With 5
                // items, index 3 becomes Insert(4), an append. The guard keeps the index at most
                // Count - 2, so the insert stays in range.
                int selectedIndex = this.lstSelectedFields.SelectedIndices[0];

                ListViewItem item = (ListViewItem)this.lstSelectedFields.SelectedItems[0];

                this.lstSelectedFields.Items.Remove(item);
                this.lstSelectedFields.Items.Insert(selectedIndex + 1, item);
                this.btnMoveDown.Focus();
            }
        }

        #endregion

        #region Dialog Events

        /// <summary>
        /// Double Click event
        /// </summary>
        /// <param name="sender">The object that fired the event</param>
        /// <param name="e">The event arguments</param>
        private void lstSelectedFields_DoubleClick(object sender, EventArgs e)
        {
            // The handler uses neither sender nor e, so null is passed.
            this.btnMoveLeft_Click(null, null);
        }

        /// <summary>
        /// Double Click event for the list of items
        /// </summary>
        /// <param name="sender">The sender of the invent</param>
        /// <param name="e">The event arguments</param>
        private void lstColumns_ItemDoubleClick(object sender, ItemEventArgs e)
        {
            // Moves the bar's CheckedItem, not e.Item from this event.
            this.btnMoveRight_Click(null, null);
        }

        /// <summary>
        /// Key press event for the list of available columns
        /// </summary>
        /// <param name="sender">The object that fired the event</param>
        /// <param name="e">The event argumnets</param>
        private void lstColumns_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Only the checked item's group is searched. With nothing checked, CheckedItem is null
            // and the exception is swallowed, so the key press does nothing.
            try
            {
                // Go through the items of the group holding the checked item
                foreach (UltraExplorerBarItem item in this.lstColumns.CheckedItem.Group.Items)
                {
                    // Check the first matching item
                    if (item.Text.ToLower().StartsWith(Parser.GetString(e.KeyChar).ToLower()))
                    {
                        // The first match in group order wins, even the item already checked, so
                        // repeated presses of one letter do not move on. Only the item text is
                        // lowercased before comparing.
                        this.lstColumns.CheckedItem.Checked = false;
                        item.Checked = true;
                        item.Active = true;
                        item.EnsureItemInView();
                        break;
                    }
                }
            }
            catch(Exception)
            {
            }
        }
        #endregion
    }
}
