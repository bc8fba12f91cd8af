using System;
using System.Collections.Generic;
using System.IO;
using i2.FileCheckUtilities;

namespace i2.UserProfileLib
{
    /// <summary>
    /// Copies a product's profile store into the current user's special folders. The store and
    /// the install paths come from <see cref="UserProfileRegistry"/>; the store's manifest lists
    /// the files to copy with their length and CRC.
    /// </summary>
    public class UserProfileSetup : IUserProfileSetup
    {
        /// <summary>
        /// The manifest at the root of the store, as written by ManifestFile.MakeManifestFile.
        /// </summary>
        private const string ManifestFileName = "manifest.txt";

        private string product;
        private byte[] crcbuf = new byte[1024];

        public UserProfileSetup()
        {
        }

        public UserProfileSetup(string product)
        {
            this.product = product;
        }

        #region IUserProfileSetup Members

        /// <summary>
        /// True while the store has a manifest that differs from the one this user was last
        /// checked against.
        /// </summary>
        public bool NeedsChecking
        {
            get
            {
                UserProfileRegistry registry = new UserProfileRegistry(this.product);
                FileInfo manifest = GetManifest(registry);
                return manifest != null && manifest.Exists &&
                       CRC32.ComputeCrc32(manifest, this.crcbuf) != registry.CheckedManifestCRC;
            }
        }

        public string Product
        {
            get { return this.product; }
            set { this.product = value; }
        }

        /// <summary>
        /// Files missing from the user's area are copied. A user file that differs from the store
        /// is a conflict: it is listed, and unless the resolution is Report it is overwritten
        /// (after a numbered backup for BackupAndOverwrite). Shortcuts are rewritten with the
        /// install paths every time, so they are never conflicts. The manifest is then marked as
        /// checked for this user.
        /// </summary>
        public int CheckAndCopyAll(ConflictResolution resolution, out IConflictingFile[] conflicts)
        {
            UserProfileRegistry registry = new UserProfileRegistry(this.product);
            List<IConflictingFile> found = new List<IConflictingFile>();

            foreach (FileUnderRoot file in ManifestFile.ReadManifest(registry.StorePath, ManifestFileName))
            {
                if (file.IsAShortcut)
                {
                    file.CopyShortcutToUserArea(registry);
                }
                else if (!file.UserFileEqual)
                {
                    if (file.UserFileExist)
                    {
                        found.Add(new ConflictingFile(file));
                        if (resolution != ConflictResolution.Report)
                            Copy(file, resolution == ConflictResolution.BackupAndOverwrite);
                    }
                    else
                    {
                        file.CopyToUserFile();
                    }
                }
            }

            registry.CheckedManifestCRC = CRC32.ComputeCrc32(GetManifest(registry), this.crcbuf);
            conflicts = found.ToArray();
            return conflicts.Length;
        }

        public void CopyFile(IConflictingFile conflictingFile, bool backup)
        {
            Copy(((ConflictingFile)conflictingFile).File, backup);
        }

        #endregion

        private static void Copy(FileUnderRoot file, bool backup)
        {
            if (backup)
                file.BackupUserFile();
            file.CopyToUserFile();
        }

        private static FileInfo GetManifest(UserProfileRegistry registry)
        {
            string store = registry.StorePath;
            return store == null ? null : new FileInfo(Path.Combine(store, ManifestFileName));
        }
    }
}
