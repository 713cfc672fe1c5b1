/*
 * Adds a group for one table to a host navigation control, which it finds by reflection on the
 * active interface, and raises Clicked when the user switches to that group. Create starts a
 * WinForms timer whose ticks run GetCount. When the host's mainPanel has groups but no control
 * named TableName yet, GetCount adds a group with Text and Image, places LeftPanel inside a
 * reflected item control, hooks the panel's Click and stops polling. Otherwise the tick interval
 * grows until polling gives up. A click schedules a short background delay, then the selected
 * group key is checked again on the interface thread before Clicked fires.
 */
using System;
using System.Collections.Generic;
using System.Threading;
using System.Windows.Forms;
using System.Reflection;

namespace TeldaFen.Grid
{
    public class NavBarWrapper
    {
        // Fields
        private MetaDataManager metadataManager_;
        private Type itemType_;
        private Type navBarType_;
        private Type dbParserType_;
        private Type parserExpType_;
        private System.Windows.Forms.Timer timer_;
        private dynamic navBarItem;
        private dynamic dbParser;

        private ClickedEventHandler Clicked_EventHandler_;
        private string text_;
        private string tableName_;
        private LeftNavControl leftPanel_;
        private System.Drawing.Image image_;

        public delegate void ClickedEventHandler(string text);

        private delegate void GetObject();

        private GetObject getObject;

        // Events

        public event ClickedEventHandler Clicked
        {
            add
            {
                // Lock-free add: combine onto a snapshot, publish with CompareExchange only if the
                // field still holds that snapshot, otherwise retry with the value found, so
                // concurrent subscribers cannot drop each other.
                ClickedEventHandler item_EventHandler;
                ClickedEventHandler item_EventHandler2 = this.Clicked_EventHandler_;
                do
                {
                    item_EventHandler = item_EventHandler2;
                    ClickedEventHandler item_EventHandler3 = (ClickedEventHandler)System.Delegate.Combine(item_EventHandler, value);
                    item_EventHandler2 = System.Threading.Interlocked.CompareExchange<ClickedEventHandler>(ref this.Clicked_EventHandler_, item_EventHandler3, item_EventHandler);
                }
                while ((item_EventHandler2 != item_EventHandler));
            }
            remove
            {
                // Same retry loop as add, using Delegate.Remove.
                ClickedEventHandler item_EventHandler;
                ClickedEventHandler item_EventHandler2 = this.Clicked_EventHandler_;
                do
                {
                    item_EventHandler = item_EventHandler2;
                    ClickedEventHandler item_EventHandler3 = (ClickedEventHandler)System.Delegate.Remove(item_EventHandler, value);
                    item_EventHandler2 = System.Threading.Interlocked.CompareExchange<ClickedEventHandler>(ref this.Clicked_EventHandler_, item_EventHandler3, item_EventHandler);
                }
                while ((item_EventHandler2 != item_EventHandler));
            }
        }

        //Properties
        public string Text
        {
            get { return text_; }
            set { text_ = value; }
        }

        public string TableName
        {
            get { return tableName_; }
            set { tableName_ = value; }
        }

        public LeftNavControl LeftPanel
        {
            get { return leftPanel_; }
            set { leftPanel_ = value; }
        }

        public System.Drawing.Image Image
        {
            get { return image_; }
            set { image_ = value; }
        }

        public MetaDataManager MetadataManager
        {
            get { return metadataManager_; }
        }

        //Constructor
        public NavBarWrapper(MetaDataManager m)
        {
            timer_ = new System.Windows.Forms.Timer();
            getObject = new GetObject(GetParser);
            this.metadataManager_ = m;

            // The designer types are resolved by name at run time; a type that is not found leaves
            // null, and CreateInstance then throws from this constructor.
            Assembly designerAssembly = Assembly.Load("AppFabrikamMobilePgmDesigner");
            itemType_ = designerAssembly.GetType("TeldaFen.Grid.NavBarItem");
            navBarType_ = designerAssembly.GetType("TeldaFen.Grid.NavBar");
            dbParserType_ = designerAssembly.GetType("TeldaFen.Grid.DBParser");
            parserExpType_ = designerAssembly.GetType("TeldaFen.Grid.ParserExp");

            dbParser = Activator.CreateInstance(navBarType_);
            // Later code casts this instance to Control, so the loaded item type must derive from
            // Control.
            navBarItem = Activator.CreateInstance(itemType_);
        }

        //Methods
        public void Create()
        {
            timer_.Tick += new EventHandler(OnTimedEvent);
            // The first tick comes after 500 ms; GetCount lengthens the interval on each tick
            // where the host is not ready.
            timer_.Interval = 500;
            timer_.Enabled = true;
        }

