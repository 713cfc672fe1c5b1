/*
 * Keeps fixed naming strings for the attachment remover: its name, root folder name, update
 * location, registry subkey path, company and product names, and an application key, all static.
 */
namespace OrphanAttachmentRemover
{
    public class AppInfo
    {
        public AppInfo()
            {

            }

        internal static string AppName = "OrphanAttachmentRemover";
        public static string RootFolderName = "OrphanAttachmentRemover";
        internal static string UpdaterURL = "http://updates.example/files/OrphanAttachmentRemover/";
        /// <summary>
        /// Subkey path only; which registry hive it sits under is left to the code that reads it.
        /// </summary>
        internal static string RegPath = @"Software\Norreren\OrphanAttachmentRemover";
        internal static string RegCompany = "Norreren";
        internal static string RegProduct = "OrphanAttachmentRemover";
        internal static string AppC = "YOUR_APP_KEY";
    }

}
