/*
 * Reads values from the Windows registry, looking in the current-user hive first and in the
 * local-machine hive only when the key is absent there.
 */
using System;
using System.Windows.Forms;

using Microsoft.Win32;



namespace Norreren.SalesCloser.Loader
{
    public sealed class Utils
    {
        /// <summary>
        /// The private constructor leaves the class usable only through its static methods.
        /// </summary>
        private Utils()
        {
        }

        /// <summary>
        /// Returns the InstallDir value under the add-on's key. A key found under the current user
        /// ends the search even if its value is missing. A missing or empty result, or any registry
        /// error (rewrapped with its message), ends in an exception rather than a null.
        /// </summary>
        public static String getSUPInstallDir()
        {
            String installDir = null;

            //Registry Entry
            RegistryKey salesCloserRegKey;
            String regValueName = "InstallDir";
            String regKeyName = @"Software\Norreren\SalesCloser";
            String regErrorMessage = "Failed to retrieve SalesCloser Registry key.";

            try
            {
                salesCloserRegKey = Registry.CurrentUser;
                RegistryKey rk = salesCloserRegKey.OpenSubKey(regKeyName);
                if (rk != null)
                {
                    installDir = (String)rk.GetValue(regValueName);
                }
                else
                {
                    salesCloserRegKey = Registry.LocalMachine;
                    rk = salesCloserRegKey.OpenSubKey(regKeyName);
                    if (rk != null)
                    {
                        installDir = (String)rk.GetValue(regValueName);
                    }


                }

            }
            catch (Exception e)
            {
                throw new Exception(regErrorMessage + "Exception is:" + e.Message);
            }

            if (installDir == null || installDir.Equals(""))
                throw new Exception(regErrorMessage);

            return installDir;
        }

        /// <summary>
        /// Uses the same lookup order for any key and value name. It returns null when neither hive
        /// has the key or the value is absent, and registry exceptions propagate to the caller.
        /// </summary>
        public static Object getRegistryValue(String keyName, String keyValue)
        {
            Object result = null;

            RegistryKey acRegKey = Registry.CurrentUser;

            RegistryKey rk = acRegKey.OpenSubKey(keyName);
            if (rk != null)
            {
                result = rk.GetValue(keyValue);
            }
            else
            {
                acRegKey = Registry.LocalMachine;
                rk = acRegKey.OpenSubKey(keyName);
                if (rk != null)
                {
                    result = rk.GetValue(keyValue);
                }
            }

            return result;
        }

    }

}