        private void OnTimedEvent(Object source, EventArgs e)
        {
            this.GetCount();
        }

        private void GetCount()
        {
            try
            {
                // Returning here keeps the timer running at its current interval, so polling
                // simply waits for ActUI and LeftPanel.
                if (MetadataManager.ActUI == null) return;
                if (LeftPanel == null) return;

                // Find searches nested controls; without a mainPanel, indexing [0] throws and the
                // outer catch stops polling.
                dynamic parentControl = ((Control[])MetadataManager.ActUI.Controls.Find("mainPanel", true))[0];

                dynamic groups = parentControl.GetType().GetProperty("Groups").GetValue(parentControl, null);
                int tableCount = Parser.ParseInt(groups.GetType().GetProperty("Count").GetValue(groups, null));

                // The item control is named TableName before it joins the panel, so this Find
                // check keeps the group from being added twice.
                if (tableCount > 0 && parentControl.Controls.Find(TableName, true).Length == 0)
                {
                    LeftPanel.NavBar = this;
                    LeftPanel.Dock = DockStyle.Fill;

                    navBarItem.Name = TableName;
                    navBarItem.Controls.Add(LeftPanel);

                    // Failures while building the group are swallowed, yet the timer below is
                    // still stopped, so nothing retries.
                    try
                    {
                        dbParser = parentControl.Groups.Add(TableName, Text);
                        dbParser.Header.Appearance.Icon.Image = Image;
                        dbParser.ControlContainer = navBarItem;

                        ((Control)this.navBarItem).Tag = dbParser;
                        parentControl.Controls.Add((Control)(this.navBarItem));

                        //Event Handler
                        ((Control)parentControl).Click += new EventHandler(navBarItem_Click);
                    }
                    catch { }

                    timer_.Enabled = false;
                    // Removing with a new delegate works because delegates with the same target
                    // and method compare equal.
                    timer_.Tick -= new EventHandler(OnTimedEvent);
                }
                else
                {
                    // Example: 500 ms plus 100 per unready tick reaches 10000 after 95 ticks; the
                    // next unready tick disables the timer.
                    if (timer_.Interval < 10000)
                        timer_.Interval = timer_.Interval + 100;
                    else
                        timer_.Enabled = false;

                }
                
            }
            catch (Exception ex)
            {
                // Any unexpected error stops polling for good and is shown to the user.
                timer_.Enabled = false;
                MessageBox.Show("The control cannot be initialized since it does not satisfy the requirements." + ex.ToString(), AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        void navBarItem_Click(object sender, EventArgs e)
        {
            Control ctrl = (Control)((Control[])MetadataManager.ActUI.Controls.Find("mainPanel", true))[0];
            object tag = ctrl.GetType().GetProperty("SelectedGroup").GetValue(ctrl, null);

            string strTag = tag.GetType().GetProperty("Key").GetValue(tag, null).ToString() ?? "";

            // When the selected key is not yet this table, the selection may still be changing, so
            // the check is repeated after a delay.
            if (strTag != (TableName ?? ""))
            {
                // Runs GetParser on a thread-pool thread; GetParserCompleted is called when it
                // finishes.
                getObject.BeginInvoke(new AsyncCallback(GetParserCompleted), null);
            }
        }

        private void GetParser()
        {
            // Serves only as a delay so the host can update its selected group.
            Thread.Sleep(100);
        }

        private void GetParserCompleted(IAsyncResult result)
        {
            // EndInvoke finishes the asynchronous call and rethrows any exception from GetParser.
            getObject.EndInvoke(result);

            // The callback runs off the interface thread, so the selection is read and the event
            // raised back on it with BeginInvoke.
            MetadataManager.ActUI.BeginInvoke(new Action(delegate
            {
                Control ctrl = (Control)((Control[])MetadataManager.ActUI.Controls.Find("mainPanel", true))[0];
                object tag = ctrl.GetType().GetProperty("SelectedGroup").GetValue(ctrl, null);

                string strTag = tag.GetType().GetProperty("Key").GetValue(tag, null).ToString() ?? "";

                // Clicked fires only if this table's group is selected after the delay.
                if (strTag == (TableName ?? ""))
                {
                    RaiseClicked();
                }
            }));
        }

        private void RaiseClicked()
        {
            // Copying the field to a local keeps a concurrent remove between the null check and
            // the call from leaving a null handler.
            ClickedEventHandler handler = Clicked_EventHandler_;
            if (handler == null) return;

            // For example, TableName "Orders" passes "NavBar_Orders" to every subscriber.
            handler("NavBar_" + TableName);
        }
    }
}
