/*
 * Hosts one UltraScreen control in a window and passes the screen, table, metadata, sub-entity
 * list and record index into it. The data constructor loads any stored layout XML through
 * Deserialize, then applies the list and index. In edit mode, loading opens a FieldChooser seeded
 * with the fields and relationships the control uses. Closing runs the control's close handling
 * and releases the chooser and list. Resizing writes the window size back to the screen and widens
 * the first tab.
 */
using Act.Data;
using Act.Framework.CustomEntities;
using TeldaFen.Grid.Layout;
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace TeldaFen.Grid
{
    public partial class UltraScreenForm : Form
    {
        /// <summary>
        /// Name searched for on resize; the first match is cast to TabListControl, so such a
        /// control must exist under the screen's UltraScreen.
        /// </summary>
        private const String TabListControlName = "TABLIST_CONTROL_NAME";

        private MetaDataManager metadataManager;
        private CustomTable customTable;
        private Layout.Screen screen;
        private CustomEntityList<CustomSubEntity> subEntityList;
        private Int32 index;
        private FieldChooser fieldChooser;
        private bool isNew;
        /// <summary>
        /// Set by Deserialize; still false inside the constructor, so a non-null stored layout is
        /// always read there.
        /// </summary>
        private bool deserialized;

        public UltraScreenForm()
        {
            InitializeComponent();

            return;
        }

        public UltraScreenForm(MetaDataManager metadata, Layout.Screen screen, CustomTable table, CustomEntityList<CustomSubEntity> subEntityList, Int32 index)
        {
            metadataManager = metadata;
            this.screen = screen;
            customTable = table;

            this.subEntityList = subEntityList;
            this.index = index;

            InitializeComponent();
            // The screen must be non-null here because its Name is read.
            this.Text = screen.Name;

            ultraScreen1.Screen = screen;
            ultraScreen1.CustomTable = customTable;
            ultraScreen1.MetadataManager = metadataManager;
            if (!this.deserialized)
            {
                if (ultraScreen1.Screen != null && ultraScreen1.Screen.UltraScreenXML != null)
                {
                    Deserialize(ultraScreen1.Screen.UltraScreenXML);
                }
            }
            // The sub-entity list and index are applied only after any stored layout has been
            // loaded.
            ultraScreen1.SubEntityList = subEntityList;
            ultraScreen1.Index = index;
        }

        public FieldChooser FieldChooser
        { get { return fieldChooser; } }

        public void SetSubEntityList(CustomEntityList<CustomSubEntity> subents)
        {
            subEntityList = subents;
            ultraScreen1.SubEntityList = subents;
        }
        public void SetIndex(Int32 index)
        {
            this.index = index;
            ultraScreen1.Index = index;

        }
        public bool IsNew
        {
            get { return isNew; }
            set { isNew = value; }
        }

        public Boolean EditMode
        {
            get
            {
                return ultraScreen1.EditMode;
            }
            set
            {
                ultraScreen1.EditMode = value;
            }
        }

        private void UltraScreenForm_Load(Object _Sender, EventArgs _E)
        {
            if (EditMode)
            {
                if (fieldChooser == null)
                {
                    fieldChooser = new FieldChooser(customTable);
                }
                // The chooser is reused across loads, so its in-use fields and relationships are
                // refreshed each time.
                fieldChooser.SetFieldsInUse(ultraScreen1.FieldsInUse, ultraScreen1.RelationshipsInUse);
                fieldChooser.Show(this);
                // Places the chooser one pixel inside the working area's right edge; for example,
                // a right edge of 1920 and a width of 300 give a Left of 1619.
                fieldChooser.Left = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Right - fieldChooser.Width - 1;
                fieldChooser.Top = 100;
            }
            else
            {
                if (fieldChooser != null)
                {
                    fieldChooser.Hide();
                }
            }
        }

        private void UltraScreenForm_Closed(Object _Sender, EventArgs _E)
        {
            // A close that did not come through the control's close button still runs that
            // handler, with a null sender and null arguments.
            if (!ultraScreen1.CloseButtonClicked)
            {
                ultraScreen1.CloseButton_Click(null, null);
            }
            // The chooser is closed, disposed and cleared, so a later load builds a new one.
            if (fieldChooser != null)
            {
                fieldChooser.Close();
                fieldChooser.Dispose();
                fieldChooser = null;
            }
            subEntityList = null;
            ultraScreen1.SubEntityList = null;
        }

        public void Serialize()
        {
            ultraScreen1.Serialize();
        }

        public void Deserialize(String xml)
        {
            ultraScreen1.Deserialize(xml);
            this.deserialized = true;
        }

        private void UltraScreenForm_Resize(Object _Sender, EventArgs _E)
        {
            // Skips resizes while there is no screen or the form is hidden.
            if (screen == null || !this.Visible)
            {
                return;
            }
            screen.ScreenWidth = this.Width;
            screen.ScreenHeight = this.Height;

            // Find searches child controls recursively; indexing the first result throws if no
            // match exists.
            List<TabControl> tabs = ((TabListControl)screen.UltraScreen.Controls.Find(TabListControlName, true)[0]).Tabs;
            if (tabs != null && tabs.Count > 0)
            {
                // Keeps the first tab 20 pixels narrower than the window; for example, a width of
                // 659 gives 639.
                tabs[0].Width = this.Width - 20;
            }
        }
    }
}
