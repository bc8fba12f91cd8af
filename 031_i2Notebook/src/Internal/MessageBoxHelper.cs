/*
 * Shows native Win32 message boxes through the User32 MessageBox call and returns Windows Forms
 * DialogResult values. Each short Show overload fills in defaults and forwards to the
 * seven-argument Show. That Show checks whether the session may show UI, picks an owner window,
 * builds the native flag word, calls the native API and translates its result through
 * DialogResultFromMessageBoxResult. UserInteractive decides the interactivity check, and
 * Win32Window lets a raw handle stand in as an IWin32Window owner.
 */
using System;
		using System.Windows.Forms;
		using System.Runtime.InteropServices;
	using System.ComponentModel;
		using i2.Notebook.Internal.Win32;
	using System.Security.Permissions;

namespace i2.Notebook.Internal
{
        [StrongNameIdentityPermission(SecurityAction.LinkDemand, PublicKey="0x00240000048000009400000006020000002400005253413100040000010001007dff6aa56c64e901ff5241a4d934c08ddc0c8bc0963b8d244366d15574fc3386596f384a1fbe2d4d4c235e5703239972624b579122d0f37e468989bea90150843834845bc4e04b2e259399644fb6895577aa91a3108f84efc782e0313e52517077feb73b59ca14ad990e2d5f09de5997941012b33973c16b4581d94f6a0c86bf")]
	public sealed class MessageBoxHelper
	{
		#region Public Methods
			/// <summary>
			/// Adapts a raw window handle to IWin32Window; Show uses it to wrap the active window
			/// when the caller gave no usable owner. The handle is stored as given and is never
			/// checked or released here.
			/// </summary>
			public class Win32Window : IWin32Window
			{
				private IntPtr m_hwnd;
				#region Public Constructor
					
					public Win32Window(IntPtr hwnd)
					{
						m_hwnd = hwnd;
					}
					#endregion

				#region IWin32Window Members

					public IntPtr Handle
					{
						get { return m_hwnd; }
					}

					#endregion

			}
			#endregion

		#region Show Methods

			/// <summary>
			/// The short overloads pass null for a missing owner or caption, the OK button, no
			/// icon, the first default button and options 0, so every call reaches the same checks
			/// in the full Show.
			/// </summary>
			public static DialogResult Show(string text) 
			{ 
				return Show(null, text, null , MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, (MessageBoxOptions)0);
			}
			public static DialogResult Show(string text, string caption)
			{
				return Show(null, text, caption , MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, (MessageBoxOptions)0);
			}
			public static DialogResult Show(string text, string caption, MessageBoxButtons button)
			{
				return Show(null, text, caption, button, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, (MessageBoxOptions)0);
			}
			public static DialogResult Show(string text, string caption, MessageBoxButtons button, MessageBoxIcon icon)
			{
				return  Show(null, text, caption, button, icon, MessageBoxDefaultButton.Button1, (MessageBoxOptions)0);
			}
			public static DialogResult Show(string text, string caption, MessageBoxButtons button, MessageBoxIcon icon, MessageBoxDefaultButton defaultButton)
			{
				return Show(null, text, caption, button, icon, defaultButton, (MessageBoxOptions)0);
			}
			public static DialogResult Show(string text, string caption, MessageBoxButtons button, MessageBoxIcon icon, MessageBoxDefaultButton defaultButton, MessageBoxOptions options)
			{
				return Show(null, text, caption, button, icon, defaultButton, options);
			}
			public static DialogResult Show(IWin32Window owner, string text)
			{
				return Show(owner, text, null, MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, (MessageBoxOptions)0);
			}
			public static DialogResult Show(IWin32Window owner, string text, string caption)
			{
				return Show(owner, text, caption, MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, (MessageBoxOptions)0);
			}
			public static DialogResult Show(IWin32Window owner, string text, string caption, MessageBoxButtons button)
			{
				return Show(owner, text, caption, button, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, (MessageBoxOptions)0);
			}
			public static DialogResult Show(IWin32Window owner, string text, string caption, MessageBoxButtons button, MessageBoxIcon icon)
			{
				return Show(owner, text, caption, button, icon, MessageBoxDefaultButton.Button1, (MessageBoxOptions)0);
			}
			public static DialogResult Show(IWin32Window owner, string text, string caption,MessageBoxButtons button, MessageBoxIcon icon, MessageBoxDefaultButton defaultButton)
			{
				return Show(owner, text, caption, button, icon, defaultButton, (MessageBoxOptions)0);
			}
            /// <summary>
            /// Service options (ServiceNotification or DefaultDesktopOnly) change two rules: the
            /// box may be shown outside an interactive session, and no owner is allowed. Otherwise
            /// a null owner, or one whose handle is zero, is replaced by the currently active
            /// window, whose handle may itself be zero.
            /// </summary>
            public static DialogResult Show(IWin32Window owner, string text, string caption, MessageBoxButtons button, MessageBoxIcon icon, MessageBoxDefaultButton defaultButton, MessageBoxOptions options)
            {
                const MessageBoxOptions serviceOptions = MessageBoxOptions.ServiceNotification | MessageBoxOptions.DefaultDesktopOnly;

                // Check to see if the message box can be shown.
                if (!UserInteractive
                    && ((options & serviceOptions) == 0))
                {
                    throw new InvalidOperationException("Cannot show a message box when the application is not running in UserInteractive mode.");
                }

                // The four enum values are OR-ed into one native flag word with their numeric
                // values unchanged, so they must already hold the native bit values.
                MessageBoxFlags flags = (MessageBoxFlags)button | (MessageBoxFlags)icon | (MessageBoxFlags)defaultButton | (MessageBoxFlags)options;

                IntPtr ownerHandle = IntPtr.Zero;

                // Service notification messages don't supply a parent handle.
                if ((options & serviceOptions) != 0)
                {
                    // A service notification box takes no owner, so this throws ArgumentException
                    // naming options; ownerHandle stays zero on this path.
                    if (owner != null)
                        throw new ArgumentException("Cannot show a service notification message box with an owner window.", "options");
                }
                else
                {
                    if (owner == null || owner.Handle == IntPtr.Zero)
                        owner = new Win32Window(User32.GetActiveWindow());

                    ownerHandle = owner.Handle;
                }

            // The button to convert when pressed
            if (Environment.OSVersion.Version.Major >= 5 && button == MessageBoxButtons.AbortRetryIgnore)
            {
                // On OS major version 5 or later, an AbortRetryIgnore request is swapped for the
                // CancelTryContinue button set. The old bits are cleared first so the two sets are
                // not merged into one flag value. The results come back as Cancel, TryAgain or
                // Continue and are mapped below to Cancel, Retry and Ignore.
                flags &= ~MessageBoxFlags.AbortRetryIgnore;
                flags |= MessageBoxFlags.CancelTryContinue;
            }


            // HandleRef keeps the owner object reachable until the native call returns, so a
            // wrapper created above cannot be collected while the box is open.
            MessageBoxResult result = User32.MessageBox(new HandleRef(owner, ownerHandle), text, caption, flags);

            DialogResult messageResult = DialogResultFromMessageBoxResult(result);
            return messageResult;
        }

