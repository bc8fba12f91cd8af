using System;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Security.Permissions;
using System.Windows.Forms;
using i2.Windows.Forms.Win32;

namespace i2.Windows.Forms
{
	/// <summary>
	/// Subclasses the edit box of an ImageComboBox: it keeps a margin, on the left or in right-to-
	/// left on the right, for the image of the item whose text is shown, and draws that image there.
	/// Until the edit box is attached every call does nothing.
	/// </summary>
	internal class ImageComboEditWindow : NativeWindow
	{
		private const int EC_LEFTMARGIN = 0x1;
		private const int EC_RIGHTMARGIN = 0x2;

		private ImageComboBox mOwner;
		private int mImageIndex = -1;

		public void AssignTextBoxHandle(ImageComboBox owner)
		{
			IntPtr edit = User32.FindWindowEx(owner.Handle, IntPtr.Zero, "Edit", IntPtr.Zero);
			if (edit != IntPtr.Zero)
			{
				mOwner = owner;
				AssignHandle(edit);
				SetImageToDraw();
				SetMargin();
			}
		}

		/// <summary>
		/// Takes the image of the selected item, or of the item whose text is typed, when it is an
		/// ImageComboBoxItem with an image; otherwise no image is drawn.
		/// </summary>
		public void SetImageToDraw()
		{
			if (mOwner == null)
				return;

			int index = mOwner.SelectedIndex >= 0 ? mOwner.SelectedIndex : mOwner.IndexOfItem(mOwner.Text);
			ImageComboBoxItem item = index >= 0 ? mOwner.Items[index] as ImageComboBoxItem : null;
			mImageIndex = (item != null && mOwner.ImageList != null) ? item.ImageIndex : -1;
			mOwner.Invalidate(true);
		}

		/// <summary>
		/// The margin is the image width plus a 2 pixel gap, or none without an image.
		/// </summary>
		public void SetMargin()
		{
			if (mOwner == null)
				return;

			int width = mImageIndex != -1 ? mOwner.ImageList.ImageSize.Width + 2 : 0;
			bool rtl = mOwner.RightToLeft == RightToLeft.Yes;
			// LParam carries the left margin in the low word and the right one in the high word.
			User32.SendMessage(new HandleRef(this, Handle), WindowMessage.SetMargins,
				rtl ? EC_RIGHTMARGIN : EC_LEFTMARGIN, rtl ? width << 16 : width);
		}

		[SecurityPermission(SecurityAction.LinkDemand, UnmanagedCode = true)]
		protected override void WndProc(ref Message m)
		{
			base.WndProc(ref m);

			// The image goes over the margin once the edit box has painted its text.
			if (m.Msg == User32.WM_PAINT && mImageIndex != -1 && mImageIndex < mOwner.ImageList.Images.Count)
			{
				Rect client;
				User32.GetClientRect(new HandleRef(this, Handle), out client);
				Size size = mOwner.ImageList.ImageSize;
				int x = mOwner.RightToLeft == RightToLeft.Yes ? client.Right - size.Width : 0;
				using (Graphics g = Graphics.FromHwnd(Handle))
				{
					mOwner.ImageList.Draw(g, x, (client.Bottom - size.Height) / 2, mImageIndex);
				}
			}
		}
	}
}
