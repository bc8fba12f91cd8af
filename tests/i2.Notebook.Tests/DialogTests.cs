/*
 * Tests MessageBoxHelper and BrowseForFolderDialog by letting them open modally and answering them
 * from a WinForms timer that ticks inside the dialog's own message loop. CloseFromTimer takes the
 * first open form other than the owner, runs the test's action on it, and closes it if it is still
 * visible, so a failing action cannot leave the modal call blocked. Actions record the dialog's
 * buttons, labels and private fields while it is open; the test then checks those and the value
 * returned when it closes.
 */
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using i2.Notebook.Internal;
using i2.Notebook.Internal.Shell;
using Xunit;

namespace i2.Notebook.Tests
{
    public class DialogTests
    {
        // Runs action on the first open form that is not the owner, from a timer of the dialog's
        // own message loop, so the dialog closes without a user.
        private static Timer CloseFromTimer(Form owner, Action<Form> action)
        {
            // The timer keeps ticking every 200 ms until a dialog has appeared.
            Timer timer = new Timer { Interval = 200 };
            timer.Tick += delegate
            {
                // With a null owner any open form qualifies, so these tests count on no other form
                // being open.
                Form dialog = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f != owner);
                if (dialog == null) return;
                // Stopped before the action, so the action runs once even if it pumps messages
                // itself.
                timer.Stop();
                try { action(dialog); }
                finally { if (dialog.Visible) dialog.Close(); }
            };
            timer.Start();
            return timer;
        }

        private static void Click(Form dialog, string button)
        {
            // Single fails the action unless exactly one button has this text.
            dialog.Controls.OfType<Button>().Single(b => b.Text == button).PerformClick();
        }

        [Fact]
        public void MessageBoxShowsTextCaptionButtonsAndIconOverTheOwnerAndReturnsThePressedButton()
        {
            using (Form owner = new Form { Text = "Host" })
            {
                owner.Show();
                Form shown = null;
                string[] buttons = null;
                // The timer is set up first because Show blocks until the box closes; the action
                // records the box while it is open, then presses No.
                CloseFromTimer(owner, box => { shown = box; buttons = box.Controls.OfType<Button>().Select(b => b.Text).ToArray(); Click(box, "No"); });

                DialogResult result = MessageBoxHelper.Show(new MessageBoxHelper.Win32Window(owner.Handle), "Replace the word?", "Spelling", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning);

                Assert.Equal(DialogResult.No, result);
                Assert.Equal("Spelling", shown.Text);
                Assert.Same(owner, shown.Owner);
                Assert.Equal(new[] { "Yes", "No", "Cancel" }, buttons);
                // Private fields of the form the helper shows, read through reflection because the
                // box exposes them no other way.
                FieldInfo text = shown.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance);
                Assert.Equal("Replace the word?", text.GetValue(shown));
                Assert.NotNull(shown.GetType().GetField("icon_image", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(shown));
            }
        }

        // Abort/Retry/Ignore is asked of the system as Cancel/Try Again/Continue.
        [Theory]
        [InlineData("Abort", DialogResult.Cancel)]
        [InlineData("Retry", DialogResult.Retry)]
        [InlineData("Ignore", DialogResult.Ignore)]
        public void AbortRetryIgnoreAnswersAsCancelTryAgainContinue(string pressed, DialogResult expected)
        {
            CloseFromTimer(null, box => Click(box, pressed));
            Assert.Equal(expected, MessageBoxHelper.Show("Layout failed.", "Layout", MessageBoxButtons.AbortRetryIgnore));
        }

        // The user moves from the preselected folder up to its parent.
        [Theory]
        [InlineData("OK", DialogResult.OK)]
        [InlineData("Cancel", DialogResult.Cancel)]
        public void FolderDialogStartsAtTheSelectedPathAndReturnsTheChosenFolder(string pressed, DialogResult expected)
        {
            // Mono's folder browser reaches the folders under the user's home.
            string home = Environment.GetFolderPath(Environment.SpecialFolder.Personal);
            // CreateDirectory also returns an existing folder, and FullName gives the absolute
            // path compared below.
            string folder = Directory.CreateDirectory(Path.Combine(home, "i2NotebookTests")).FullName;
            try
            {
                BrowseForFolderDialog dialog = new BrowseForFolderDialog { SelectedPath = folder, Description = "Pick the output folder" };
                string description = null;
                CloseFromTimer(null, browser =>
                {
                    description = browser.Controls.OfType<Label>().Single().Text;
                    TreeView tree = browser.Controls.OfType<TreeView>().Single();
                    // The starting node is the selected folder, so its parent is the home folder.
                    tree.SelectedNode = tree.SelectedNode.Parent;
                    Click(browser, pressed);
                });

                Assert.Equal(expected, dialog.ShowDialog());
                Assert.Equal("Pick the output folder", description);
                // OK returns the parent, home; Cancel leaves the path at the folder it started
                // with.
                Assert.Equal(expected == DialogResult.OK ? home : folder, dialog.SelectedPath);
            }
            finally { Directory.Delete(folder); }
        }
    }
}
