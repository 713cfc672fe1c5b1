// Example host doing the part of the Act! program:
//   ActHost.exe <data file> [/u<user>] [/p<password>] [/layout:<view>;<dll>;<type>[;<property>=<value>...]] <plug-in dll>...
// It loads each plug-in assembly, creates its IPlugin classes, calls OnLoad, shows the main window, logs on to
// the data file and raises AfterLogon; then it places each /layout control on that view's detail view, as a
// layout holding the custom control would.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Act.UI;

namespace ActHost
{
    internal static class Program
    {
        [STAThread]
        private static int Main(string[] args)
        {
            if (args.Length == 0)
            {
                Console.Error.WriteLine("usage: ActHost.exe <data file> [/u<user>] [/p<password>] <plug-in dll>...");
                return 2;
            }
            string dataFile = Path.GetFullPath(args[0]);
            string user = "Admin", password = "";
            var pluginFiles = new List<string>();
            var layoutControls = new List<string[]>();
            foreach (string a in args.Skip(1))
            {
                if (a.StartsWith("/layout:", StringComparison.OrdinalIgnoreCase)) layoutControls.Add(a.Substring(8).Split(';'));
                else if (a.StartsWith("/u", StringComparison.OrdinalIgnoreCase)) user = a.Substring(2);
                else if (a.StartsWith("/p", StringComparison.OrdinalIgnoreCase)) password = a.Substring(2);
                else pluginFiles.Add(Path.GetFullPath(a));
            }

            // A plug-in's own libraries sit beside it; they are found there when the host's folder lacks them.
            AppDomain.CurrentDomain.AssemblyResolve += (s, e) =>
            {
                string file = new AssemblyName(e.Name).Name + ".dll";
                foreach (string dir in pluginFiles.Select(Path.GetDirectoryName).Distinct())
                    if (File.Exists(Path.Combine(dir, file))) return Assembly.LoadFrom(Path.Combine(dir, file));
                return null;
            };

            Application.EnableVisualStyles();
            var app = new ActApplication();
            var plugins = new List<IPlugin>();
            foreach (string file in pluginFiles)
            {
                Assembly asm = Assembly.LoadFrom(file);
                Type[] types;
                try { types = asm.GetTypes(); }
                catch (ReflectionTypeLoadException e) { types = e.Types.Where(t => t != null).ToArray(); }
                foreach (Type t in types.Where(t => typeof(IPlugin).IsAssignableFrom(t) && t.IsClass && !t.IsAbstract))
                {
                    var plugin = (IPlugin)Activator.CreateInstance(t);
                    plugin.OnLoad(app);
                    plugins.Add(plugin);
                    Console.WriteLine("loaded plug-in " + t.FullName);
                }
            }

            // A plug-in that ends the program at logon (Application.Exit) closes the window. On Windows the quit
            // that Application.Exit posts ends every modal loop, so a box opened after it closes at once and the
            // program ends when logon returns; under Mono such a box takes the quit, so the host closes it and quits.
            var context = new ApplicationContext(app);
            bool exiting = false;
            app.FormClosing += (s, e) => exiting |= e.CloseReason == CloseReason.ApplicationExitCall;
            EventHandler closeBoxes = (s, e) => { if (exiting) foreach (Form f in Application.OpenForms.Cast<Form>().ToArray()) f.Close(); };
            Application.Idle += closeBoxes;

            // Logged on once the window shows, as the Act! program does.
            app.Shown += (s, e) =>
            {
                try { app.LogOn(dataFile, user, password); }
                catch (Act.Framework.InvalidLogonException ex)
                {
                    MessageBox.Show(app, ex.Message, "Log on");
                    app.Close();
                    return;
                }
                if (exiting)
                {
                    // Mono posts the quit to the main window, which is closed: a new one (with a handle, never
                    // shown) takes its place and closes, which ends the program.
                    context.MainForm = new Form();
                    context.MainForm.Handle.ToString();
                    context.MainForm.Close();
                    return;
                }
                foreach (string[] spec in layoutControls)
                {
                    Type type = Assembly.LoadFrom(Path.GetFullPath(spec[1])).GetType(spec[2], true);
                    var control = (Control)Activator.CreateInstance(type);
                    control.Name = type.Name;
                    foreach (string[] pair in spec.Skip(3).Select(p => p.Split(new[] { '=' }, 2)))
                    {
                        PropertyInfo property = type.GetProperty(pair[0]);
                        property.SetValue(control, property.PropertyType.IsEnum
                            ? Enum.Parse(property.PropertyType, pair[1])
                            : Convert.ChangeType(pair[1], property.PropertyType));
                    }
                    app.AddLayoutControl(spec[0], control);
                }
            };
            Application.Run(context);
            Application.Idle -= closeBoxes;
            foreach (IPlugin p in plugins) p.OnUnLoad();
            return 0;
        }
    }
}
