/*
 * Reads and writes string values in the current-user and local-machine registry hives. The HKCU
 * and HKLM helpers look for a caller-given subkey first in the 64-bit registry view and then in
 * the 32-bit view, and they return the caller's default when no value is found. GetRegistry and
 * SetRegistry instead work on the product key at AppInfo.RegPath under HKCU, and GetRegistry
 * creates that key under SOFTWARE if it does not exist yet. The class holds no state, so its
 * methods can be called in any order.
 */
using System;
using Microsoft.Win32;
using System.Security;
using System.Security.Permissions;

using TeldaFen.Grid.Properties;

namespace TeldaFen.Grid
{
	/// <summary>
	/// Registry 操作的類別，包括兩大類操作，
	/// 1. 讀取 Registry 內容，包括 Get 開頭的方法
	/// 2. 寫入 Registry 內容，包括 Set 開頭的方法
	/// </summary>
	public class RegistryEx
	{
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public static void SetRegistryHKCU(string registrySubKey, string registryValue, string value)
        {
		    // Opens the subkey writable in the 64-bit view first. The subkey is never created, so
		    // if it is missing from both views the call returns without writing.
		    RegistryKey registryKey;
            registryKey = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry64);
            registryKey = registryKey.OpenSubKey(registrySubKey, true);

            if (registryKey == null)
            {
                registryKey = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry32);
                registryKey = registryKey.OpenSubKey(registrySubKey, true);
            }

            if (registryKey == null)
            {
                return;
            }

            try
            {
                // Passing a string stores the value as REG_SZ. Any exception from the write, such
                // as denied access, ends the call quietly.
                registryKey.SetValue(registryValue, value);
            }
            catch (Exception ex)
            {
                return;
            }
        }

        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string GetRegistryHKCU(string registrySubKey, string registryValue, string registryDefault)
        {
            RegistryKey registryKey;

            registryKey = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry64);
            registryKey = registryKey.OpenSubKey(registrySubKey);

            if (registryKey != null)
            {
                try
                {
                    // GetValue returns null when the value name is absent, and that maps to the
                    // caller's default. Any other value is turned into text with ToString.
                    object registryItem = registryKey.GetValue(registryValue);

                    if (registryItem == null)
                    {
                        return registryDefault;
                    }

                    return registryItem.ToString();
                }
                catch
                {
                    return registryDefault;
                }
            }

            // Reached only when the 64-bit view has no such subkey, so the 32-bit view is tried
            // next.
            registryKey = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry32);
            registryKey = registryKey.OpenSubKey(registrySubKey);

            if (registryKey == null)
            {
                // When neither view has the subkey, HKCU\SOFTWARE is opened writable and two
                // nested subkeys are created, or opened if they already exist. The value is then
                // read from that innermost key instead.
                registryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE", true);
                registryKey = registryKey.CreateSubKey("UNREADABLE_SUBKEY_1");
                registryKey = registryKey.CreateSubKey("UNREADABLE_SUBKEY_2");
            }

            object fallbackItem = registryKey.GetValue(registryValue);

            if (fallbackItem == null)
            {
                return registryDefault;
            }

            return fallbackItem.ToString();
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string GetRegistryHKLM(string registrySubKey, string registryValue, string registryDefault)
        {

            RegistryKey registryKey;

            registryKey = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64);
            registryKey = registryKey.OpenSubKey(registrySubKey );

            if (registryKey != null)
            {
                try
                {
                    object registryItem = registryKey.GetValue(registryValue);

                    if (registryItem == null)
                    {
                        return registryDefault;
                    }

                    return registryItem.ToString();
                }
                catch
                {
                    return registryDefault;
                }
            }

            // Same fallback as the HKCU reader, except that nothing is created under HKLM: a
            // subkey missing from both views yields the default.
            registryKey = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry32);
            registryKey = registryKey.OpenSubKey(registrySubKey );


            if (registryKey == null)
            {
                return registryDefault;
            }

            object fallbackItem = registryKey.GetValue(registryValue);

            if (fallbackItem == null)
            {
                return registryDefault;
            }

            return fallbackItem.ToString();
        }
		/// <summary>
		/// 藉由給定的 key 值，讀取 Registry 中本產品的設定值
		/// </summary>
		/// <param name="key">Registry 項目的 key 值</param>
		/// <param name="defaultValue">預設值</param>
		/// <returns>Registry 項目的字串內容</returns>
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public static string GetRegistry(string key, string defaultValue)
		{
            
		    // Opens the product key writable. If it is missing, the company and product subkeys
		    // are created under HKCU\SOFTWARE so that later reads and writes find it.
		    RegistryKey rk = Registry.CurrentUser.OpenSubKey(AppInfo.RegPath, true);
            if (rk == null)
            {
                rk = Registry.CurrentUser.OpenSubKey("SOFTWARE", true);
                rk = rk.CreateSubKey(AppInfo.RegPathCompany);
                rk = rk.CreateSubKey(AppInfo.RegPathProduct);
            }

            try
            {
                // A missing value makes GetValue return null, so ToString throws and the catch
                // returns defaultValue. For example, an unset key with a default of "0" yields
                // "0".
                return rk.GetValue(key).ToString();
            }
            catch (Exception ex)
            {
                return defaultValue;
            }
        }

        /// <summary>
        /// 藉由給定的 key 值，更新 Registry 中本產品的設定值
        /// </summary>
        /// <param name="key">Registry 項目的 key 值</param>
        /// <param name="value">要更新的值</param>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public static void SetRegistry(string key, string value)
		{
            // Unlike GetRegistry, this does not create the product key. If the key is absent, rk
            // is null, the SetValue call throws, and the catch swallows the exception, so nothing
            // is written.
            RegistryKey rk = Registry.CurrentUser.OpenSubKey(AppInfo.RegPath, true);

            try
            {
                rk.SetValue(key, value.ToString());
            }
            catch (Exception ex)
            {
            }
        }
    }
}
