using System;
using System.IO;
using i2.FileCheckUtilities;

namespace i2.UserProfileLib
{
    /// <summary>
    /// Basically, an FileInfo bound to a DirectoryInfo root
    /// </summary>
    /// <remarks>
    /// Is not actually immutable
    /// </remarks>
    public class FileUnderRoot : IComparable
    {
        private const string EnvironmentVariableDelimiter = "%";
        private static string[] EnvironmentVariableDelimiters = {EnvironmentVariableDelimiter};

        private long crcValue, fileLength;
        private FileInfo fileInfo;
        private DirectoryInfo rootFolder;
        private string subPath;
        private static byte[] crcbuf = new byte[1024];

        #region Constructors

        /// <summary>
        /// Sets SubPath to the full name with the root and one separator removed, so the file must
        /// lie under the root. Example: root C:\Store and file C:\Store\CSIDL_APPDATA\a.ini give
        /// CSIDL_APPDATA\a.ini. With no root, SubPath is the full path.
        /// </summary>
        public FileUnderRoot(FileInfo file, DirectoryInfo root)
        {
            this.fileInfo = file;
            this.rootFolder = root;
            this.subPath = root != null
                               ? this.fileInfo.FullName.Substring(this.rootFolder.FullName.Length + 1)
                               : this.fileInfo.FullName;

            // don't take a hit on directories
            if (file.Exists)
                this.fileLength = file.Length;
        }

        /// <summary>
        /// Creates an instance of FileUnderRoot using preset values, including crc and length.
        /// This constructor does not verify that the root and subpath actually build to a valid path on disk.
        /// </summary>
        protected FileUnderRoot(string subpath, DirectoryInfo root, long len, long crc)
        {
            if (root != null)
            {
                string r = root.FullName;

                // "safe" version uses Path.Combine to join the root and subpath
                string full = Path.Combine(root.FullName, subpath);
                this.fileInfo = new FileInfo(full);
            }
            else
            {
                this.fileInfo = new FileInfo(subpath);
            }

            this.rootFolder = root;
            this.subPath = subpath;
            this.fileLength = len;
            this.crcValue = crc;
        }

        #endregion

        public FileInfo File
        {
            get { return this.fileInfo; }
        }

        public DirectoryInfo Root
        {
            get { return this.rootFolder; }
        }

        /// <summary>
        /// The path from the root folder to the file
        /// </summary>
        public string SubPath
        {
            get { return this.subPath; }
        }

        /// <summary>
        /// The size of the file at the time of instantiation
        /// </summary>
        public long Length
        {
            get { return this.fileLength; }
        }

        /// <summary>
        /// The CRC of this file
        /// </summary>
        public long CRC
        {
            get
            {
                // A CRC of 0 means not yet computed, so a file whose real CRC is 0 is read again
                // on every access. For a missing file, the value from the manifest is kept.
                if (this.fileInfo.Exists && this.crcValue == 0)
                {
                    // File didn't exist or CRC hadn't been evaluated. Recalculate CRC.
                    this.crcValue = GetCRC(this.fileInfo);
                }
                return this.crcValue;
            }
        }

        public bool IsAShortcut
        {
            get
            {
                // The extension test comes first so that only existing .lnk files are parsed as
                // shell links.
                bool isAShortcut = this.File.Extension.Equals(".LNK", StringComparison.InvariantCultureIgnoreCase) &&
                                   this.File.Exists && ShellLink.IsShellLink(this.File.FullName);
                return isAShortcut;
            }
        }

        /// <summary>
        /// reads a line from a listing file and creates returns the new file instance
        /// based on the <paramref name="root"/> that is passed in
        /// </summary>
        /// <param name="listing">The listing line to parse</param>
        /// <param name="root">The root directory to act as root (not stored)</param>
        /// <returns></returns>
        public static FileUnderRoot FromListingString(string listing, DirectoryInfo root)
        {
            // The expected format is subpath, length and CRC separated by tabs, as written by
            // ToListingString, for example "CSIDL_APPDATA\a.ini\t120\t305419896". It returns null
            // when a field is missing. It throws on fields that are not numbers.
            FileUnderRoot file = null;
            int splitr;
            string subpath;
            long len = 0, crc = 0;

            splitr = listing.IndexOf('\t');
            // A tab at index 0 means an empty subpath, and that line is rejected.
            if (splitr > 0)
            {
                // found the first item (subpath)
                subpath = listing.Substring(0, splitr);

                int splitr0 = splitr + 1;
                splitr = listing.IndexOf('\t', splitr0);
                if (splitr > splitr0)
                {
                    // found length
                    string spath_len = listing.Substring(splitr0, splitr - splitr0);
                    len = Convert.ToInt64(spath_len);

                    if (splitr < listing.Length - 1)
                    {
                        // move past delimiter
                        string spath_crc = listing.Substring(splitr + 1);
                        // The CRC must fit an unsigned 32-bit value. Negative or larger values
                        // throw OverflowException, and extra tab-separated text throws
                        // FormatException.
                        crc = Convert.ToUInt32(spath_crc);

                        file = new FileUnderRoot(subpath, root, len, crc);
                    }
                }
            }

            return file;
        }

