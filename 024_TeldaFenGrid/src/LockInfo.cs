/*
 * Holds vendor and product details for a lock, plus a password that a supplied string must match
 * after passing through Encryption.Encrypt with the shared LockRef key. The static constructor
 * runs first: it may apply a demo license, validates key expiration, then fills LockRef from
 * LockReferences. Each instance validates expiration again and calls setPassword on itself.
 */
namespace TeldaFen.Grid
{
    public partial class LockInfo
    {
        /// <summary>
        /// Shared key set once by the static constructor, before any instance exists.
        /// </summary>
        internal static string LockRef;
        public string Company { get; set; }
        public string Name { get; set; }
        public string Phone { get; set; }
        public string Website { get; set; }
        public string ProductSKU { get; set; }
        public decimal ProductVersion { get; set; }

        bool _DateKeyExpired;
        internal bool DateKeyExpired { get => _DateKeyExpired; set => _DateKeyExpired = value; }
        string _password;
        public string Password { get => _password; set => _password = value; }

        internal bool IsUnlocked(string text)
        {
            // Null on either side becomes an empty string, so a null Password matches any input
            // whose result is null or empty.
            return GetEquals(DecryptString(text) ?? "", this.Password ?? "");
        }

        internal string DecryptString(string text)
        {
            return (string)GetTheVar(text, LockRef);
        }

        public LockInfo() { DateKeyExpirationCheck(); setPassword(this); }

        static LockInfo()
        {
            if (GetIsDemo())
                setDemoPass();
            DateKeyExpirationCheck();
            LockRef = (string)getLockRef(111392);
        }


        // Get IsDemo 
        internal static bool GetIsDemo()
        {
            // Because this returns true, setDemoPass runs on every static initialization.
            return true;
        }

        internal static bool GetNotIsDemo()
        {
            return false;
        }

        internal static bool GetEquals(object a, object b)
        {
            // Both arguments are cast to string, so a non-string argument throws
            // InvalidCastException; equal strings compare by value.
            return (string)a == (string)b;
        }

        internal static object GetTheVar(object varP, object KeyP)
        {
            // Returns Encryption.Encrypt of the value under the given key; DecryptString gets its
            // result through this call.
            return (Encryption.Encrypt((string)varP, (string)KeyP));
        }

        // expiration check
        internal static void DateKeyExpirationCheck()
        {
            KeyExpiration.Validate();
        }

        internal static void setDemoPass()
        {
            DemoLicense.Apply();
        }

        internal static object getLockRef(int p)
        {
            return LockReferences.Get(p);
        }
    }
}
