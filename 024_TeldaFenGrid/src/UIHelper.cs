/*
 * Connects custom tables to the host application's UI. It opens the schema-import and lookup
 * dialogs and shows a list form for each table as a host view, registering that view through
 * reflection on the host's non-public view and command-bar members. It adds and removes
 * "CSE_"-prefixed entries under the context menu "ContextMenu1" and buttons on the "bar1" bar. It
 * also opens a record in either a classic or an ultra screen form. Instance state is the metadata
 * manager given to the constructor plus a cache of list forms keyed by table name, while added
 * menu buttons are tracked in a static list that the removal methods consult and prune.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;

using Act.UI;
using Act.UI.Core;
using Act.Framework;
using Act.Framework.CustomEntities;
using Act.Framework.Entities;
using Act.Shared.Collections;
using Act.Shared.Diagnostics;

using TeldaFen.Grid.Layout;
using TeldaFen.Grid.Forms;

using DevComponents.DotNetBar;
using DevExpress.XtraEditors;

namespace TeldaFen.Grid
{
    public class UIHelper
    {
        /// <summary>
        /// Source of the host UI (ActUI), the custom table manager (CTM) and the layout-loaded flag
        /// used by OpenRecord.
        /// </summary>
        MetaDataManager	metadataManager     =   null;
        /// <summary>
        /// Maps table name to its TableList form; mnuCSEList fills it on the first call for a
        /// table, and later calls for that table reuse the same form.
        /// </summary>
        Hashtable       FormAgents          =   new Hashtable();

        /// <summary>
        /// Static, so it is shared by every UIHelper instance; holds only the buttons AddMenuItem
        /// actually placed in the context menu, so the RemoveMenuItem overloads and
        /// RemoveAllMenuItems act only on those.
        /// </summary>
        static ArrayList CommandBarControls = new ArrayList();

        public UIHelper(MetaDataManager mdm) 
        {
            metadataManager = mdm;
        }

        MetaDataManager MetadataManager
        {
            get
            {
                return metadataManager;
            }
        }

        public void ImportSchema()
        {
            ImportSchema("");
        }

        public void ImportSchema(string importFile)
        {
            ImportSchema ImpSchema = new ImportSchema(MetadataManager);
            ImpSchema.ImportFile = importFile;
            // Shown modally; the form is disposed explicitly afterwards because closing a dialog
            // shown with ShowDialog does not dispose it.
            ImpSchema.ShowDialog();
            ImpSchema.Dispose();
        }

        public void mnuCSELookup(string uniqueName)
        {
            Lookup frmLookup = new Lookup(MetadataManager);

            // The table name is the text after the last underscore, e.g. "CSE_Contacts_Projects"
            // gives "Projects"; with no underscore LastIndexOf returns -1, so the whole string is
            // used.
            string tableName = uniqueName.Substring(uniqueName.LastIndexOf("_") + 1);

            frmLookup.CustomTable = MetadataManager.CTM.get_CustomTable(tableName);

            // Owned by the host main window, so the lookup stays modal over it.
            frmLookup.ShowDialog(MetadataManager.ActUI);

            frmLookup.Dispose();
        }

        public void mnuCSEList(string uniqueName)
        {
            TeldaFen.Grid.Forms.TableList frmTableList;

            string tableName  =  uniqueName.Substring(uniqueName.LastIndexOf("_") + 1);

            try
            {
                // Searches all descendants of the host window by control name; Find returns an
                // empty array rather than null when nothing matches, which the Length checks below
                // handle.
                Control[] toolbar = (Control[])MetadataManager.ActUI.Controls.Find("ctrlNavigator1ToolStrip1", true);

                if (toolbar != null)
                {
                    Control tb = null;

                    if (toolbar.Length > 0)
                    {
                        tb = toolbar[0];
                    }

                    if (tb != null)
                    {
                        // The navigator button named after the table carries a navigator item in
                        // its Tag, and setting its Selected property through reflection marks that
                        // table in the navigator. Any failure in this block is only logged, so the
                        // list view still opens.
                        Control[] ctrls = (Control[])tb.Controls.Find(tableName, true);

                        if (ctrls != null)
                        {
                            if (ctrls.Length > 0)
                            {
                                object navigatorItem = ctrls[0].Tag;
                                PropertyInfo piSelected = navigatorItem.GetType().GetProperty("Selected");
                                piSelected.SetValue(navigatorItem, true, null);
                            }
                        }
                    }
                }
            }
            catch (Exception exp)
            {
                Log.WriteToLog(Properties.Resources.UnhandledExceptionError_msg + exp.ToString(), Log.DiagnosticLevel.ErrorLog, false);
            }

            // Reuse path: the cached form keeps its state between openings of the same table.
            if (FormAgents.ContainsKey(tableName))
            {
                frmTableList = (TeldaFen.Grid.Forms.TableList)FormAgents[tableName];

                // A pending FilterFieldsUpdated flag on the reused form's table is reset to false
                // here.
                if (((CustomTable)frmTableList.CustomTable).FilterFieldsUpdated)
                {
                    ((CustomTable)frmTableList.CustomTable).FilterFieldsUpdated = false;
                }
            }
            else
            {
                // First opening of this table: build the form for the table fetched from CTM and
                // cache it; the FormClosed handler attached here does nothing.
                frmTableList = new TeldaFen.Grid.Forms.TableList(
                    MetadataManager, (CustomTable)MetadataManager.CTM.get_CustomTable(tableName));
                frmTableList.FormClosed += new FormClosedEventHandler(frmTableList_FormClosed);
                FormAgents.Add(tableName, frmTableList);
            }

            frmTableList.Dock = DockStyle.Fill;

            object view = null;
            ViewAgent va = null;
            // Flags for finding the non-public RegisterView method on the host UI further down.
            BindingFlags viewManagerFlags = BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.CreateInstance;

            // Both host types are looked up by full name in the assembly that defines the host UI
            // object's type.
            Type viewType = MetadataManager.ActUI.GetType().Assembly.GetType("Act.UI.ActView");
            Type viewAgentType = MetadataManager.ActUI.GetType().Assembly.GetType("Act.UI.ViewAgent");

            // Needs the non-public constructor taking the application. If it is absent,
            // MissingMethodException is thrown to the caller, because this point is outside any
            // try block.
            ConstructorInfo vaConstructor = viewAgentType.GetConstructor(BindingFlags.Instance | BindingFlags.NonPublic, null, new Type[] { typeof(ActApplication) }, null);

            if (vaConstructor == null)
            {
                throw new MissingMethodException(Properties.Resources.MissingMethod_msg);
            }

            va = (ViewAgent)vaConstructor.Invoke(new object[] { ActApplication.Instance });

            if (va == null)
            {
                return;
            }

            try
            {
                // Ordered to match the constructor signature looked up below: the form as the
                // IView, the display name, the new agent, no command bars (null), and the display
                // name again.
                object[] parms = new object[] { frmTableList, 
                    ((CustomTable)frmTableList.CustomTable).DisplayName, 
                    va, 
                    null, 
                    ((CustomTable)frmTableList.CustomTable).DisplayName };

                BindingFlags viFlags = BindingFlags.Instance | BindingFlags.NonPublic;

                ConstructorInfo viConstructor = viewType.GetConstructor(viFlags, null, new Type[] { typeof(IView), typeof(string), typeof(ViewAgent), typeof(CommandBar[]), typeof(string) }, null);

                if (viConstructor == null)
                {
                    throw new MissingMethodException(Properties.Resources.MissingMethod_msg);
                }

                view = viConstructor.Invoke(parms);

                // Reads the host's non-public ViewManager and adds the new view to its private
                // viewAgents Hashtable, keyed by display name. Hashtable.Add throws on a duplicate
                // key, for example on a second opening of the same table; the empty catch swallows
                // that, and because view is already set, registration below still runs.
                ViewManager viewManager = (ViewManager)MetadataManager.ActUI.GetType().GetProperty("ViewManager", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(MetadataManager.ActUI, new object[0]);

                ((Hashtable)viewManager.GetType().GetField("viewAgents", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(viewManager)).Add(((CustomTable)frmTableList.CustomTable).DisplayName, view);
            }
            catch (Exception)
            {
            }

            // Reached with null only when the view could not be constructed; nothing is registered
            // then.
            if (view == null)
            {
                return;
            }

            // The host's command-bar collection is exposed only as a non-public property, so it is
            // read through reflection.
            object commandBarManager = MetadataManager.ActUI.GetType().GetProperty("CommandBarCollection", BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.GetProperty).GetValue(MetadataManager.ActUI, null);

            FieldInfo fld = commandBarManager.GetType().GetField("viewAgents", BindingFlags.Instance | BindingFlags.NonPublic);
            // A non-public field named viewAgents on the command-bar manager is set to false for
            // the RegisterView call and set back to true right after it.
            fld.SetValue(commandBarManager, false);
            MetadataManager.ActUI.GetType().GetMethod("RegisterView", viewManagerFlags).Invoke(MetadataManager.ActUI, new object[] { view });
            fld.SetValue(commandBarManager, true);
        }

        private void frmTableList_FormClosed(object sender, FormClosedEventArgs e)
        {

        }

        /// <summary>
        /// Drops the last underscore segment, e.g. "CSE_Contacts_Projects" gives "CSE_Contacts". A
        /// name without an underscore makes LastIndexOf return -1, and Substring then throws
        /// ArgumentOutOfRangeException.
        /// </summary>
        private string GetMenuUniqueName(string uniqueName)
        {
            return uniqueName.Substring(0, uniqueName.LastIndexOf("_"));
        }

        public void AddMenuItem(string uniqueName, string toolTip,
            Bitmap icon, bool leftSeparator, CommandHandler commandHandler
            , bool removeIfExist = false, bool addToContextMenu = true)
        {
            try
            {
                // Example: "Contacts_Projects" becomes "CSE_Contacts_Projects", and its parent
                // entry is looked up below as "CSE_Contacts".
                uniqueName = "CSE_" + uniqueName;

                if (IsMenuItemRegistered(uniqueName))
                {
                    // The prefix is stripped because RemoveMenuItem adds "CSE_" again; an existing
                    // entry is therefore replaced rather than duplicated.
                    this.RemoveMenuItem(uniqueName.Substring("CSE_".Length));
                }

                // Parent entry under ContextMenu1 named by the menu part of the unique name. If it
                // is absent, this is null and AddSubItem below throws, which the catch only logs.
                CommandBarControl contextMenu
                    = ((CommandBarControl)MetadataManager.ActUI.Explorer
                    .CommandBarCollection["ContextMenu1"].ControlCollection[GetMenuUniqueName(uniqueName)]);

                CommandBarButton commandBarButton = new CommandBarButton(toolTip
                    , toolTip, null, uniqueName, null, null);

                commandBarButton.DisplayStyle
                    = CommandBarControl.ItemDisplayStyle.ImageAndText;

                if (icon != null)
                {
                    commandBarButton.SmallImage = icon;
                }

                commandBarButton.HasSeparator = leftSeparator;

                // Registered before the addToContextMenu check, so the command handler exists even
                // when no menu entry is added.
                MetadataManager.ActUI.RegisterCommand(uniqueName
                    , commandHandler ,
                    RegisterType.Local);

                if (!addToContextMenu)
                {
                    return;
                }

                contextMenu.AddSubItem(commandBarButton);
                // Tracked only after it is placed in the menu, so the removal methods never see
                // buttons that were registered without a menu entry.
                CommandBarControls.Add(commandBarButton);
            }
            catch (Exception exp)
            {
                Log.WriteToLog("", exp, Log.DiagnosticLevel.ErrorLog);
            }
        }

        public void RemoveMenu(string uniqueName)
        {
            try
            {
                // Removes a top-level ContextMenu1 entry by its prefixed name; any failure,
                // including a missing entry, is ignored.
                uniqueName = "CSE_" + uniqueName;

                var contextMenu = (CommandBarControl)ActApplication.Instance.Explorer
                    .CommandBarCollection["ContextMenu1"].ControlCollection.Find(uniqueName);

                ActApplication.Instance.Explorer.CommandBarCollection["ContextMenu1"].ControlCollection.Remove(contextMenu);
            }
            catch
            {
            }
        }

        public void AddNewMenu(string commandName, string caption, string menuName, Image icon, Image bigIcon)
        {
            menuName = "CSE_" + menuName;

            // The button is built and parented on every call, but it is added below only when no
            // entry with the prefixed name exists, so repeated calls do not create duplicates.
            CommandBarButton cbButton = new CommandBarButton(commandName, caption, null, menuName, icon, bigIcon);

            cbButton.DisplayStyle = CommandBarControl.ItemDisplayStyle.ImageAndText;

            cbButton.Parent = ActApplication.Instance.Explorer
                .CommandBarCollection["ContextMenu1"].ControlCollection;

            if (!ActApplication.Instance.Explorer
                .CommandBarCollection["ContextMenu1"]
                        .ControlCollection.Contains(menuName))
            {
                ActApplication.Instance.Explorer.CommandBarCollection["ContextMenu1"]
                    .ControlCollection.Add(cbButton);
            }
        }

        private bool IsMenuItemRegistered(string uniqueMenuName)
        {
            // The collection indexer is taken to yield null for an unknown name, which this
            // reports as not registered.
            return MetadataManager.ActUI.Explorer
                .CommandBarCollection["ContextMenu1"]
                .ControlCollection[uniqueMenuName] != null ? true : false;
        }

        public void RemoveAllMenuItems()
		{
			// For each tracked button, every top-level ContextMenu1 entry is scanned and every
			// sub-item with the same command is removed; the tracking list is cleared only after
			// all buttons are processed.
			foreach (CommandBarControl tcb in CommandBarControls)
			{
                foreach (CommandBarControl cb1 
                    in MetadataManager.ActUI.Explorer.CommandBarCollection["ContextMenu1"].ControlCollection)
                {
                    if (cb1.ContainsSubItem(tcb.Command))
                    {
                        CommandBarControl[] commandBarSubItems;
                        int index;

                        commandBarSubItems = cb1.SubItems;
                        index = 0;

                        while (index < commandBarSubItems.Length)
                        {
                            CommandBarControl commandBarSubItem;

                            commandBarSubItem = commandBarSubItems[index];
                            // Null commands compare as "", so two sub-items that both lack a
                            // command count as equal.
                            if ((commandBarSubItem.Command ?? "") == (tcb.Command ?? ""))
                            {
                                cb1.RemoveSubItem(commandBarSubItem);
                            }
                            index++;
                        }
                    }
                }
			}

			CommandBarControls.Clear();
		}

        public void RemoveMenuItem(string uniqueName)
        {
            try
            {
                // The first tracked button whose command equals the prefixed name is removed. The
                // break is needed because the overload removes that button from
                // CommandBarControls, and continuing to enumerate the changed ArrayList would
                // throw InvalidOperationException, which the empty catch would hide.
                foreach (CommandBarControl cb in CommandBarControls)
                {
                    if ((cb.Command ?? "") == "CSE_" + uniqueName)
                    {
                        this.RemoveMenuItem((CommandBarButton)cb);
                        break;
                    }
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// Removes every matching sub-item under any top-level ContextMenu1 entry, and removes the
        /// button from tracking each time a match is found.
        /// </summary>
        public void RemoveMenuItem(CommandBarButton cmbButton)
        {
            CommandBarControl[] CBSubItems;
            int cCounter;
            CommandBarControl CBSubItem;

            foreach (CommandBarControl cb in MetadataManager.ActUI.Explorer.CommandBarCollection["ContextMenu1"].ControlCollection)
            {
                if (cb.ContainsSubItem(cmbButton.Command))
                {
                    CBSubItems = cb.SubItems;
                    cCounter = 0;
                    while (cCounter < CBSubItems.Length)
                    {
                        CBSubItem = CBSubItems[cCounter];
                        if ((CBSubItem.Command ?? "") == (cmbButton.Command ?? ""))
                        {
                            cb.RemoveSubItem(CBSubItem);
                            CommandBarControls.Remove(cmbButton);
                        }
                        cCounter++;
                    }
                }
            }
        }

        public void CreateBigButton(string uniqueName, Image icon, System.EventHandler method)
		{
			ButtonItem btnItem = new ButtonItem();

			btnItem.Text = uniqueName;
			btnItem.Image = icon;
			btnItem.ImagePosition = eImagePosition.Top;
			// The item name drops "POPUP", e.g. "ReportsPOPUP" is named "Reports" while showing
			// the full text; RemoveBigButton looks the item up by the same stripped name.
			btnItem.Name = uniqueName.Replace("POPUP", "");
			btnItem.ButtonStyle = eButtonStyle.ImageAndText;

			Control[] btnBar = MetadataManager.ActUI.Controls.Find("bar1", true);

			// When "bar1" is not found, nothing is added and the click handler is not attached.
			if (btnBar.Length > 0)
			{
				btnItem.Click += method;

				DevComponents.DotNetBar.Bar mbar = (Bar)btnBar[0];

				// Inserted before the bar's last two items, e.g. with 5 items it goes to index 3.
				mbar.Items.Add(btnItem, (mbar.Items.Count) - 2);
			}
		}

        public void RemoveBigButton(string uniqueName, System.EventHandler method)
		{
			// Unlike CreateBigButton there is no check here: if "bar1" is missing, indexing the
			// empty result throws IndexOutOfRangeException.
			DevComponents.DotNetBar.Bar mbar = (Bar)MetadataManager.ActUI.Controls.Find("bar1", true)[0];
			BaseItem cmb = (BaseItem)mbar.Items[uniqueName.Replace("POPUP", "")];

			// The handler is detached before the item is removed, so the bar keeps no reference to
			// the caller's method.
			cmb.Click -= method;
			mbar.Items.Remove(cmb);
		}

        public void OpenRecord(CustomTable formTable, CustomSubEntity sEntity)
        {
            // Reloads the record by ID to catch a deletion made since the caller loaded it; one ID
            // gives at most one result, which is then opened at index 0.
            CustomEntityList<CustomSubEntity> reloaded = ((CustomEntityManager<CustomSubEntity>)formTable.Manager).
                GetCustomEntitiesByID(null, new Guid[] { sEntity.ID });

            if (reloaded.Count == 0)
            {
                MessageBox.Show(Properties.Resources.RecordDeleted_msg,
                    AppInfo.AppName,
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Asterisk);

                return;
            }

            OpenRecord(formTable, reloaded,
                0);
        }

        public void OpenRecord(CustomTable formTable, CustomEntityList<CustomSubEntity> slist, int index)
        {
            OpenRecord(formTable, slist, index, null, false);
        }

        public void OpenRecord(CustomTable formTable, CustomEntityList<CustomSubEntity> slist, int index
            , OpenRecordCallback method, bool isNew = false)
        {
            // Records are opened only after the contact layout is loaded; otherwise a message
            // naming the table is shown.
            if (!MetadataManager.ContactLayoutLoaded)
            {
                MessageBox.Show(string.Format(Properties.Resources.SetLayout_msg, formTable.DisplayName),
                    AppInfo.AppName,
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Asterisk);

                return;
            }

            // The table's default screen decides which form is used: classic or ultra.
            TeldaFen.Grid.Layout.Screen _screen = formTable.DefaultScreen;

            if (_screen == null)
            {
                MessageBox.Show(Properties.Resources.NoScreen_msg,
                    AppInfo.AppName,
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Asterisk);

                return;
            }

            // The index must be within slist, or the list indexer fails.
            CustomSubEntity _entity = slist[index];

            if (_screen.ScreenType == TeldaFen.Grid.Layout.Screen.ScreenTypes.Classic)
            {
                SubEntityForm frm = null;

                if (_screen == null)
                {
                    if (formTable != null && formTable.Screens.Count > 0)
                    {
                        frm = formTable.Screens[0].EntityForm;
                    }
                }
                else
                {
                    frm = _screen.EntityForm;
                }

                if (frm != null)
                {
                    CustomEntityList<CustomSubEntity> cslist;

                    if (formTable != null)
                    {
                        // The classic form edits a fresh copy loaded by ID rather than the
                        // caller's list entry.
                        cslist = ((CustomEntityManager<CustomSubEntity>)formTable.Manager).GetCustomEntitiesByID(null,
                                new Guid[] { _entity.ID });

                        frm.SubEntityList = cslist;
                    }
                    else
                    {
                        cslist = slist;
                        frm.SubEntityList = cslist;
                    }

                    foreach (CustomSubEntity se in cslist)
                    {
                        // IDs are compared through their string form; when no reloaded record
                        // matches, the record is treated as deleted and the message below is
                        // shown.
                        if ((_entity.ID.ToString() ?? "") == (se.ID.ToString() ?? ""))
                        {
                            frm.SubEntity = se;

                            DialogResult res = frm.ShowDialog();

                            if (method != null)
                            {
                                // The callback gets the caller's entry (_entity), not the reloaded
                                // copy shown in the form, together with the dialog result.
                                method(formTable, _entity, res, isNew);
                            }

                            frm.Dispose();

                            return;
                        }
                    }

                    MessageBox.Show(Properties.Resources.RecordDeleted_msg,
                        AppInfo.AppName,
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Asterisk);

                    return;
                }
            }
            else if (_screen.ScreenType == TeldaFen.Grid.Layout.Screen.ScreenTypes.Ultra)
            {
                // The ultra screen is reset first, and the form then gets the whole list and the
                // start index so it can step between records, sized from the screen's stored
                // dimensions.
                _screen.ResetUltraScreen();

                UltraScreenForm form = _screen.UltraScreen;

                form.EditMode = false;
                form.IsNew = isNew;
                form.SetSubEntityList(slist);
                form.SetIndex(index);
                form.Height = _screen.ScreenHeight;
                form.Width = _screen.ScreenWidth;
                form.StartPosition = FormStartPosition.CenterParent;

                // An ultra form that is already visible is left alone and no callback is made.
                if (!form.Visible)
                {
                    DialogResult res = form.ShowDialog();

                    if (method != null)
                    {
                        method(formTable, _entity, res, isNew);
                    }

                    GC.Collect();
                }
            }
        }

        /// <summary>
        /// Called after a record dialog closes with the table, the entry that was opened, the
        /// dialog result and whether the record is new.
        /// </summary>
        public delegate void OpenRecordCallback(CustomTable formTable,CustomSubEntity CustomSubEntity
            , DialogResult dialogResult, bool isNew);
    }
}