        /// <summary>
        /// Compares the sub path, length and CRC of this instance to another FileUnderRoot instance
        /// </summary>
        /// <param name="obj">other FileUnderRoot instance</param>
        /// <returns>1 if this instance is greater than the <paramref name="obj"/>, -1 if less than, and 0 if equal</returns>
        public int CompareTo(Object obj)
        {
            if (obj is FileUnderRoot)
            {
                if (obj == null)
                    return -1;
                
                FileUnderRoot other = obj as FileUnderRoot;
                // The order is subpath, then length, then CRC. WriteManifest sorts by this.
                // Comparing CRCs may read both files from disk.
                int result = this.SubPath.CompareTo(other.SubPath);
                if (result != 0)
                    return result;
                
                result = this.Length.CompareTo(other.Length);
                if (result != 0)
                    return result;
                
                result = this.CRC.CompareTo(other.CRC);
                if (result != 0)
                    return result;
            }
            else
                throw new ArgumentException("object is not a FileUnderRoot");
            
            return 0;
        }

        public bool EqualLenCRC(FileUnderRoot other)
        {
            if (other == null)
                return false;
            
            return this.Length == other.Length && this.CRC == other.CRC;
        }

        /// <summary>
        /// A missing file counts as valid. The stored values are compared to the disk but never
        /// updated.
        /// </summary>
        public bool ValidateLenCRC()
        {
            bool validLen = true;
            if (this.fileInfo.Exists)
                validLen = (this.fileInfo.Length == this.fileLength) && GetCRC(this.fileInfo) == this.crcValue;
            return validLen;
        }

        /// <summary>
        /// Returns whether the stored values matched the disk, then replaces them with the disk
        /// values. A missing file returns true and changes nothing.
        /// </summary>
        public bool RefreshLenCRC()
        {
            bool validLen = true;
            if (this.fileInfo.Exists)
            {
                long i = this.fileInfo.Length;
                long j = GetCRC(this.fileInfo);
                validLen = i == this.fileLength && j == this.crcValue;

                this.fileLength = i;
                this.crcValue = j;
            }
            return validLen;
        }

        /// <summary>
        /// A missing file yields 0, which the CRC property treats as not yet computed.
        /// </summary>
        private static long GetCRC(FileInfo file)
        {
            return file.Exists ? CRC32.ComputeCrc32(file, crcbuf) : 0;
        }

        /// <summary>
        /// The new instance takes its length from disk and computes its CRC lazily. Stored manifest
        /// values are not carried over.
        /// </summary>
        public FileUnderRoot ReRoot(DirectoryInfo newRoot)
        {
            string combined = Path.Combine(newRoot.FullName, this.subPath);
            FileInfo file = new FileInfo(combined);
            return new FileUnderRoot(file, newRoot);
        }

        public string ToListingString()
        {
            // Reading CRC here may compute it, so writing a listing can read every file.
            return this.SubPath + '\t' + this.Length + '\t' + this.CRC;
        }

        /// <summary>
        /// use with the file store instance to copy it to the give registry area
        /// using its logical subpath.
        /// </summary>
        public void CopyToUserFile()
        {
            // Copies only when the store file exists and its subpath contains a known CSIDL folder
            // name. The target is overwritten without a backup; BackupUserFile has to run first if
            // one is wanted.
            FileUnderRoot fileUnderRoot = this.ToUserFile();
            if (this.fileInfo.Exists && fileUnderRoot != null)
            {
                DirectoryHelper.EnsureDirectoryExists(fileUnderRoot.fileInfo.Directory);
                this.fileInfo.CopyTo(fileUnderRoot.fileInfo.FullName, true /* overwrite */);
            }
        }

        public void CopyShortcutToUserArea(UserProfileRegistry registry)
        {
            FileUnderRoot fileUnderRoot = this.ToUserFile();
            if (fileUnderRoot != null)
            {
                ShellLink shortcut = new ShellLink();
                shortcut.Load(this.File.FullName);
                FixupShortcut(shortcut, registry);

                DirectoryHelper.EnsureDirectoryExists(fileUnderRoot.fileInfo.Directory);
                shortcut.Save(fileUnderRoot.File.FullName);
            }
        }

        private void FixupShortcut(ShellLink shortcut, UserProfileRegistry registry)
        {
            // Example: "%INSTALLDIR%\bin\app.exe" splits into "", "INSTALLDIR" and "\bin\app.exe".
            // At least three parts means there was a closing delimiter. The name is upper-cased
            // before lookup.
            string path = shortcut.RawPath.Trim();

            // if starts with %
            if (path.StartsWith(EnvironmentVariableDelimiter, StringComparison.InvariantCultureIgnoreCase))
            {
                // split by %
                string[] parts = path.Split(EnvironmentVariableDelimiters, StringSplitOptions.None);

                // at least 3 members
                if (parts.Length >= 3)
                {
                    // use 1st member to replace value as per pattern
                    string logicalFolderName = parts[1].ToUpper();
                    string substitutePath = ResolveShortcutEnvironmentVar(logicalFolderName, registry);

                    // replace logical with substitution
                    if (substitutePath != null)
                    {
                        shortcut.Path = ReplaceRecognizedEnvVar(parts, substitutePath);
                    }
                }
            }
        }

