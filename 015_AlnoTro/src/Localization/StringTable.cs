// Stands for the app's string table (missing from the repository; some members are obfuscated).
// Each member returns a placeholder made from its name; no text is decoded or supplied.
namespace Localization
{
    public static class StringTable
    {
        public static string ApiKeyHeaderName() => "StringTable.ApiKeyHeaderName";
        public static string AsyncResultLogSource() => "StringTable.AsyncResultLogSource";
        public static string CustomFieldPrefix() => "StringTable.CustomFieldPrefix";
        public static string DurationUpdatePrefix() => "StringTable.DurationUpdatePrefix";
        public static string DurationUpdateSuffix() => "StringTable.DurationUpdateSuffix";
        public static string EndTimeFieldMissing() => "StringTable.EndTimeFieldMissing";
        public static string ErrorStatus() => "StringTable.ErrorStatus";
        public static string ITEMCOMMANDMENU_DELETE_LOADER_PREFIX() => "StringTable.ITEMCOMMANDMENU_DELETE_LOADER_PREFIX";
        public static string ITEMCOMMANDMENU_DELETE_LOADER_SUFFIX() => "StringTable.ITEMCOMMANDMENU_DELETE_LOADER_SUFFIX";
        public static string ITEMCOMMANDMENU_DELETE_MESSAGE_PREFIX() => "StringTable.ITEMCOMMANDMENU_DELETE_MESSAGE_PREFIX";
        public static string ITEMCOMMANDMENU_DELETE_MESSAGE_SUFFIX() => "StringTable.ITEMCOMMANDMENU_DELETE_MESSAGE_SUFFIX";
        public static string ITEMCOMMANDMENU_DELETE_NO() => "StringTable.ITEMCOMMANDMENU_DELETE_NO";
        public static string ITEMCOMMANDMENU_DELETE_TITLE() => "StringTable.ITEMCOMMANDMENU_DELETE_TITLE";
        public static string ITEMCOMMANDMENU_DELETE_YES() => "StringTable.ITEMCOMMANDMENU_DELETE_YES";
        public static string ITEMCOMMANDMENU_DISPLAYERRORMESSAGE_ERROR() => "StringTable.ITEMCOMMANDMENU_DISPLAYERRORMESSAGE_ERROR";
        public static string ITEMCOMMANDMENU_DISPLAYERRORMESSAGE_OK() => "StringTable.ITEMCOMMANDMENU_DISPLAYERRORMESSAGE_OK";
        public static string ITEMCOMMANDMENU_GETTITLE_OPTIONS() => "StringTable.ITEMCOMMANDMENU_GETTITLE_OPTIONS";
        public static string ITEMCOMMANDMENU_MENUITEMSGETTER_DELETE() => "StringTable.ITEMCOMMANDMENU_MENUITEMSGETTER_DELETE";
        public static string ITEMCOMMANDMENU_OPENPAGE_NOREFERENCE() => "StringTable.ITEMCOMMANDMENU_OPENPAGE_NOREFERENCE";
        public static string RecurrenceFieldMissing() => "StringTable.RecurrenceFieldMissing";
        public static string StartAfterEndWarning() => "StringTable.StartAfterEndWarning";
        public static string StartTimeFieldMissing() => "StringTable.StartTimeFieldMissing";
        public static string UrlSeparator() => "StringTable.UrlSeparator";
        public static string UrlSuffix() => "StringTable.UrlSuffix";
        public static string 젃쟽() => "StringTable.젃쟽";
        public static string 젃젟() => "StringTable.젃젟";
        public static string 젃젷() => "StringTable.젃젷";
        public static string 젃졊() => "StringTable.젃졊";
        public static string 젃졕() => "StringTable.젃졕";
        public static string 젌쟸() => "StringTable.젌쟸";
        public static string 젌젅() => "StringTable.젌젅";
        public static string 젌졠() => "StringTable.젌졠";
        public static string 젌졪() => "StringTable.젌졪";
        public static string 젍족() => "StringTable.젍족";
        public static string 제졃() => "StringTable.제졃";
        public static string 젥졪() => "StringTable.젥졪";
        public static string 젿졂() => "StringTable.젿졂";
        public static string 졡젒() => "StringTable.졡젒";
        public static string 졡젞() => "StringTable.졡젞";
        public static string 졡젳() => "StringTable.졡젳";
        public static string 졡졝() => "StringTable.졡졝";
        public static string 졩젝() => "StringTable.졩젝";
        public static string 졩젯() => "StringTable.졩젯";
        public static string 졩졟() => "StringTable.졩졟";
    }
}
