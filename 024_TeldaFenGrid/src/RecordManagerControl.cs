/*
 * Keeps a drop-down of users in step with the record manager of the current entity in a bound
 * custom entity list, in both directions. Assigning CustomEntityList fills the items with active
 * and pending users. The CurrencyManager taken from the BindingContext for that list reports
 * position and item changes, and each change selects the matching user. When the user picks an
 * entry, that user is written back as the current entity's record manager, while the
 * changingSelection flag stops programmatic selections from being written back. SetPosition moves
 * the bound list and then resyncs the selection.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;

using Act.Framework;
using Act.Framework.CustomEntities;
using Act.Framework.Users;
using Act.Shared;


using Act.UI.GroupCompanyPicker;
using TeldaFen.Licensing;

using ComponentList = Act.Framework.ComponentModel.ComponentList;

namespace TeldaFen.Grid
{
    public class RecordManagerControl :ComboBox
    {
        MetaDataManager m_MetadataManager;
        bool changingPosition = false;
        /// <summary>
        /// True only while onRecordManagerChanged sets SelectedItem itself; OnSelectedIndexChanged
        /// checks it so that this synced pick does not call SetRecordManager.
        /// </summary>
        bool changingSelection = false;
        CurrencyManager m_CurrencyManager;
        CustomEntityList<Act.Framework.CustomEntities.CustomSubEntity> customEntityList;

        [TypeConverter(typeof(Act.Framework.ComponentModel.ContactListComponentReferenceConverter))]
        [Category("Data")]
        public event Act.Shared.ComponentModel.EnterLeaveChangeEventHandler EnterLeaveChangeEventHandler;
        public RecordManagerControl(MetaDataManager c)
        {
            this.m_MetadataManager = c;
            // DropDownList lets the user choose only from the listed users, never type free text.
            this.DropDownStyle = ComboBoxStyle.DropDownList;
            this.Text = "";

           this.Visible = true;
        }
        public MetaDataManager MetadataManager
        {
            get { return m_MetadataManager; }
            set { m_MetadataManager = value; }
        }
  
        void onRecordManagerChanged()
        {
                changingPosition = false;
                changingSelection = true;

               
                try
                {
                    // Position is -1 when the list has no current item, so both checks guard the
                    // read of Current.
                    if (CurrencyManger.Count > 0 && CurrencyManger.Position > -1)
                    {
                        CustomSubEntity s = CurrencyManger.Current as CustomSubEntity;
                        if (s != null)
                            this.SelectedItem = MetadataManager.ActFwk.Users.GetUser(s.RecordManagerID);
                    }
                }
                catch (Exception e)
                {

                }
                finally
                {
                    // Reset in finally so that a failed lookup still lets later user picks write
                    // back.
                    changingSelection = false;
                }
            
        }

        /// <summary>
        /// Gets the CurrencyManager
        /// </summary>
        private CurrencyManager CurrencyManger
        {
            get
            {
                try
                {
                    if (CustomEntityList != null)
                    {
                        // This getter runs on every access, so handlers are removed from the
                        // previous manager before fetching again; when BindingContext returns the
                        // same manager, this keeps one subscription instead of adding another on
                        // each read.
                        if (m_CurrencyManager != null)
                        {
                            m_CurrencyManager.ItemChanged -=
                                new ItemChangedEventHandler(CurrencyManger_ItemChanged);
                            m_CurrencyManager.PositionChanged -= new EventHandler(CurrencyManger_PositionChanged);
                        }
                        if (this.BindingContext != null)
                        {
                            m_CurrencyManager =
                                this.BindingContext[CustomEntityList] as CurrencyManager;

                            if (m_CurrencyManager != null)
                            {
                                m_CurrencyManager.ItemChanged +=
                                    new ItemChangedEventHandler(CurrencyManger_ItemChanged);
                                m_CurrencyManager.PositionChanged += new EventHandler(CurrencyManger_PositionChanged);
                            }
                        }

                        return m_CurrencyManager;
                    }
                  
                    return null;
                }
                catch (Exception e)
                {
                    MessageBox.Show(e.ToString() );
                }
                return null;
            }
        }
        private void CurrencyManger_ItemChanged(object sender, ItemChangedEventArgs e)
        {
            onRecordManagerChanged();
        }
        /// <summary>
        /// Handles the position changed event for the bound list.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void CurrencyManger_PositionChanged(object sender, EventArgs e)
        {
            onRecordManagerChanged();
        }

        /// <summary>
        /// Handles the SelectedIndexChanged event of the Control.
        /// This gets called by the Binding.
        /// </summary>
        /// <param name="e"></param>
        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            base.OnSelectedIndexChanged(e);
           
            // Skip when the change came from onRecordManagerChanged; otherwise the synced
            // selection would be written straight back to the entity.
            if(changingSelection)return ;
         
            try
            {
                if (base.SelectedItem != null)
                {
                    (CurrencyManger.Current as CustomSubEntity).SetRecordManager((User)(this.SelectedItem));
                    changingPosition = false;
                }
            }
            catch (Exception ex)
            {
                
            }
        }

      

        public CustomEntityList<Act.Framework.CustomEntities.CustomSubEntity> CustomEntityList
        {
            get { return customEntityList; }
            set
            {
                customEntityList= value;

                // Items are rebuilt only when the framework is available; otherwise the earlier
                // items stay while the new list is still stored.
                if (MetadataManager.ActFwk != null)
                {
                    Items.Clear();
                    this.DisplayMember = "Name";
                    // Only Active and Pending users are offered, so a record manager with another
                    // status has no entry to select and the selection is left unchanged.
                    foreach (Act.Framework.Users.User u in MetadataManager.ActFwk.Users.Users)
                    {
                        if (u.Status == Act.Framework.Users.Status.Active || u.Status == Act.Framework.Users.Status.Pending )
                            Items.Add(u);
                    }
                }
            }
        }

        public void SetPosition(Act.Framework.CustomEntities.CustomSubEntity currentTrade, int position)
        {
            if (CurrencyManger != null)
            {
                // Position is set before syncing so that onRecordManagerChanged reads the new
                // current entity.
                CurrencyManger.Position = position;
                onRecordManagerChanged();
            }
        }


        public void SetPosition( Act.Framework.CustomEntities.CustomSubEntity c)
        {
            if (this.CustomEntityList == null) return;

            int index = 0;
            int lastIndex = this.CustomEntityList.Count - 1;

            if(c == null)return ;
            // Linear search comparing IDs as strings; for a three-entity list whose second entry
            // has the ID of c, the loop stops at index 1, sets Position to 1 and syncs the
            // selection. If no ID matches, nothing changes.
            while (index <= lastIndex)
            {
                string guid =((c != null) ? c.ID : Guid.Empty).ToString();
                if(guid == null)guid ="";
                if (guid ==  (CustomEntityList[index].ID).ToString())
                {
                    this.CurrencyManger.Position = index;
                    onRecordManagerChanged();
                    return;
                }

                index++;
            }
        }
    }
}
