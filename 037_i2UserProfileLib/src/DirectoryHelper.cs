/*
 * Maps a fixed set of CSIDL names to .NET special folders and uses that table to turn paths
 * containing a CSIDL name into real folder paths for the current user, to create directory chains,
 * and to publish each name as a user environment variable. Every lookup reads the one static
 * dictionary, which the static constructor fills before any method can run. FileUnderRoot relies
 * on GetResolvedTarget and CsidlToPath when it maps store files and shortcut targets into the user
 * area.
 */
using System;
using System.Collections.Generic;
using static System.Environment;
using System.IO;

namespace i2.UserProfileLib
{
    /// <summary>
    /// Substitution logic for CSIDL directories
    /// </summary>
    public static class DirectoryHelper
    {
        #region CSIDL resolution

        /// <summary>
        /// Keys use the default case-sensitive comparer, so only upper-case names such as
        /// CSIDL_APPDATA match; CSIDL_MYDOCUMENTS and CSIDL_PERSONAL both map to Personal.
        /// </summary>
        private static Dictionary<string, SpecialFolder> sCsidlDictionary;

        static DirectoryHelper()
        {
            sCsidlDictionary = new Dictionary<string, SpecialFolder>();
            sCsidlDictionary.Add("CSIDL_APPDATA", SpecialFolder.ApplicationData);
            sCsidlDictionary.Add("CSIDL_COMMON_APPDATA", SpecialFolder.CommonApplicationData);
            sCsidlDictionary.Add("CSIDL_DESKTOPDIRECTORY", SpecialFolder.DesktopDirectory);
            sCsidlDictionary.Add("CSIDL_LOCAL_APPDATA", SpecialFolder.LocalApplicationData);
            sCsidlDictionary.Add("CSIDL_MYDOCUMENTS", SpecialFolder.Personal);
            sCsidlDictionary.Add("CSIDL_MYMUSIC", SpecialFolder.MyMusic);
            sCsidlDictionary.Add("CSIDL_MYPICTURES", SpecialFolder.MyPictures);
            sCsidlDictionary.Add("CSIDL_PERSONAL", SpecialFolder.Personal);
            sCsidlDictionary.Add("CSIDL_PROGRAM_FILES", SpecialFolder.ProgramFiles);
            sCsidlDictionary.Add("CSIDL_PROGRAM_FILES_COMMON", SpecialFolder.CommonProgramFiles);
            sCsidlDictionary.Add("CSIDL_PROGRAMS", SpecialFolder.Programs);
            sCsidlDictionary.Add("CSIDL_SENDTO", SpecialFolder.SendTo);
            sCsidlDictionary.Add("CSIDL_STARTMENU", SpecialFolder.StartMenu);
            sCsidlDictionary.Add("CSIDL_STARTUP", SpecialFolder.Startup);
            sCsidlDictionary.Add("CSIDL_TEMPLATES", SpecialFolder.Templates);
        }

        public static bool GetResolvedTarget(string path, ref string target)
        {
            foreach (string csidlName in sCsidlDictionary.Keys)
            {
                int idx = path.LastIndexOf(csidlName);
                int nameEnd = idx + csidlName.Length;
                // A hit counts only when the name ends the path or is followed by a separator, so
                // CSIDL_PROGRAM_FILES is rejected inside CSIDL_PROGRAM_FILES_COMMON\x because the
                // next character is '_'. The first key in dictionary order that passes wins.
                if (idx != -1 && (nameEnd == path.Length || path[nameEnd] == '\\' || path[nameEnd] == '/'))
                {
                    int segStart = idx + csidlName.Length + 1;
                    string segment = segStart < path.Length ? path.Substring(segStart) : String.Empty;

                    // Everything up to and including the name is dropped:
                    // store\CSIDL_APPDATA\app\a.ini becomes the ApplicationData path plus
                    // \app\a.ini, while a path ending in the name yields the folder path plus a
                    // trailing backslash.
                    target = GetFolderPath(sCsidlDictionary[csidlName]) + "\\" + segment;
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Only the last path component is looked up, so a\b\CSIDL_STARTUP resolves but
        /// CSIDL_STARTUP\x does not; target is left unchanged when false is returned.
        /// </summary>
        public static bool ResolveCsidlPath(string csidl, ref string target)
        {
            string file = Path.GetFileName(csidl);
            if (sCsidlDictionary.ContainsKey(file))
            {
                target = GetFolderPath(sCsidlDictionary[file]);
                return true;
            }
            return false;
        }

        public static bool EndsWithCsidlName(string directory)
        {
            string name = Path.GetFileName(directory);
            return sCsidlDictionary.ContainsKey(name);
        }


        #region Directory Create

        /// <summary>
        /// Recursively create directories if they don't exist. If the directory exists nothing happens.
        /// </summary>
        /// <param name="path">The directory to create.</param>
        public static void EnsureDirectoryExists(DirectoryInfo path)
        {
            // The recursion creates missing ancestors from the top down before this directory; an
            // existing directory is a no-op.
            if (!path.Exists)
            {
                DirectoryHelper.EnsureDirectoryExists(path.Parent);
                path.Create();
            }
        }

        #endregion

        /// <summary>
        /// Exact, case-sensitive key match; unknown names return null, which FileUnderRoot takes as
        /// leaving the shortcut path unchanged.
        /// </summary>
        public static string CsidlToPath(string csidlIdentifier)
        {
            SpecialFolder id;
            if (!sCsidlDictionary.TryGetValue(csidlIdentifier, out id))
                return null;

            return GetFolderPath(id);
        }

        /// <summary>
        /// Sets one per-user environment variable per table entry, named after the CSIDL key and
        /// holding the resolved folder path.
        /// </summary>
        public static void CreateCSIDLEnvVars()
        {
            foreach (KeyValuePair<string, SpecialFolder> item in sCsidlDictionary)
            {
                SetEnvironmentVariable(item.Key, GetFolderPath(item.Value), EnvironmentVariableTarget.User);
            }
        }

        #endregion
    }
}