        /// <summary>
        /// Returns null for any name it does not recognise, and for a CSIDL name missing from the
        /// DirectoryHelper table. In that case the shortcut path is left unchanged.
        /// </summary>
        private string ResolveShortcutEnvironmentVar(string logicalFolderName, UserProfileRegistry registry)
        {
            string substitutePath = null;
            if (logicalFolderName.StartsWith("CSIDL_"))
            {
                substitutePath = DirectoryHelper.CsidlToPath(logicalFolderName);
            }
            else if (logicalFolderName.Equals("INSTALLDIR"))
            {
                substitutePath = registry.InstallDir;
            }
            else if (logicalFolderName.Equals("I2_SHARED_PATH"))
            {
                substitutePath = registry.CompanySharedPath;
            }
            return substitutePath;
        }

        private string ReplaceRecognizedEnvVar(string[] segments, string substitutePath)
        {
            substitutePath = substitutePath.Trim();
            // Strips trailing backslashes but keeps one when it is the only backslash, so "C:\"
            // survives while "D:\Apps\\" becomes "D:\Apps". The remaining segment already starts
            // with a separator.
            while (substitutePath.EndsWith(@"\") &&
                   substitutePath.IndexOf(@"\") != (substitutePath.Length - 1))
            {
                substitutePath = substitutePath.Substring(0, substitutePath.Length - 1);
            }

            // Rejoins everything after the variable with "%" to restore any later delimiters.
            // Example: "D:\Apps" plus segments "", "INSTALLDIR", "\bin\app.exe" gives
            // "D:\Apps\bin\app.exe".
            return substitutePath + string.Join(EnvironmentVariableDelimiter, segments, 2, segments.Length - 2);
        }

        public string BackupUserFile()
        {
            string backupPath = null;
            FileUnderRoot userFile = this.ToUserFile();
            if (this.fileInfo.Exists && (userFile != null))
            {
                FileInfo fileInfo = userFile.fileInfo;

                // check if destination is not there
                if (fileInfo.Exists)
                {
                    // generate new file name
                    uint backupFileNameIndex = 1;
                    string backupFilePath;
                    do
                    {
                        // Inserts a three-digit index before the extension and uses the first free
                        // name: report.txt becomes report001.txt, then report002.txt. Past 999 the
                        // index grows wider.
                        backupFilePath = Path.Combine(fileInfo.DirectoryName,
                                                      Path.GetFileNameWithoutExtension(fileInfo.Name) +
                                                      (backupFileNameIndex++).ToString("000") + fileInfo.Extension);
                    } while (System.IO.File.Exists(backupFilePath));

                    // CopyTo does not overwrite, so it throws if the chosen name appears between
                    // the check and the copy. The method returns null when no backup was made.
                    fileInfo.CopyTo(backupFilePath);
                    backupPath = backupFilePath;
                }
            }

            return backupPath;
        }

        public bool StoreFileExist
        {
            // Instances built by ToUserFile have no root, so this is false for them.
            get { return this.rootFolder != null && this.subPath != null && 
                         this.fileInfo != null && this.fileInfo.Exists; }
        }

        public bool UserFileExist
        {
            get
            {
                FileUnderRoot userFile = this.ToUserFile();
                return (userFile != null) && userFile.File.Exists;
            }
        }

        public bool UserFileEqual
        {
            get
            {
                // When the store file is missing there is nothing to copy, and the result is
                // reported as equal.
                if (StoreFileExist)
                {
                    FileUnderRoot userFile = this.ToUserFile();
                    return (userFile != null) && userFile.File.Exists && userFile.ValidateLenCRC();
                }
                // store file doesn't exists
                return true;
            }
        }

        public FileInfo UserFile
        {
            get
            {
                FileUnderRoot file = this.ToUserFile();
                return file == null? null: file.fileInfo;
            }
        }

        /// <summary>
        /// Transform this FileUnderRoot instance such that it is rooted by the user directory.
        /// </summary>
        /// <returns>a file under the current user's special directory</returns>
        public FileUnderRoot ToUserFile()
        {
            // Returns null when the subpath contains no known CSIDL name. The result has no root,
            // so its SubPath is the full user path. Its length and CRC are copied from this
            // instance, replacing the length read from disk.
            FileUnderRoot f = null;
            string subpath = this.SubPath;
            string subpathResolved = "";

            // test and set new path without copying
            if (DirectoryHelper.GetResolvedTarget(subpath, ref subpathResolved))
            {
                f = new FileUnderRoot(new FileInfo(subpathResolved), null /* no root */);
                f.crcValue = this.crcValue;
                f.fileLength = this.fileLength;
            }

            return f;
        }

    }
}
