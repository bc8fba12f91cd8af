/*
 * Declares the native structure layouts and flag values that the list view, painting and monitor
 * calls pass to Win32. Sequential layout keeps each field in declaration order, so the managed
 * struct matches the native one it stands for. Every notification struct starts with
 * NotificationHeader, so the lParam of a notify message can first be read as a header and, once
 * Code is known, read again as the fuller struct. Rect converts implicitly to and from Rectangle,
 * so managed code can pass either form.
 */
using System;
using System.Drawing;
using System.Runtime.InteropServices;

namespace i2.Windows.Forms.Win32
{
	/// <summary>
	/// A native RECT, with conversions to and from Rectangle.
	/// </summary>
	[StructLayout(LayoutKind.Sequential)]
	internal struct Rect
	{
		/// <summary>
		/// Rect stores edges, not a size; Right and Bottom lie one past the last pixel inside.
		/// </summary>
		public int Left;
		public int Top;
		public int Right;
		public int Bottom;

		public Rect(int left, int top, int right, int bottom)
		{
			Left = left;
			Top = top;
			Right = right;
			Bottom = bottom;
		}

		public Rectangle ToRectangle()
		{
			// FromLTRB derives the size from the edges. For example, Rect(10, 20, 110, 70) becomes
			// X 10, Y 20, Width 100, Height 50.
			return Rectangle.FromLTRB(Left, Top, Right, Bottom);
		}

		public static implicit operator Rectangle(Rect rect)
		{
			return rect.ToRectangle();
		}

		/// <summary>
		/// Because the conversion runs in both directions without loss, a Rectangle can be passed
		/// wherever a Rect is expected.
		/// </summary>
		public static implicit operator Rect(Rectangle rectangle)
		{
			return new Rect(rectangle.Left, rectangle.Top, rectangle.Right, rectangle.Bottom);
		}
	}

	/// <summary>
	/// DT_ flags of DrawText; they have the values of the matching TextFormatFlags.
	/// </summary>
	[Flags]
	internal enum DrawTextFormatFlags
	{
		Center = 0x00000001,
		Right = 0x00000002,
		CenterVertically = 0x00000004,
		WordBreak = 0x00000010,
		SingleLine = 0x00000020,
		NoClipping = 0x00000100,
		NoPrefix = 0x00000800,
		EditControl = 0x00002000,
		PathEllipsis = 0x00004000,
		EndEllipsis = 0x00008000,
		RightToLeft = 0x00020000,
		WordEllipsis = 0x00040000
	}

	internal enum RasterOpCode
	{
	}

	internal enum BackMode
	{
	}

	internal enum ResourceType
	{
	}

	internal struct OSVersionInfo
	{
	}

	[StructLayout(LayoutKind.Sequential)]
	internal struct PaintStruct
	{
		public IntPtr Hdc;
		/// <summary>
		/// A bool field marshals as a 4-byte BOOL by default, which matches the native PAINTSTRUCT
		/// fields.
		/// </summary>
		public bool Erase;
		public Rect Paint;
		public bool Restore;
		public bool IncUpdate;
		/// <summary>
		/// The 32 reserved bytes make the struct the size that BeginPaint writes into; without them
		/// the call would write past the managed buffer.
		/// </summary>
		[MarshalAs(UnmanagedType.ByValArray, SizeConst = 32)]
		public byte[] Reserved;
	}

	[StructLayout(LayoutKind.Sequential)]
	internal struct MonitorInfo
	{
		/// <summary>
		/// Set this to Marshal.SizeOf(typeof(MonitorInfo)) before calling GetMonitorInfo, which
		/// checks it.
		/// </summary>
		public int structSize;
		public Rect Monitor;
		public Rect Work;
		public int Flags;
	}

	internal enum MonitorDefault
	{
		Nearest = 2
	}

	[Flags]
	internal enum SetWindowPosFlags
	{
		NoSize = 0x0001,
		NoZOrder = 0x0004
	}

	internal enum ListBoxMessage
	{
		GetItemIndexFromPoint = 0x01A9
	}

	internal enum ComboBoxNotification
	{
		ClosedUp = 8
	}

	internal enum LoadImageType
	{
		Bitmap = 0
	}

	[Flags]
	internal enum LoadImageFlags
	{
		MapSystemColors = 0x1000
	}

	internal enum WindowMessage
	{
		SetMargins = 0x00D3,
		ChangeUIStatus = 0x0127
	}

	[StructLayout(LayoutKind.Sequential)]
	internal struct DllVersionInfo
	{
		/// <summary>
		/// Set this to the size of the struct before DllGetVersion is called; the function uses it
		/// to know which fields it may fill.
		/// </summary>
		public int Length;
		public int MajorVersion;
		public int MinorVersion;
		public int BuildNumber;
		public int PlatformId;
	}

	[StructLayout(LayoutKind.Sequential)]
	internal struct NotificationHeader
	{
		public IntPtr HwndFrom;
		/// <summary>
		/// IntPtr gives this field the pointer width of the native identifier field, so the Code
		/// field lands at the right offset on both 32-bit and 64-bit.
		/// </summary>
		public IntPtr IdFrom;
		public int Code;
	}

