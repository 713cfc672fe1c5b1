using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Act.UI;
using Norreren.SalesCloser.Loader;
using Norreren.SalesCloser.Shared;
using Norreren.SalesCloser.WinUI.Forms;

namespace Norreren.SalesCloser.Tests
{
    /// <summary>
    /// Does what the example host does: the plug-in's Connect is loaded into an Act! window, which
    /// logs on to a copy of the sample data file. The add-on object stands past the licence check.
    /// </summary>
    public class ActHostFixture : SalesCloserFixture
    {
        public readonly ActApplication App = new ActApplication();
        public readonly Connect Plugin = new Connect();
        public readonly ACTAddon Addon = AddonPastLicenceCheck(null);
        public readonly string DataFile;

        public ActHostFixture()
        {
            DataFile = Path.Combine(Dir, "Sample.pad");
            string bin = Path.GetDirectoryName(new Uri(typeof(ActHostFixture).Assembly.CodeBase).LocalPath);
            File.Copy(Path.Combine(bin, "Sample.pad"), DataFile);
            typeof(ACTAddon).GetField("smSingleInstance", BindingFlags.NonPublic | BindingFlags.Static).SetValue(null, Addon);
            Plugin.OnLoad(App);
        }

        /// <summary>
        /// Logs on; the question whether to enable SalesCloser gets the given answer.
        /// </summary>
        public DialogCloser LogOn(DialogResult enableAnswer)
        {
            DialogCloser closer = new DialogCloser();
            closer.Handle = f =>
            {
                if (f.GetType().Name != "EnableAddonForm") return false;
                f.DialogResult = enableAnswer;
                return true;
            };
            App.LogOn(DataFile, "Admin", "");
            Ui.Pump();
            return closer;
        }

        /// <summary>
        /// Works the admin console as a user would: picks the stage named (else the first), then (a tick later, once the
        /// console has enabled Add step for it) does the clicks and closes the console. A new step is
        /// "Call the buyer", required; a step's deletion is confirmed.
        /// </summary>
        public Func<Form, bool> Console(Action<Form> clicks, string stage = null)
        {
            int adminTicks = 0;
            return f =>
            {
                if (f is AdminForm)
                {
                    if (++adminTicks == 1)
                    {
                        TreeView tree = Ui.Field<TreeView>(f, "tvProcesses");
                        tree.SelectedNode = tree.Nodes[0].Nodes.Cast<TreeNode>().First(n => stage == null || n.Text == stage);
                    }
                    else if (adminTicks == 2)
                    {
                        // The clicks run after this tick, in the console's own modal loop.
                        f.BeginInvoke((MethodInvoker)delegate
                        {
                            try { clicks(f); }
                            finally { f.Close(); }
                        });
                    }
                    return true;
                }
                if (f is StepForm)
                {
                    Ui.Field<TextBox>(f, "tbTitle").Text = "Call the buyer";
                    Ui.Field<CheckBox>(f, "cbRequired").Checked = true;
                    Ui.Field<Button>(f, "btnOKNext").PerformClick();
                    return true;
                }
                if (DialogCloser.MessageText(f) == GlobalUtils.getResourceString("warn.delete.step"))
                {
                    f.DialogResult = DialogResult.OK;
                    return true;
                }
                return false;
            };
        }

        public string SettingsFolder
        {
            get { return GlobalUtils.getSettingsFilePath(); }
        }

        public ToolStripMenuItem ToolsMenuItem(string text)
        {
            ToolStripMenuItem tools = App.MainMenuStrip.Items.OfType<ToolStripMenuItem>().First(i => i.Text.Replace("&", "") == "Tools");
            return tools.DropDownItems.OfType<ToolStripMenuItem>().FirstOrDefault(i => i.Text.Replace("&", "") == text);
        }

        public override void Dispose()
        {
            App.LogOff();
            App.Dispose();
            UseSettingsFolder(Dir);
        }
    }
}
