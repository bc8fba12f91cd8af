/*
 * Wraps a conflicting-file object from i2.UserProfileLib so it can be handed out through the
 * COM-visible IConflictingFile interface, reading both paths from the wrapped object on each
 * access.
 */
using System.Runtime.InteropServices;

namespace i2UserProfileComponent
{
    [ClassInterface(ClassInterfaceType.None)]
    public class ConflictingFile : IConflictingFile
    {
        private i2.UserProfileLib.IConflictingFile files; 

        public ConflictingFile(i2.UserProfileLib.IConflictingFile file)
        {
            files = file;
        }

        /// <summary>
        /// Not part of IConflictingFile, so COM clients cannot see it; UserProfileSetup.CopyFile
        /// unwraps through it.
        /// </summary>
        public i2.UserProfileLib.IConflictingFile Files
        {
            get { return files; }
        }

        public string StoreAreaFile
        {
            get { return files.StoreAreaFile; }
        }

        public string UserAreaFile
        {
            get { return files.UserAreaFile; }
        }
    }

}
