using System;
using System.Collections.Generic;
using System.IO;

namespace i2.UserProfileLib
{
    /// <summary>
    /// Lists the files under a folder, each bound to that folder as its root.
    /// </summary>
    public class FileLister
    {
        private List<FileUnderRoot> files = new List<FileUnderRoot>();

        /// <param name="root">The folder to list</param>
        /// <param name="searchPattern">File name pattern; null lists every file</param>
        /// <param name="filter">Keeps a file when it returns true; null keeps every file</param>
        /// <param name="topDirectoryOnly">False lists the subfolders too</param>
        public FileLister(DirectoryInfo root, string searchPattern, Predicate<FileInfo> filter, bool topDirectoryOnly)
        {
            SearchOption option = topDirectoryOnly ? SearchOption.TopDirectoryOnly : SearchOption.AllDirectories;
            foreach (FileInfo file in root.GetFiles(searchPattern ?? "*", option))
            {
                if (filter == null || filter(file))
                    this.files.Add(new FileUnderRoot(file, root));
            }
        }

        public List<FileUnderRoot> Files
        {
            get { return this.files; }
        }
    }
}