            /// <summary>
            /// Mono reports every session as non-interactive; there a session with an X display is
            /// interactive.
            /// </summary>
            private static bool UserInteractive
            {
                get
                {
                    // Any Unix platform counts as interactive only when DISPLAY is set to a
                    // non-empty value; on other platforms the Windows Forms setting is used as is.
                    if (Environment.OSVersion.Platform == PlatformID.Unix)
                        return !String.IsNullOrEmpty(Environment.GetEnvironmentVariable("DISPLAY"));
                    return SystemInformation.UserInteractive;
                }
            }

            /// <summary>
            /// Maps each native result to the DialogResult with the same meaning. TryAgain joins
            /// Retry and Continue joins Ignore, so the swapped button set yields the same values as
            /// Retry and Ignore. Close and Help leave DialogResult.None, and any unlisted value
            /// throws InvalidEnumArgumentException.
            /// </summary>
            private static DialogResult DialogResultFromMessageBoxResult(MessageBoxResult messageResult)
            {
                DialogResult dialogResult = DialogResult.None;

                switch (messageResult)
                {
                    case MessageBoxResult.Abort:
                        dialogResult = DialogResult.Abort;
                        break;
                    case MessageBoxResult.Cancel:
                        dialogResult = DialogResult.Cancel;
                        break;

                    case MessageBoxResult.Ignore:
                    case MessageBoxResult.Continue:
                        dialogResult = DialogResult.Ignore;
                        break;
                    case MessageBoxResult.TryAgain:
                    case MessageBoxResult.Retry:
                        dialogResult = DialogResult.Retry;
                        break;

                    case MessageBoxResult.No:
                        dialogResult = DialogResult.No;
                        break;
                    case MessageBoxResult.OK:
                        dialogResult = DialogResult.OK;
                        break;
                    case MessageBoxResult.Yes:
                        dialogResult = DialogResult.Yes;
                        break;

                    case MessageBoxResult.Close:
                    case MessageBoxResult.Help:
                        // No equivalent dialogResult for these messageResult.
                        break;

                    default:
                        throw new InvalidEnumArgumentException("messageResult", (int)messageResult, typeof(MessageBoxResult));
                }

                return dialogResult;
            }
    #endregion


		#region Constructor & Destructor

			/// <summary>
			/// The private constructor keeps the class from being instantiated; it is used only
			/// through its static Show overloads.
			/// </summary>
			private MessageBoxHelper()
			{ }


			#endregion

    }

}
