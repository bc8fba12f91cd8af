/*
 * Tests the user profile setup, which copies the files listed in a store folder's manifest into
 * the user's application data folder. It also reports, overwrites or backs up user files that
 * differ. MachineRegistry points Mono's HKLM at a temp folder for the whole class. Each test's
 * constructor then writes the product's HKLM values (store folder, install folder, shared base
 * folder) and redirects XDG_CONFIG_HOME so CSIDL_APPDATA lands in the test's own temp folder.
 * Tests fill the store with StoreFile, seed the user area with UserFile, run CheckAndCopyAll and
 * read results back with ReadUser.
 */
using System;
using System.IO;
using System.Text;
using Microsoft.Win32;
using Xunit;

namespace i2.UserProfileLib.Tests
{
    /// <summary>
    /// Mono keeps HKLM under MONO_REGISTRY_PATH, read at the first HKLM access: the install values
    /// the tests write go to a temp folder.
    /// </summary>
    public sealed class MachineRegistry : IDisposable
    {
        /// <summary>
        /// A new GUID per fixture keeps separate runs from sharing a registry folder.
        /// </summary>
        private readonly string folder = Path.Combine(Path.GetTempPath(), "upl-hklm-" + Guid.NewGuid().ToString("N"));
        /// <summary>
        /// Captured before the constructor changes it, so Dispose can put the previous value back,
        /// null included.
        /// </summary>
        private readonly string old = Environment.GetEnvironmentVariable("MONO_REGISTRY_PATH");

        public MachineRegistry()
        {
            // xUnit builds class fixtures before the test class, so this runs before the test
            // constructor's first HKLM access.
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", folder);
        }

        public void Dispose()
        {
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", old);
            // The folder exists only if something was written to HKLM.
            if (Directory.Exists(folder))
                Directory.Delete(folder, true);
        }
    }

    /// <summary>
    /// Each test gets its own product key, store folder and CSIDL_APPDATA (XDG_CONFIG_HOME under
    /// Mono) in a temp folder; the per-user "checked" mark (HKCU) is removed afterwards.
    /// </summary>
    public class UserProfileSetupTests : IClassFixture<MachineRegistry>, IDisposable
    {
        private readonly string dir = Path.Combine(Path.GetTempPath(), "upl-" + Guid.NewGuid().ToString("N"));
        /// <summary>
        /// A unique product name keeps each test's HKLM and HKCU keys apart.
        /// </summary>
        private readonly string product = "Profile Test " + Guid.NewGuid().ToString("N");
        private readonly string oldConfig = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME");

