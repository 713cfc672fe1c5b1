// Stand-in for Act! tracing (Act.Shared.Diagnostics): switches per assembly, lines written to System.Diagnostics.Trace.
using System;
using System.Diagnostics;
using System.Reflection;

namespace Act.Shared.Diagnostics
{
    public partial class TraceSwitch
    {
        public TraceSwitch(Assembly assembly) : this(assembly.GetName().Name) { }
        public TraceSwitch(string category) { Category = category; Level = TraceLevel.Error; }

        public string Category { get; }
        public TraceLevel Level { get; set; }
        public bool TraceError { get { return Level >= TraceLevel.Error; } }
        public bool TraceWarning { get { return Level >= TraceLevel.Warning; } }
        public bool TraceInfo { get { return Level >= TraceLevel.Info; } }
        public bool TraceVerbose { get { return Level >= TraceLevel.Verbose; } }
    }

    public static partial class Trace
    {
        public static void WriteLine(object value, string category, TraceLevel level)
        {
            System.Diagnostics.Trace.WriteLine(level + ": " + value, category);
        }

        public static void WriteLine(string message, string category)
        {
            System.Diagnostics.Trace.WriteLine(message, category);
        }
    }
}
