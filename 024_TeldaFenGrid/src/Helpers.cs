using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using Act.Framework.MutableEntities;
using TeldaFen.Core.Lookups;

namespace TeldaFen.Grid
{
    /// <summary>The export file kinds of DesignerGridView.</summary>
    public enum GridExportFormat
    {
        XlsxEx,
        CsvEx
    }

    /// <summary>Message boxes of the grid.</summary>
    internal static class MessageHelper
    {
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon) =>
            MessageBox.Show(text, caption, buttons, icon);
    }

    /// <summary>The grid's stored settings: values in the product's registry key (see RegistryEx).</summary>
    internal static class SettingsStore
    {
        public static object GetValue(string name, object defaultValue) =>
            RegistryEx.GetRegistry(name, Convert.ToString(defaultValue));
    }

    /// <summary>Error reporting of the grid through the designer's log.</summary>
    internal static class HelperInstanceFunctions
    {
        public static void Error(string message, Log.DiagnosticLevel level, bool showMessage) =>
            Log.WriteToLog(message, level, showMessage);

        public static void LogError(string message, Exception error, Log.DiagnosticLevel level) =>
            Log.WriteToLog(message, error, level);

        public static void LogError(string message, Exception error, Log.DiagnosticLevel level, int severity, bool showMessage) =>
            Log.WriteToLog(message, error, level, severity, showMessage);
    }

    /// <summary>The designer's licence as the grid asks it: valid only when the designer's licence check passed.</summary>
    internal sealed class DesignerLicense
    {
        public static DesignerLicense Current { get; } = new DesignerLicense();

        public bool IsValid => MetaDataManager.Instance != null && MetaDataManager.Instance.IsLicenseUnlocked();
    }
}