        public UserProfileSetupTests(MachineRegistry machine)
        {
            // Set before any file is written, so UserPath and the setup under test both resolve
            // application data inside dir.
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(dir, "config"));
            Directory.CreateDirectory(Store);
            using (RegistryKey key = Registry.LocalMachine.CreateSubKey(@"Software\i2\" + product))
            {
                key.SetValue("UserProfileStore", Store);
                // The trailing backslash is kept: the shortcut test expects %INSTALLDIR%\bin to
                // become D:\Apps\bin with a single separator.
                key.SetValue("InstallDir", @"D:\Apps\");
            }
            // Feeds %I2_SHARED_PATH% in the shortcut test.
            using (RegistryKey key = Registry.LocalMachine.CreateSubKey(@"Software\i2\i2 Shared"))
                key.SetValue("Base Folder", @"E:\Shared");
        }

        public void Dispose()
        {
            // false makes a missing key no error, as when a test never created the per-user mark.
            Registry.LocalMachine.DeleteSubKeyTree(@"Software\i2\" + product, false);
            Registry.CurrentUser.DeleteSubKeyTree(@"Software\i2\" + product, false);
            // The company key is deleted only when nothing else, such as another product's keys,
            // is left in it; a null key means there is nothing to delete.
            bool empty;
            using (RegistryKey company = Registry.CurrentUser.OpenSubKey(@"Software\i2"))
                empty = company != null && company.SubKeyCount + company.ValueCount == 0;
            if (empty)
                Registry.CurrentUser.DeleteSubKey(@"Software\i2");
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", oldConfig);
            Directory.Delete(dir, true);
        }

        private string Store
        {
            get { return Path.Combine(dir, "store"); }
        }

        /// <summary>Adds a file to the store under CSIDL_APPDATA\i2 and remakes the manifest.</summary>
        private void StoreFile(string name, string text)
        {
            string path = Path.Combine(Store, "CSIDL_APPDATA", "i2", name);
            Directory.CreateDirectory(Path.GetDirectoryName(path));
            File.WriteAllText(path, text);
            // Remade after every write so it lists all store files with their current contents. A
            // file changed after this call is not seen until the next StoreFile.
            ManifestFile.MakeManifestFile(Store, "manifest.txt", null);
        }

        private string UserPath(string name)
        {
            // Resolves through XDG_CONFIG_HOME under Mono, so it points into this test's folder.
            return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "i2", name);
        }

        private void UserFile(string name, string text)
        {
            Directory.CreateDirectory(Path.GetDirectoryName(UserPath(name)));
            File.WriteAllText(UserPath(name), text);
        }

        private string ReadUser(string name)
        {
            return File.ReadAllText(UserPath(name));
        }

        [Fact]
        public void StartupCheck_CopiesMissingAndChangedFiles()
        {
            // a.ini is missing from the user area and b.ini differs. So a is copied, b is counted
            // as the one conflict, and Overwrite replaces it.
            StoreFile("a.ini", "store a");
            StoreFile("b.ini", "store b");
            UserFile("b.ini", "user b");

            IUserProfileSetup ups = new UserProfileSetup(product);
            Assert.True(ups.NeedsChecking);
            IConflictingFile[] conflicts;
            Assert.Equal(1, ups.CheckAndCopyAll(ConflictResolution.Overwrite, out conflicts));

            Assert.Equal("store a", ReadUser("a.ini"));
            Assert.Equal("store b", ReadUser("b.ini"));
            // A completed check clears the need to check until the store manifest changes.
            Assert.False(ups.NeedsChecking);
        }

        [Fact]
        public void NeedsChecking_FollowsTheStoreManifest()
        {
            IUserProfileSetup ups = new UserProfileSetup(product);
            IConflictingFile[] conflicts;
            // With an empty store there is no manifest, so nothing needs checking and a check
            // throws.
            Assert.False(ups.NeedsChecking);
            Assert.Throws<ApplicationException>(() => ups.CheckAndCopyAll(ConflictResolution.Overwrite, out conflicts));

            StoreFile("a.ini", "store a");
            ups.CheckAndCopyAll(ConflictResolution.Overwrite, out conflicts);
            // Changing a store file rewrites the manifest, which makes the setup need checking
            // again after a completed check.
            StoreFile("a.ini", "store a, newer");
            Assert.True(ups.NeedsChecking);
        }

        [Fact]
        public void Report_ListsConflictsWithoutCopyingThem()
        {
            StoreFile("a.ini", "store a");
            StoreFile("c.ini", "store c");
            UserFile("a.ini", "mine");

            IConflictingFile[] conflicts;
            // Report copies c.ini, which has no user copy. It leaves the conflicting a.ini alone
            // and returns it with both paths.
            Assert.Equal(1, new UserProfileSetup(product).CheckAndCopyAll(ConflictResolution.Report, out conflicts));

            Assert.Equal("store a", File.ReadAllText(conflicts[0].StoreAreaFile));
            Assert.Equal("mine", File.ReadAllText(conflicts[0].UserAreaFile));
            Assert.Equal("mine", ReadUser("a.ini"));
            Assert.Equal("store c", ReadUser("c.ini"));
        }

        [Fact]
        public void BackupAndOverwrite_KeepsTheFirstFreeNumberedBackup()
        {
            StoreFile("a.ini", "store a");
            UserFile("a.ini", "mine");
            // a001.ini is taken, so the backup of the user's file goes to a002.ini: a three-digit
            // number before the extension.
            UserFile("a001.ini", "older backup");

            IConflictingFile[] conflicts;
            new UserProfileSetup(product).CheckAndCopyAll(ConflictResolution.BackupAndOverwrite, out conflicts);

            Assert.Equal("store a", ReadUser("a.ini"));
            Assert.Equal("older backup", ReadUser("a001.ini"));
            Assert.Equal("mine", ReadUser("a002.ini"));
        }

        [Fact]
        public void CopyFile_CopiesOneConflictAfterABackup()
        {
            StoreFile("a.ini", "store a");
            UserFile("a.ini", "mine");
            IUserProfileSetup ups = new UserProfileSetup(product);
            IConflictingFile[] conflicts;
            // Report runs first so the conflict object exists while the user file is still
            // unchanged when CopyFile runs.
            ups.CheckAndCopyAll(ConflictResolution.Report, out conflicts);

            // true asks for a backup: the user's copy goes to a001.ini before the store copy is
            // written.
            ups.CopyFile(conflicts[0], true);

            Assert.Equal("store a", ReadUser("a.ini"));
            Assert.Equal("mine", ReadUser("a001.ini"));
        }

        [Fact]
        public void Component_ReportsAndCopiesThroughItsOwnInterfaces()
        {
            StoreFile("a.ini", "store a");
            UserFile("a.ini", "mine");
            // This type has a parameterless constructor and takes the product through a property,
            // set here before NeedsChecking is read.
            i2UserProfileComponent.IUserProfileSetup ups = new i2UserProfileComponent.UserProfileSetup();
            ups.Product = product;

            Assert.True(ups.NeedsChecking);
            i2UserProfileComponent.IConflictingFile[] conflicts;
            Assert.Equal(1, ups.CheckAndCopyAll(i2UserProfileComponent.ConflictResolution.Report, out conflicts));
            Assert.Equal("mine", ReadUser("a.ini"));

            // false copies over the user's file without a backup.
            ups.CopyFile(conflicts[0], false);
            Assert.Equal("store a", ReadUser("a.ini"));
        }

        [Theory]
        [InlineData(@"%INSTALLDIR%\bin\app.exe", @"D:\Apps\bin\app.exe")]
        [InlineData(@"%I2_SHARED_PATH%\tools\x.exe", @"E:\Shared\tools\x.exe")]
        [InlineData(@"%UNKNOWN%\x.exe", @"%UNKNOWN%\x.exe")]
        public void Shortcut_IsRewrittenWithTheInstallPaths(string target, string expected)
        {
            // StoreFile creates the folder, and WriteLink then replaces the placeholder with link
            // bytes, so the manifest is remade afterwards.
            StoreFile("app.lnk", "");
            WriteLink(Path.Combine(Store, "CSIDL_APPDATA", "i2", "app.lnk"), target);
            ManifestFile.MakeManifestFile(Store, "manifest.txt", null);
            UserFile("app.lnk", "");

            IConflictingFile[] conflicts;
            // The user already has an app.lnk with other contents. Yet nothing is counted as a
            // conflict, and the link is written with its target rewritten.
            Assert.Equal(0, new UserProfileSetup(product).CheckAndCopyAll(ConflictResolution.Report, out conflicts));

            ShellLink link = new ShellLink();
            link.Load(UserPath("app.lnk"));
            // Example: %I2_SHARED_PATH%\tools\x.exe becomes E:\Shared\tools\x.exe from the shared
            // Base Folder value; an unknown variable is left as written.
            Assert.Equal(expected, link.RawPath);
        }

        /// <summary>
        /// A link as the shell writes one whose target holds environment variables: the header,
        /// then the unexpanded target in an environment variable block, then the terminal block.
        /// </summary>
        private static void WriteLink(string path, string target)
        {
            // Sizes: a 0x4C-byte header and a 0x314-byte environment variable block (two 4-byte
            // fields, 260 ANSI bytes, 520 Unicode bytes). The terminal block is four zero bytes,
            // left zero by the new array.
            byte[] data = new byte[0x4C + 0x314 + 4];
            BitConverter.GetBytes(0x4C).CopyTo(data, 0);
            new Guid("00021401-0000-0000-C000-000000000046").ToByteArray().CopyTo(data, 4);
            BitConverter.GetBytes(0x280).CopyTo(data, 20);
            BitConverter.GetBytes(0x314).CopyTo(data, 0x4C);
            BitConverter.GetBytes(0xA0000001).CopyTo(data, 0x50);
            // The array starts zeroed, so each copy of the target is zero-terminated as long as it
            // is shorter than its 260-character field.
            Encoding.ASCII.GetBytes(target).CopyTo(data, 0x54);
            Encoding.Unicode.GetBytes(target).CopyTo(data, 0x54 + 260);
            File.WriteAllBytes(path, data);
        }
    }
}
