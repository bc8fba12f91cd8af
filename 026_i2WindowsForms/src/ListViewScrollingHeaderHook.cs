using System;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Security.Permissions;
using System.Windows.Forms;
using i2.Windows.Forms.Win32;
using HeaderMessage = i2.Windows.Forms.ListViewHeaderToolTipHelper.NativeMethods.HeaderMessage;

namespace i2.Windows.Forms
{
	/// <summary>
	/// Subclasses the header window of a list view and reports the mouse on it, with the column
	/// under the cursor, before the header handles the message. Positions are in header client
	/// coordinates; the column is -1 between or after the columns.
	/// </summary>
	public class ListViewScrollingHeaderHook : NativeWindow
	{
		public delegate void MouseDownHeaderEventHandler(object sender, Point cursorPosition, int columnIndex, Rectangle headerBounds);

		public delegate void MouseHeaderMoveEventHandler(object sender, Point cursorPosition, int columnIndex, bool leftButton, bool rightButton);

		public event MouseDownHeaderEventHandler LeftButtonDown;
		public event MouseHeaderMoveEventHandler MouseMove;
		public event EventHandler LeftButtonUp;

		[SecurityPermission(SecurityAction.LinkDemand, UnmanagedCode = true)]
		protected override void WndProc(ref Message m)
		{
			Rectangle bounds;
			switch (m.Msg)
			{
				case 0x0200:	// WM_MOUSEMOVE
					if (MouseMove != null)
					{
						// WParam holds the MK_ key state: 1 is the left button, 2 the right.
						Point point = PointFromLParam(m.LParam);
						int keys = m.WParam.ToInt32();
						MouseMove(this, point, HitTest(point, out bounds), (keys & 1) != 0, (keys & 2) != 0);
					}
					break;
				case 0x0201:	// WM_LBUTTONDOWN
					if (LeftButtonDown != null)
					{
						Point point = PointFromLParam(m.LParam);
						int column = HitTest(point, out bounds);
						LeftButtonDown(this, point, column, bounds);
					}
					break;
				case 0x0202:	// WM_LBUTTONUP
					if (LeftButtonUp != null)
						LeftButtonUp(this, EventArgs.Empty);
					break;
			}

			base.WndProc(ref m);
		}

		private static Point PointFromLParam(IntPtr lParam)
		{
			int value = lParam.ToInt32();
			return new Point((short)(value & 0xffff), (short)(value >> 16));
		}

		/// <summary>
		/// Finds the header item whose rectangle holds the point.
		/// </summary>
		private int HitTest(Point point, out Rectangle bounds)
		{
			HandleRef header = new HandleRef(this, Handle);
			int count = Comctl32.SendHeaderMessage(header, HeaderMessage.GetItemCount, IntPtr.Zero, IntPtr.Zero);
			for (int i = 0; i < count; i++)
			{
				Rect rect = new Rect();
				Comctl32.SendHeaderMessage(header, HeaderMessage.GetItemRect, i, ref rect);
				bounds = rect;
				if (bounds.Contains(point))
					return i;
			}

			bounds = Rectangle.Empty;
			return -1;
		}
	}
}
