using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Runtime.Serialization;
using System.Windows.Forms;
using Norreren.SalesCloser;
using Norreren.SalesCloser.ConfigurationManager;
using Norreren.SalesCloser.Shared;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Norreren.SalesCloser.Tests
{
    /// <summary>
    /// A settings folder of the test's own, and the add-on object as it stands past the licence
    /// check (the licence stand-in refuses, so its constructor is not run).
    /// </summary>
    public class SalesCloserFixture : IDisposable
    {
        /// <summary>
        /// One folder for the whole run: the settings file's path is worked out once per process.
        /// </summary>
        public static readonly string Dir = Path.Combine(Path.GetTempPath(), "sctests-" + Guid.NewGuid().ToString("N"));

        public SalesCloserFixture()
        {
            if (Directory.Exists(Dir)) Directory.Delete(Dir, true);
            Directory.CreateDirectory(Dir);
            UseSettingsFolder(Dir);
        }

        /// <summary>
        /// Points the settings at a folder; the path ConfigurationMgr worked out before is
        /// dropped, as a new process would start without it.
        /// </summary>
        public static void UseSettingsFolder(string dir)
        {
            GlobalUtils.setSettingsFilePath(dir);
            typeof(ConfigurationMgr).GetField("m_settingsFileName", BindingFlags.NonPublic | BindingFlags.Static).SetValue(null, null);
        }

        public static ACTAddon AddonPastLicenceCheck(ConfigurationMgr config)
        {
            ACTAddon addon = (ACTAddon)FormatterServices.GetUninitializedObject(typeof(ACTAddon));
            addon.ConfigManager = config;
            return addon;
        }

        public virtual void Dispose()
        {
        }
    }

    /// <summary>
    /// Closes the dialogs and message boxes a step opens, as a user would, and keeps their
    /// titles; it runs on the test thread's message loop, also inside modal loops.
    /// </summary>
    public sealed class DialogCloser : IDisposable
    {
        private readonly Timer timer = new Timer();
        private readonly HashSet<Form> keep = new HashSet<Form>();
        public readonly List<string> Closed = new List<string>();
        public Func<Form, bool> Handle;

        public DialogCloser(params Form[] keepOpen)
        {
            foreach (Form f in keepOpen) keep.Add(f);
            timer.Interval = 100;
            timer.Tick += delegate
            {
                foreach (Form f in new List<Form>(Cast(Application.OpenForms)))
                {
                    if (keep.Contains(f) || !f.Visible) continue;
                    Closed.Add(f.GetType().Name + ":" + f.Text + ":" + MessageText(f));
                    if (Handle == null || !Handle(f)) f.Close();
                }
            };
            timer.Start();
        }

        private static IEnumerable<Form> Cast(FormCollection forms)
        {
            foreach (Form f in forms) yield return f;
        }

        public static string MessageText(Form f)
        {
            FieldInfo field = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance);
            return field == null ? "" : (string)field.GetValue(f);
        }

        public void Dispose()
        {
            timer.Stop();
            timer.Dispose();
        }
    }

    public static class Ui
    {
        public static T Field<T>(object owner, string name)
        {
            Type t = owner.GetType();
            while (t != null)
            {
                FieldInfo f = t.GetField(name, BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance);
                if (f != null) return (T)f.GetValue(owner);
                t = t.BaseType;
            }
            throw new MissingFieldException(owner.GetType().Name, name);
        }

        /// <summary>
        /// Lets the message loop run, so idle-time command updates happen.
        /// </summary>
        public static void Pump()
        {
            for (int i = 0; i < 5; i++) Application.DoEvents();
        }
    }
}
