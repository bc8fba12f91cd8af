/*
 * Writes and reads manifest files: plain text with one line per file, holding subpath, length and
 * CRC separated by tabs, as produced by FileUnderRoot.ToListingString and parsed by
 * FromListingString. MakeManifestFile lists the files under a root, drops excluded names, then
 * writes the manifest into that same root. ReadManifest rebuilds FileUnderRoot objects bound to a
 * given root so they can later be compared with or copied to the user area.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Security.Permissions;
using System.Globalization;

namespace i2.UserProfileLib
{
    public class ManifestFile
    {
        public static void WriteManifest(List<FileUnderRoot> files, string root, string filename)
        {
            // Sorts the caller's list in place by subpath, then length, then CRC
            // (FileUnderRoot.CompareTo), so identical trees give identical manifests; comparing
            // CRCs computes any that are still zero from the file contents.
            files.Sort();

            DirectoryInfo directory = new DirectoryInfo(root);
            if (directory.Exists)
            {
                try
                {
                    int codePage = CultureInfo.CurrentCulture.TextInfo.OEMCodePage;

                    // StreamWriter creates or overwrites the file; any failure while opening or
                    // writing is rethrown below as ApplicationException carrying the file name.
                    using (TextWriter tw = new StreamWriter(Path.Combine(root, filename)))
                    {
                        foreach (FileUnderRoot file in files)
                        {
                            tw.WriteLine(file.ToListingString());
                        }
                    }
                }
                catch (Exception e)
                {
                    throw new ApplicationException("Failed writing to file: " + filename, e);
                }
            }
            else
            {
                throw new ApplicationException("Invalid root folder: " + root);
            }
        }

        public static List<FileUnderRoot> ReadManifest(string root, string filename)
        {
            List<FileUnderRoot> files;

            string manifestPath = null;
            // Stays null when no root is given, so parsed entries have no root and their subpath
            // is used directly as the file path.
            DirectoryInfo rootInfo = null;
            
            // if the root is set
            if (root != null && root.Length > 0)
            {
                try
                {
                    rootInfo = new DirectoryInfo(root);
                    manifestPath = Path.Combine(root, filename);
                }
                catch (Exception e)
                {
                    throw new ApplicationException("Failed opening file: " + filename, e);
                }
            }
            else
            {
                // Without a root, filename is used as given, resolved against the current
                // directory if it is relative.
                manifestPath = filename;
            }

            // Read manifest file
            if (File.Exists(manifestPath))
            {
                StreamReader manifestFileReader = new StreamReader(manifestPath);
                files = new List<FileUnderRoot>();
                while (!manifestFileReader.EndOfStream)
                {
                    // Lines that FromListingString rejects, such as ones missing a tab or a field,
                    // come back null and are skipped; non-numeric length or CRC text still throws.
                    FileUnderRoot file = FileUnderRoot.FromListingString(manifestFileReader.ReadLine(), rootInfo);
                    if (file != null)
                        files.Add(file);
                }
                manifestFileReader.Close();
            }
            else
            {
                // A missing manifest is an error rather than an empty list.
                throw new ApplicationException("Invalid file name: " + manifestPath);
            }
            return files;
        }

        public static int MakeManifestFile(string root, string filename, List<string> explicitExclusions)
        {
            // Returns the number of entries written, counted after exclusions have been removed.
            FileLister lister = new FileLister(new DirectoryInfo(root), null, null, false);
            List<FileUnderRoot> files = ProcessExclusions(lister.Files, explicitExclusions);
            WriteManifest(files, root, filename);
            return files.Count;
        }

        private static List<FileUnderRoot> ProcessExclusions(List<FileUnderRoot> allFiles, List<string> explicitExclusions)
        {
            // A null exclusion list behaves like an empty one; ConvertAll builds a lowered copy,
            // leaving the caller's list unchanged.
            List<FileUnderRoot> processed = new List<FileUnderRoot>();

            // handle null exclusions lists; case-insensitive exclusions
            explicitExclusions = (explicitExclusions == null)
                ? new List<string>()
                : explicitExclusions.ConvertAll<string>(LowerCase);

            foreach (FileUnderRoot file in allFiles)
            {
                // always exclude set
                string name = LowerCase(file.File.Name);
                // Matching uses only the lower-cased file name, so an exclusion such as Thumbs.db
                // removes thumbs.db from every subfolder; names ending in .companion.dll are
                // dropped even when not listed.
                bool exclude = name.EndsWith(".companion.dll") || explicitExclusions.Contains(name);
                {
                    if (!exclude)
                    {
                        processed.Add(file);
                    }
                }
            }
            return processed;
        }

        /// <summary>
        /// ToLower applies the current culture's rules to both exclusions and file names, keeping
        /// the two sides consistent.
        /// </summary>
        private static string LowerCase(string input)
        {
            return input.ToLower();
        }
    }
}
