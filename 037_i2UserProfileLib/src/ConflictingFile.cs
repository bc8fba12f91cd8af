namespace i2.UserProfileLib
{
    /// <summary>
    /// A store file whose copy in the user's area differs from it.
    /// </summary>
    internal class ConflictingFile : IConflictingFile
    {
        private FileUnderRoot file;

        public ConflictingFile(FileUnderRoot file)
        {
            this.file = file;
        }

        public FileUnderRoot File
        {
            get { return this.file; }
        }

        public string StoreAreaFile
        {
            get { return this.file.File.FullName; }
        }

        public string UserAreaFile
        {
            get { return this.file.UserFile.FullName; }
        }
    }
}
