/*
 * Stores and reads per-user string settings under
 * HKEY_CURRENT_USER\Software\{company}\{application}, exposed to COM. SaveSetting opens that key
 * for writing and falls back to CreateKey, which builds the company and application levels one at
 * a time when they are absent. GetSetting only reads and turns any failure into an empty string.
 * Each call opens its own keys, so no state is shared between calls.
 */
using System;
using System.Runtime.InteropServices;
using Microsoft.Win32;

namespace DraroTro.Library
{
    [ComVisible(true)]
    public class Registry
    {
        [ComVisible(true)]
        public static void SaveSetting(string company, string application, string setting, string value)
        {
            var keyCurrentUser = Microsoft.Win32.Registry.CurrentUser;
            RegistryKey keySoftware = null;

            try
            {
                // An exception while opening is ignored so that it leads to the same creation path
                // as a missing key, which OpenSubKey reports as null.
                keySoftware = keyCurrentUser.OpenSubKey(string.Format(@"Software\{0}\{1}", company, application), true);
            }
            catch (Exception ex)
            {
            }

            if (keySoftware == null)
            {
                try
                {
                    keySoftware = CreateKey(company, application);
                }
                catch (Exception ex)
                {
                    // Only the message text of the creation failure is carried into the new
                    // exception.
                    throw new Exception(string.Format("SaveSetting failed. {0}", ex.Message));
                }
            }

            // Because value is a string, it is stored as a string value, and an existing value of
            // the same name is replaced.
            keySoftware.SetValue(setting, value);
        }

        [ComVisible(true)]
        public static string GetSetting(string company, string application, string setting)
        {
            var keyCurrentUser = Microsoft.Win32.Registry.CurrentUser;

            try
            {
                var keySoftware = keyCurrentUser.OpenSubKey(string.Format(@"Software\{0}\{1}", company, application));
                // A missing key leaves keySoftware null, so this line throws and the catch returns
                // "". A missing value yields the "" default instead.
                return keySoftware.GetValue(setting, "").ToString();
            }
            catch (Exception ex)
            {
                return "";
            }
        }

        static string GetKeyName(string keyPath)
        {
            // For "Software\A\B" this gives position 11 and returns "B". With no backslash,
            // position is 0 and the whole path is returned.
            var position = keyPath.LastIndexOf(@"\") + 1;
            return keyPath.Substring(position, keyPath.Length - position);
        }

        static RegistryKey CreateKey(string company, string application)
        {
            var keyCurrentUser = Microsoft.Win32.Registry.CurrentUser;
            var subkeySoftware = keyCurrentUser.OpenSubKey(@"Software", true);

            RegistryKey subkeyCompany = null;
            RegistryKey subkeyApplication = null;

            try
            {
                try
                {
                    subkeyCompany = subkeySoftware.OpenSubKey(company, true);
                }
                catch (Exception ex)
                {
                }

                if (subkeyCompany == null)
                {
                    subkeySoftware.CreateSubKey(company);
                    // The key is reopened with write access so that the application level can be
                    // created beneath it.
                    subkeyCompany = subkeySoftware.OpenSubKey(company, true);
                }

                try
                {
                    subkeyApplication = subkeyCompany.OpenSubKey(application, true);
                }
                catch (Exception ex)
                {
                }

                if (subkeyApplication == null)
                {
                    subkeyCompany.CreateSubKey(application);
                    subkeyApplication = subkeyCompany.OpenSubKey(application, true);
                }
            }
            catch (Exception ex)
            {
                throw new Exception(string.Format("Error creating key: {0}", ex.Message));
            }

            return subkeyApplication;
        }
    }
}
