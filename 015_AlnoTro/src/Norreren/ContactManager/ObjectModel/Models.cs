// Object model of the layout and licensing requests (missing from the repository): the records sent to and read from the server.
namespace Norreren.ContactManager.ObjectModel
{
    /// <summary>A form layout as the server keeps it.</summary>
    public class Layout
    {
        public string GlobalId { get; set; }
        public string Name { get; set; }
        public string ItemType { get; set; }
        public string UserId { get; set; }
        public string Json { get; set; }

        public bool IsValid(out string errorMessage)
        {
            if (string.IsNullOrEmpty(ItemType))
            {
                errorMessage = XF.Resources.ERROR_MISSING_LAYOUT;
                return false;
            }
            errorMessage = null;
            return true;
        }
    }

    /// <summary>The server's reply about one layout.</summary>
    public class LayoutInfo
    {
        public Layout Layout { get; set; }

        public bool IsValid(out string errorMessage)
        {
            if (Layout == null)
            {
                errorMessage = XF.Resources.ERROR_MISSING_LAYOUT;
                return false;
            }
            return Layout.IsValid(out errorMessage);
        }
    }

    /// <summary>The server's reply listing a user's layouts.</summary>
    public class LayoutInfos
    {
        public Layout[] Items { get; set; } = [];

        public bool IsValid(out string errorMessage)
        {
            errorMessage = null;
            foreach (var layout in Items ?? [])
                if (!layout.IsValid(out errorMessage))
                    return false;
            return true;
        }
    }

    /// <summary>Who a request is made for.</summary>
    public class UserInfo
    {
        public string UserId { get; set; }
        public string Name { get; set; }

        public bool IsValid(out string errorMessage)
        {
            if (string.IsNullOrEmpty(UserId))
            {
                errorMessage = XF.Resources.ERROR_MISSING_USER_INFO;
                return false;
            }
            errorMessage = null;
            return true;
        }
    }

    /// <summary>Task types with their colours, per user.</summary>
    public class TaskTypeColors
    {
        public UserInfo UserInfo { get; set; }
        public System.Collections.Generic.Dictionary<string, string> Colors { get; set; } = new();
    }

    public class TrialLicense
    {
        public string LicenseKey { get; set; }
        public string Expiry { get; set; }
    }

    public class TrialLicenseInfo
    {
        public string Email { get; set; }
        public string Name { get; set; }
    }
}

namespace XF
{
    /// <summary>Localised messages (their resource file is missing): each returns a placeholder made from its name.</summary>
    public static class Resources
    {
        public static string ERROR_MISSING_ACTIVATION_ID => nameof(ERROR_MISSING_ACTIVATION_ID);
        public static string ERROR_MISSING_LAYOUT => nameof(ERROR_MISSING_LAYOUT);
        public static string ERROR_MISSING_LAYOUT_GLOBALID => nameof(ERROR_MISSING_LAYOUT_GLOBALID);
        public static string ERROR_MISSING_USER_INFO => nameof(ERROR_MISSING_USER_INFO);
        public static string MISSING_TASK_TYPES => nameof(MISSING_TASK_TYPES);
    }
}

namespace Norreren.ContactManager.ObjectModel
{
    public class TaskTypeColorsInfo
    {
        public UserInfo UserInfo { get; set; }
        public TaskTypeColors Colors { get; set; }

        public bool IsValid(out string errorMessage)
        {
            if (Colors == null)
            {
                errorMessage = XF.Resources.MISSING_TASK_TYPES;
                return false;
            }
            if (UserInfo == null)
            {
                errorMessage = XF.Resources.ERROR_MISSING_USER_INFO;
                return false;
            }
            return UserInfo.IsValid(out errorMessage);
        }
    }
}
