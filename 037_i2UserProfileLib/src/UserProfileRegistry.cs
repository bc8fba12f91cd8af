using System;
using Microsoft.Win32;

namespace i2.UserProfileLib
{
    /// <summary>
    /// The registry values the profile setup reads for one product. The installer records, under
    /// HKLM Software\i2\&lt;product&gt;, the install folder (InstallDir) and the profile store
    /// folder (UserProfileStore); the company's shared folder is "Base Folder" under
    /// HKLM Software\i2\i2 Shared. Per user, HKCU Software\i2\&lt;product&gt; keeps the CRC of the
    /// store manifest last checked (UserProfileManifestCRC).
    /// </summary>
    public class UserProfileRegistry
    {
        private const string CompanyKey = @"Software\i2\";
        private const string SharedKey = CompanyKey + "i2 Shared";
        private const string CheckedValue = "UserProfileManifestCRC";

        private string productKey;

        public UserProfileRegistry(string product)
        {
            this.productKey = CompanyKey + product;
        }

        public string InstallDir
        {
            get { return MachineValue(this.productKey, "InstallDir"); }
        }

        public string CompanySharedPath
        {
            get { return MachineValue(SharedKey, "Base Folder"); }
        }

        /// <summary>
        /// The store folder: its first-level subfolders are CSIDL names, and the manifest lies at
        /// its root.
        /// </summary>
        public string StorePath
        {
            get { return MachineValue(this.productKey, "UserProfileStore"); }
        }

        /// <summary>
        /// The CRC of the manifest this user was last checked against; -1 when never checked.
        /// </summary>
        public long CheckedManifestCRC
        {
            get
            {
                using (RegistryKey key = Registry.CurrentUser.OpenSubKey(this.productKey))
                {
                    return key == null ? -1 : Convert.ToInt64(key.GetValue(CheckedValue, -1L));
                }
            }
            set
            {
                using (RegistryKey key = Registry.CurrentUser.CreateSubKey(this.productKey))
                {
                    key.SetValue(CheckedValue, value, RegistryValueKind.QWord);
                }
            }
        }

        private static string MachineValue(string keyName, string valueName)
        {
            using (RegistryKey key = Registry.LocalMachine.OpenSubKey(keyName))
            {
                return key == null ? null : key.GetValue(valueName) as string;
            }
        }
    }
}
