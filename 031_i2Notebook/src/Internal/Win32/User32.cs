using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace i2.Notebook.Internal.Win32
{
    /// <summary>
    /// The window-manager calls of MessageBoxHelper, answered by Windows Forms: the active window
    /// is the active form, and the message box is the Windows Forms one, shown over the owner when
    /// the owner handle is a window of this process.
    /// </summary>
    internal static class User32
    {
        public static IntPtr GetActiveWindow()
        {
            Form active = Form.ActiveForm;
            return active == null ? IntPtr.Zero : active.Handle;
        }

        public static MessageBoxResult MessageBox(HandleRef owner, string text, string caption, MessageBoxFlags flags)
        {
            MessageBoxFlags buttons = flags & MessageBoxFlags.ButtonMask;
            // Windows Forms has no Cancel/Try Again/Continue set; its Abort/Retry/Ignore buttons
            // stand in for them in the same order.
            bool tryContinue = buttons == MessageBoxFlags.CancelTryContinue;
            Control ownerControl = Control.FromHandle(owner.Handle);
            DialogResult result = System.Windows.Forms.MessageBox.Show(ownerControl, text, caption,
                tryContinue ? MessageBoxButtons.AbortRetryIgnore : (MessageBoxButtons)buttons,
                (MessageBoxIcon)(flags & MessageBoxFlags.IconMask),
                (MessageBoxDefaultButton)(flags & MessageBoxFlags.DefaultButtonMask),
                (MessageBoxOptions)(flags & (MessageBoxFlags.DefaultDesktopOnly | MessageBoxFlags.Right | MessageBoxFlags.RightToLeft | MessageBoxFlags.ServiceNotification)));
            if (tryContinue)
            {
                if (result == DialogResult.Abort) return MessageBoxResult.Cancel;
                if (result == DialogResult.Retry) return MessageBoxResult.TryAgain;
                if (result == DialogResult.Ignore) return MessageBoxResult.Continue;
            }
            // DialogResult numbers are the native result numbers (OK 1 ... No 7).
            return (MessageBoxResult)result;
        }
    }
}
