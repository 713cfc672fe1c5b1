using System;
using System.Text;

namespace OrphanAttachmentRemover
{
    /// <summary>
    /// The one value parser Crypto calls; the same as TeldaFen.Grid.Parser.Base64Decode (024).
    /// </summary>
    public static class Parser
    {
        // base64 decode
        public static string Base64Decode(string aReference)
        {
            var outbytes = Convert.FromBase64String(aReference);
            return Encoding.UTF8.GetString(outbytes);
        }
    }
}
