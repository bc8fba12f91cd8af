namespace i2.UserProfileLib
{
    /// <summary>
    /// Behavior indicator when overwriting 
    /// </summary>
    public enum ConflictResolution
    {
        /// <summary>
        /// Values are passed to CheckAndCopyAll. Their integer values follow declaration order, so
        /// reordering changes any cast or stored value.
        /// </summary>
        Report,
        Overwrite,
        BackupAndOverwrite
    }

    public interface IUserProfileSetup
    {
        /// <summary>
        /// Determines whether sanity-checking has been performed.
        /// </summary>
        bool NeedsChecking { get; }

        /// <summary>
        /// A product identifier that should match the store and the local registry. See remarks.
        /// </summary>
        /// <remarks>There is no point to specify a descriptive product name with a version
        /// unless the registry stores their file type definitions consistently under this same name.
        /// If we want to be generic about the user profiler, we should query the capability of the profiler
        /// and act accordingly, becausing manifest is flat and there is no way to figure out.
        /// </remarks>
        string Product { get; set; }

        /// <summary>
        /// Performs the bulk of the copying
        /// </summary>
        /// <param name="resolution">Behavior when conflicting files are encountered</param>
        /// <param name="conflicts">Output error list</param>
        /// <returns>number of conflicting files</returns>
        int CheckAndCopyAll(ConflictResolution resolution, out IConflictingFile[] conflicts);

        /// <summary>
        /// Copies a selected file
        /// </summary>
        /// <param name="conflictingFile">Selection is made from the conflicts list</param>
        /// <param name="backup">Whether to create a backup first</param>
        void CopyFile(IConflictingFile conflictingFile, bool backup);
    }

    /// <summary>
    /// Items come from the conflicts output of CheckAndCopyAll and are handed back one at a time to
    /// CopyFile.
    /// </summary>
    public interface IConflictingFile
    {
        string StoreAreaFile { get; }
        string UserAreaFile { get; }
    }
}
