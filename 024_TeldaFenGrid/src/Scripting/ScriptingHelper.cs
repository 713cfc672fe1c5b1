/*
 * Compiles script source files from disk into a numbered DLL in the scripts folder and can
 * instantiate a type from the result. The two-argument-plus-language overload picks the next free
 * file name through FindNextScriptName, the language overload turns the enum into a CodeDom
 * provider, and the provider overload builds the compiler parameters, references and logging.
 * FindInterface is then used on a loaded assembly to create an instance of the first type that
 * implements a named interface. Globals.ScriptsFolder is shared state that both naming and output
 * depend on.
 */
using Microsoft.CSharp;
using System;
using System.CodeDom.Compiler;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Windows.Forms;

namespace TeldaFen.Grid.Scripting
{
    public class ScriptingHelper
    {
        /// <summary>
        /// Selects which CodeDom provider the language overload of CompileScript creates.
        /// </summary>
        public enum Languages
        {
            VB,
            CSharp
        }

        #region Methods

        #region Compile Script

        /// <summary>
        /// NoInlining on these helpers keeps each one as its own stack frame rather than folded
        /// into its caller.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static System.CodeDom.Compiler.CompilerResults CompileScript(string[] source, string additionalReference, TeldaFen.Grid.Scripting.ScriptingHelper.Languages language)
        {
            // The name is computed before compiling, so it is the next free numbered DLL at the
            // time of the call.
            string scriptName = FindNextScriptName();

            return ScriptingHelper.CompileScript(source, additionalReference, language, scriptName);
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static System.CodeDom.Compiler.CompilerResults CompileScript(string[] source, string additionalReference, TeldaFen.Grid.Scripting.ScriptingHelper.Languages language, string scriptName)
        {
            // Stays null if no case below assigns it, for example a VB request when the designer
            // app-data folder is missing.
            System.CodeDom.Compiler.CodeDomProvider provider = null;
            switch (language)
            {
                case TeldaFen.Grid.Scripting.ScriptingHelper.Languages.VB:
                    if (Directory.Exists(Constants.DesignerAppDataFolder))
                    {
                        // The CompilerDirectoryPath option tells the VB provider to look for the
                        // compiler executable in the designer app-data folder instead of its
                        // default location.
                        provider = System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VisualBasic",
                            new System.Collections.Generic.Dictionary<System.String, System.String>
                            {
                                { "CompilerDirectoryPath", Constants.DesignerAppDataFolder }
                            });
                    }
                    else
                    {
                        // Only shows an error box; compilation still continues with a null
                        // provider, so the later compile call throws inside its try, the exception
                        // is logged, and null is returned.
                        System.Windows.Forms.MessageBox.Show(
                            "Temporary Directory [" + Constants.DesignerAppDataFolder, AppInfo.AppName,
                            MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                    break;
                case TeldaFen.Grid.Scripting.ScriptingHelper.Languages.CSharp:
                    provider = new Microsoft.CSharp.CSharpCodeProvider();
                    break;
            }
            // Every path through the switch reaches this call, with or without a provider.
            return ScriptingHelper.CompileScript(source, additionalReference, provider, scriptName);
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static System.CodeDom.Compiler.CompilerResults CompileScript(string[] source, string additionalReference, System.CodeDom.Compiler.CodeDomProvider provider, string scriptName)
        {
            // The parameters are rebuilt on each call, so references never carry over between
            // compilations.
            System.CodeDom.Compiler.CompilerParameters cp = new System.CodeDom.Compiler.CompilerParameters();
            System.CodeDom.Compiler.CompilerResults results = null;

            #region Target
            cp.GenerateExecutable = false;
            // Writing to disk rather than memory is required because OutputAssembly names a real
            // file in the scripts folder.
            cp.GenerateInMemory = false;
            // Debug information is emitted alongside the DLL, so script errors can report source
            // lines.
            cp.IncludeDebugInformation = true;
            cp.OutputAssembly = $@"{Globals.ScriptsFolder}\{scriptName}";
            #endregion

            // Adds the folder containing the ScriptManager assembly to the compiler's search path,
            // so references given by bare file name can resolve there.
            cp.CompilerOptions = "/lib:\"" + System.IO.Path.GetDirectoryName(typeof(ScriptManager).Assembly.Location) + "\"";

            // The caller's extra reference is optional; null or empty is silently skipped.
            if (!string.IsNullOrEmpty(additionalReference))
                cp.ReferencedAssemblies.Add(additionalReference);

            cp.ReferencedAssemblies.Add("System.dll");
            cp.ReferencedAssemblies.Add("System.Drawing.dll");
            cp.ReferencedAssemblies.Add("System.Data.dll");
            cp.ReferencedAssemblies.Add("System.Xml.dll");
            cp.ReferencedAssemblies.Add("System.Windows.Forms.dll");
            cp.ReferencedAssemblies.Add("System.Core.dll");

            // Each entry is either a resolved path or, when loading fails, the text returned by
            // GetAssemblyLocation.
            cp.ReferencedAssemblies.Add(GetAssemblyLocation("Act.Framework"));
            cp.ReferencedAssemblies.Add(GetAssemblyLocation("Act.Shared"));
            cp.ReferencedAssemblies.Add(GetAssemblyLocation("Act.Data"));
            cp.ReferencedAssemblies.Add(GetAssemblyLocation("Act.UI"));
            cp.ReferencedAssemblies.Add(GetAssemblyLocation("EVTAVIK.Email"));

            // References this helper's own assembly so scripts can use its types.
            cp.ReferencedAssemblies.Add(System.Reflection.Assembly.GetExecutingAssembly().Location);
            // The manifest module's FullyQualifiedName gives the on-disk path of the assembly that
            // defines each listed type.
            cp.ReferencedAssemblies.Add((typeof(Act.UI.PickList.BasePickListControl).Assembly.GetModules()[0]).FullyQualifiedName);
            cp.ReferencedAssemblies.Add((typeof(Act.UI.GroupCompanyPicker.GroupCompanyPickerDialog).Assembly.GetModules()[0]).FullyQualifiedName);
            cp.ReferencedAssemblies.Add((typeof(Act.Framework.ComponentModel.CompanyCheckBox).Assembly.GetModules()[0]).FullyQualifiedName);
            cp.ReferencedAssemblies.Add((typeof(Act.Framework.ComponentModel.Core.CustomEntityListComponent).Assembly.GetModules()[0]).FullyQualifiedName);
            cp.ReferencedAssemblies.Add((typeof(Act.Shared.Diagnostics.AppEnvironment).Assembly.GetModules()[0]).FullyQualifiedName);
            cp.ReferencedAssemblies.Add((typeof(Act.Shared.ComponentModel.YesNoConverter).Assembly.GetModules()[0]).FullyQualifiedName);
            cp.ReferencedAssemblies.Add((typeof(Act.Shared.Windows.Forms.ActCheckBox).Assembly.GetModules()[0]).FullyQualifiedName);

            cp.ReferencedAssemblies.Add((typeof(Microsoft.Practices.Unity.GenericParameter).Assembly.GetModules()[0]).FullyQualifiedName);
            cp.ReferencedAssemblies.Add((typeof(Microsoft.Practices.Composite.CollectionExtensions).Assembly.GetModules()[0]).FullyQualifiedName);
            cp.ReferencedAssemblies.Add((typeof(Microsoft.Practices.Composite.Presentation.Commands.Click).Assembly.GetModules()[0]).FullyQualifiedName);

            Log.WriteToLog("Referenced Assemblies are: ", Log.DiagnosticLevel.InfoLog);

            int startTime = System.Environment.TickCount;
            try
            {
                // Compiles the given file paths, not source text; each element of source must be a
                // path to a script file.
                results = provider.CompileAssemblyFromFile(cp, source);

                // Every line of compiler output is logged at error level, including output from a
                // successful build.
                if (results.Output.Count > 0)
                {
                    foreach (string s in results.Output)
                    {
                        Log.WriteToLog("Compilation Output:", Log.DiagnosticLevel.ErrorLog);
                        Log.WriteToLog("Compilation Error = " + s, Log.DiagnosticLevel.ErrorLog);
                    }
                }
            }
            catch (System.Exception ex)
            {
                // Any exception, including one from a null provider, is logged and swallowed,
                // leaving results null.
                Log.WriteToLog(ex.ToString(), Log.DiagnosticLevel.ErrorLog);
            }

            // TickCount is in milliseconds, so an elapsed 2500 is logged as 2.5 sec.
            Log.WriteToLog("Script Compile Time [" + ((System.Environment.TickCount - startTime) / 1000d).ToString() + "] sec.", Log.DiagnosticLevel.InfoLog);

            // Callers must handle null here as well as a results object whose Errors collection is
            // non-empty.
            return results;
        }

        #region Support Methods
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static string GetAssemblyLocation(object assemblyName)
        {
            string str;
            try
            {
                str = System.Reflection.Assembly.Load((string)assemblyName).Location;
            }
            catch
            {
                // On failure a message string is returned in place of a path instead of throwing.
                str = "Unable to load assembly " + assemblyName;
            }
            return str;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static object FindInterface(System.Reflection.Assembly assembly, string interfaceName)
        {
            System.Type[] types;
            int i;
            System.Type type;
            types = assembly.GetTypes();

            i = 0;
            while (i < types.Length)
            {
                type = types[i];
                // Activator.CreateInstance needs a public parameterless constructor on the matched
                // type and throws otherwise.
                if (type.GetInterface(interfaceName, true) != null) return System.Activator.CreateInstance(type);

                i = i + 1;
            }
            return null;
        }

        #endregion

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string FindNextScriptName()
        {
            // -1 marks that no numbered or bare script DLL has been seen yet.
            int highestNumber = -1;
            string[] files = System.IO.Directory.GetFiles(Globals.ScriptsFolder);

            for (int i = 0; i < files.Length; i = i + 1)
            {
                string file = files[i];
                if (System.IO.Path.GetExtension(file).ToUpper() == ".DLL")
                {
                    // Strips the prefix, so prefix3.dll leaves "3" and prefix.dll leaves an empty
                    // string.
                    string suffix = System.IO.Path.GetFileNameWithoutExtension(file.Replace(Constants.SCRIPTFILENAME, ""));
                    string str;
                    if (string.IsNullOrEmpty(suffix))
                    {
                        // A bare prefix.dll counts as number 0, so the next name becomes
                        // prefix1.dll.
                        str = 0.ToString();
                    }
                    else
                    {
                        str = suffix;
                    }
                    // DLLs whose remainder Parser.IsNumeric rejects, such as other libraries, are
                    // ignored.
                    if (!Parser.IsNumeric(str)) continue;

                    highestNumber = System.Math.Max(highestNumber, Parser.GetIntValue(str));
                }
            }

            // With prefix.dll and prefix3.dll present, highestNumber is 3 and prefix4.dll is
            // returned.
            if (highestNumber != -1) return Constants.SCRIPTFILENAME + (highestNumber + 1).ToString() + ".dll";

            // Reached only when no matching DLL exists, giving the unnumbered first name.
            return Constants.SCRIPTFILENAME + ".dll";
        }

        #endregion

        #endregion
    }
}
