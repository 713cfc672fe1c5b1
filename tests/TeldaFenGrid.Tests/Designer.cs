using System;
using System.IO;
using Act.Framework.CustomEntities;
using Act.UI;
using TeldaFen;

namespace TeldaFenGrid.Tests
{
    /// <summary>
    /// The designer as the Act! host starts it: the plug-in loaded, the sample database copied and logged on to.
    /// Its licence check refuses (as it must here); the tests go on behind it with the metadata manager it made.
    /// </summary>
    internal sealed class Designer : IDisposable
    {
        public readonly string Folder = Path.Combine(Path.GetTempPath(), "TeldaFenGrid.Tests", Guid.NewGuid().ToString("N"));
        public readonly ActApplication App = new ActApplication();

        public Designer(params string[] customTables)
        {
            Directory.CreateDirectory(Folder);
            string file = Path.Combine(Folder, "Sample.pad");
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Sample.pad"), file);
            new ACTPlugin().OnLoad(App);
            App.ActFramework = App.ActFramework ?? new Act.Framework.ActFramework();
            App.ActFramework.LogOn(file, "Admin", "");
            foreach (string name in customTables)
                App.ActFramework.CustomEntities.CreateCustomSubEntity(name, name, ParentEntity.Contact, false);
            App.OnAfterLogon();
        }

        public MetaDataManager Metadata => MetaDataManager.Instance;

        public void Dispose()
        {
            App.Dispose();
            try { Directory.Delete(Folder, true); } catch (IOException) { }
        }
    }
}