	[StructLayout(LayoutKind.Sequential)]
	internal struct HeaderNotificationStruct
	{
		public NotificationHeader Header;
		public int Item;
		public int Button;
		/// <summary>
		/// Points to native header item data owned by the control. It is valid only while the
		/// notification is being handled.
		/// </summary>
		public IntPtr ItemPtr;
	}

	[Flags]
	internal enum ListViewItemStates
	{
		Focused = 0x0001,
		Selected = 0x0002
	}

	[Flags]
	internal enum ListViewItemFlags
	{
		TextPtr = 0x0001,
		ImageIndex = 0x0002,
		IndentLevel = 0x0010
	}

	/// <summary>
	/// LVITEM.
	/// </summary>
	[StructLayout(LayoutKind.Sequential)]
	internal struct ListViewItem
	{
		public ListViewItemFlags Flags;
		public int ItemIndex;
		public int SubItemIndex;
		public ListViewItemStates State;
		public ListViewItemStates StateMask;
		public IntPtr TextPtr;
		public int MaxLength;
		public int ImageIndex;
		public IntPtr LParam;
		public int IndentLevel;
		public int GroupId;
		public int ColumnCount;
		public IntPtr Columns;
		public IntPtr ColumnFormats;
		public int Group;
	}

	[StructLayout(LayoutKind.Sequential)]
	internal struct ListViewDisplayInfoNotification
	{
		public NotificationHeader Header;
		public ListViewItem Item;
	}

	[StructLayout(LayoutKind.Sequential)]
	internal struct ListViewNotificationStruct
	{
		public NotificationHeader Header;
		public int ItemIndex;
		public int SubItemIndex;
		public ListViewItemStates NewState;
		public ListViewItemStates OldState;
		public int Changed;
		/// <summary>
		/// System.Drawing.Point is two ints, laid out like the native POINT.
		/// </summary>
		public Point Action;
		public IntPtr LParam;
	}

	[StructLayout(LayoutKind.Sequential)]
	internal struct ListViewOwnerDataStateChangedNotification
	{
		public NotificationHeader Header;
		public int FirstIndex;
		public int LastIndex;
		public ListViewItemStates NewState;
		public ListViewItemStates OldState;
	}

	internal enum CustomDrawStage
	{
		PrePaint = 0x00000001,
		/// <summary>
		/// Item stages add an item bit to the plain pre- and post-paint values, and sub-item stages
		/// add a further bit on top of that.
		/// </summary>
		ItemPrePaint = 0x00010001,
		ItemPostPaint = 0x00010002,
		SubItemPrePaint = 0x00030001,
		SubItemPostPaint = 0x00030002
	}

	[Flags]
	internal enum CustomDrawReturnFlags
	{
		/// <summary>
		/// DoDefault is zero, so it is the value when no other flag is set, and it cannot be tested
		/// for with a bitwise AND.
		/// </summary>
		DoDefault = 0x00,
		SkipDefault = 0x04,
		NotifyPostPaint = 0x10,
		NotifyItemOrSubItemDraw = 0x20
	}

	/// <summary>
	/// NMCUSTOMDRAW.
	/// </summary>
	[StructLayout(LayoutKind.Sequential)]
	internal struct CustomDrawInfo
	{
		public NotificationHeader Header;
		public CustomDrawStage DrawStage;
		public IntPtr Hdc;
		public Rect Bounds;
		public IntPtr ItemSpec;
		public int ItemState;
		public IntPtr ItemLParam;

		public int ItemNumber
		{
			// ToInt32 throws OverflowException on 64-bit processes if ItemSpec holds a value
			// outside the int range.
			get { return ItemSpec.ToInt32(); }
		}
	}

	/// <summary>
	/// NMLVCUSTOMDRAW; the colours are COLORREF values.
	/// </summary>
	[StructLayout(LayoutKind.Sequential)]
	internal struct ListViewCustomDrawNotification
	{
		public CustomDrawInfo CustomDraw;
		/// <summary>
		/// A COLORREF packs red in the low byte, then green, then blue, so convert it with
		/// ColorTranslator.FromWin32 and ToWin32 rather than Color.FromArgb.
		/// </summary>
		public int TextColor;
		public int TextBackColor;
		public int SubItemIndex;
	}

	[Flags]
	internal enum ListViewColumnFlags
	{
		TextPtr = 0x0002
	}

	/// <summary>
	/// LVCOLUMN.
	/// </summary>
	[StructLayout(LayoutKind.Sequential)]
	internal struct ListViewColumn
	{
		public ListViewColumnFlags Flags;
		public int Format;
		public int Width;
		public IntPtr TextPtr;
		public int MaxLength;
		public int SubItemIndex;
		public int ImageIndex;
		public int Order;
	}

	[Flags]
	internal enum ListViewExtendedStyles
	{
		LabelTips = 0x00004000
	}

	[Flags]
	internal enum ListViewItemCountFlags
	{
		/// <summary>
		/// With these flags, setting the item count neither repaints the whole list nor scrolls it.
		/// </summary>
		NoInvalidateAll = 0x0001,
		NoScroll = 0x0002
	}
}
