using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;

namespace i2UserProfileComponent
{
    /// <summary>
    /// Determines how conflicting files are to be treated for copy operations.
    /// </summary>
    [ComVisible(true)]
    public enum ConflictResolution
    {
        /// <summary>
        /// Report the conflict but don't copy.
        /// </summary>
        Report,
        /// <summary>
        /// Copy over the top of the existing file, with no backup.
        /// </summary>
        Overwrite,
        /// <summary>
        /// Backup the original file, then overwrite it.
        /// </summary>
        BackupAndOverwrite
    }

    [Guid("9D5FCCF1-3BA4-4cb9-863D-64DA98B1CEC0")]
    [ComVisible(true)]
    public interface IUserProfileSetup
    {
        /// <summary>
        /// Returns true if the system needs to check profile files, false otherwise.
        /// </summary>
        bool NeedsChecking { get;}

        /// <summary>
        /// Sets or returns a value indicating which product profile we are operating on.
        /// This property is used in all subsequent calls now.
        /// </summary>
        string Product { get; set;}

        /// <summary>
        /// Checks for profiles files to copy, and copies files needing copying.
        /// </summary>
        /// <param name="resolution">Indicates how to resolve conflicts</param>
        /// <param name="conflicts">out param contains conflicting files, if any</param>
        int CheckAndCopyAll(ConflictResolution resolution, out IConflictingFile[] conflicts);

        /// <summary>
        /// Copies a file returned from CheckAndCopyAll.  It can do this with or without backup.
        /// </summary>
        void CopyFile(IConflictingFile conflictingFile, bool backup);
    }

    /// <summary>
    /// The fixed Guid keeps the class identity stable for registered COM clients. COM clients reach
    /// its members only through IUserProfileSetup.
    /// </summary>
    [Guid("D91B0D4C-0660-33B4-8D39-5CE6E9B1B177")]
    [ClassInterface(ClassInterfaceType.None)]
    public class UserProfileSetup : IUserProfileSetup
    {
        
        /// <summary>
        /// Each instance owns its own library setup object. A Product set here applies only to
        /// later calls on this instance.
        /// </summary>
        public UserProfileSetup()
        {
            setup = new i2.UserProfileLib.UserProfileSetup();
        }

        private i2.UserProfileLib.UserProfileSetup setup;


        #region IUserProfileSetup Members

        public bool NeedsChecking
        {
            get { return setup.NeedsChecking; }
        }

        public string Product
        {
            get
            {
                return setup.Product;
            }
            set
            {
                setup.Product = value;
            }
        }

        public int CheckAndCopyAll(ConflictResolution resolution, out IConflictingFile[] conflicts)
        {
            i2.UserProfileLib.IConflictingFile[] confFiles;

            i2.UserProfileLib.ConflictResolution e;
            // The two enums are mapped by name rather than cast, so their numeric values need not
            // match. COM callers can pass any integer, and anything outside the three names
            // throws.
            switch (resolution)
            {
                case ConflictResolution.Report:
                    e = i2.UserProfileLib.ConflictResolution.Report;
                    break;
                case ConflictResolution.Overwrite:
                    e = i2.UserProfileLib.ConflictResolution.Overwrite;
                    break;
                case ConflictResolution.BackupAndOverwrite:
                    e = i2.UserProfileLib.ConflictResolution.BackupAndOverwrite;
                    break;
                default:
                    throw new Exception("Unknown enum value");
            }

            int res = setup.CheckAndCopyAll(e, out confFiles);

            // Each library result is wrapped so COM clients receive this assembly's
            // IConflictingFile. The wrapper keeps the library object for a later CopyFile call.
            List<IConflictingFile> confList = new List<IConflictingFile>();
            foreach (i2.UserProfileLib.IConflictingFile file in confFiles)
            {
                confList.Add(new ConflictingFile(file));
            }
            conflicts = confList.ToArray();

            return res;
        }

        public void CopyFile(IConflictingFile conflictingFile, bool backup)
        {
            // The library file reached through Files is carried only by wrappers built in
            // CheckAndCopyAll.
            ConflictingFile confFile = conflictingFile as ConflictingFile;
            setup.CopyFile(confFile.Files, backup);
        }

        #endregion
    }
}
