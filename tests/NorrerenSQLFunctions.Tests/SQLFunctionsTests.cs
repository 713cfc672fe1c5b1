using System;
using System.IO;
using Act.Framework;
using OrphanAttachmentRemover;
using Xunit;

namespace Norreren.SQLFunctions.Tests
{
    public class SQLFunctionsTests : IDisposable
    {
        readonly string file = Path.Combine(Path.GetTempPath(), "sqlfunctions-" + Guid.NewGuid().ToString("N") + ".pad");
        readonly ActFramework fwk = new ActFramework();

        public SQLFunctionsTests() { fwk.LogOn(file, "Chris Huffman", ""); }

        public void Dispose()
        {
            fwk.LogOff();
            File.Delete(file);
        }

        [Fact]
        public void ApplicationPasswordIsReadFromTheEncryptedPreference()
        {
            fwk.Preferences.UserPreferencesDB.SetDBPreference("NorrerenApplications", new Crypto("seed-1234", "shared").EncryptStringAES("p@ss word"));

            Assert.Equal("p@ss word", SQLFunctions.GetNorrerenApplicationPass(fwk, "seed-1234", "shared"));
        }
    }
}
