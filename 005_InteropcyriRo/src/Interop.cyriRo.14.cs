/*
 * Declares a COM interface through which managed code reads and changes a COM object's print
 * settings: page counts across and down, borders, numbering, overlap, backgrounds, header and
 * footer text, and the selected printer. Every accessor and method is InternalCall with no managed
 * body, so the runtime marshals each call into the COM object. When a wrapper is cast to this
 * type, the runtime asks the object for the Guid below, and the cast throws InvalidCastException
 * if the object lacks it. All values live in the COM object, not in managed fields.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Interop.cyriRo
{
	/// <summary>
	/// Extends LNPrintSettings but repeats each inherited member in the same order with the same
	/// DispIds. COM interop builds a ComImport interface's vtable only from members declared in it,
	/// so removing or reordering one here sends every later call to the wrong native slot.
	/// </summary>
	[ComImport]
	[TypeLibType(4304)]
	[Guid("29C44FCC-28D6-4C95-8DEF-A666763F5B70")]
	public interface LNPrintSettings2 : LNPrintSettings
	{
		/// <summary>
		/// Getter-only, and flagged restricted and hidden (TypeLibFunc 65), so type-library
		/// browsers do not show it; it returns a plain 32-bit int.
		/// </summary>
		[DispId(1610743808)]
		int GetpThis
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610743808)]
			[TypeLibFunc(65)]
			get;
		}

		/// <summary>
		/// Each property's getter and setter share one DispId, and successive properties step the
		/// id by two. These ids must equal the COM object's, or late-bound calls reach the wrong
		/// member.
		/// </summary>
		[DispId(1610809344)]
		bool AssemblePages
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809344)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809344)]
			[param: In]
			set;
		}

		[DispId(1610809346)]
		BorderOption Border
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809346)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809346)]
			[param: In]
			set;
		}

		[DispId(1610809348)]
		bool CentreChart
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809348)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809348)]
			[param: In]
			set;
		}

		[DispId(1610809350)]
		bool ColourTimeBarBackground
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809350)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809350)]
			[param: In]
			set;
		}

		/// <summary>
		/// No managed check bounds this count. Any validation happens in the COM object, and a
		/// failing HRESULT surfaces as an exception.
		/// </summary>
		[DispId(1610809352)]
		int HorzPages
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809352)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809352)]
			[param: In]
			set;
		}

		[DispId(1610809354)]
		bool NumberPages
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809354)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809354)]
			[param: In]
			set;
		}

		[DispId(1610809356)]
		bool OverlapPages
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809356)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809356)]
			[param: In]
			set;
		}

		/// <summary>
		/// Crosses as an interface pointer both ways, so the getter returns a runtime-callable
		/// wrapper, not a managed copy.
		/// </summary>
		[DispId(1610809358)]
		LNPageSettings PageSettings
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			[DispId(1610809358)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809358)]
			[param: In]
			[param: MarshalAs(UnmanagedType.Interface)]
			set;
		}

		[DispId(1610809360)]
		bool PrintChartBackground
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809360)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809360)]
			[param: In]
			set;
		}

		/// <summary>
		/// Enum-typed properties such as this one cross as their underlying integers, so enum
		/// members must match the COM constants.
		/// </summary>
		[DispId(1610809362)]
		PrintOptions PrintThemePane
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809362)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809362)]
			[param: In]
			set;
		}

		[DispId(1610809364)]
		PrintOptions PrintTimeBar
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809364)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809364)]
			[param: In]
			set;
		}

		[DispId(1610809366)]
		int VertPages
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809366)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809366)]
			[param: In]
			set;
		}

		/// <summary>
		/// Methods take consecutive DispIds, one apart, after the last property's pair.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809368)]
		void Adjust([In] PrintAdjustment AdjustType);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809369)]
		void CentreChartOnPaper();

		/// <summary>
		/// The callee allocates the three BSTRs. The marshaler copies each into a managed string
		/// and frees the native one, and a null BSTR arrives as null.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809370)]
		void GetCurrentPrinter([MarshalAs(UnmanagedType.BStr)] out string Printer, [MarshalAs(UnmanagedType.BStr)] out string Driver, [MarshalAs(UnmanagedType.BStr)] out string Port);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809371)]
		void GetFooterInformation([In] HeaderFooterPosition Position, [MarshalAs(UnmanagedType.BStr)] out string CustomProperty, out bool ShowLabel);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809372)]
		void GetHeaderInformation([In] HeaderFooterPosition Position, [MarshalAs(UnmanagedType.BStr)] out string CustomProperty, out bool ShowLabel);

		/// <summary>
		/// Each ref int is sent in and replaced by what the COM object writes back. For example,
		/// Left = 0 going in becomes 100 if the object writes 100, so initialise all four before
		/// the call.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809373)]
		void GetPageExtent([In] int HorizontalPage, [In] int VerticalPage, [In][Out] ref int Left, [In][Out] ref int Top, [In][Out] ref int Width, [In][Out] ref int Height);

		/// <summary>
		/// Takes the three strings in the same order that GetCurrentPrinter returns them.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809374)]
		void SetCurrentPrinter([In][MarshalAs(UnmanagedType.BStr)] string Printer, [In][MarshalAs(UnmanagedType.BStr)] string Driver, [In][MarshalAs(UnmanagedType.BStr)] string Port);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809375)]
		void SetFooterInformation([In] HeaderFooterPosition Position, [In][MarshalAs(UnmanagedType.BStr)] string CustomProperty, [In] bool ShowLabel);

		/// <summary>
		/// Mirrors GetHeaderInformation's shape with all three as inputs. The bool ShowLabel is
		/// marshaled as VARIANT_BOOL by default on COM interfaces.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809376)]
		void SetHeaderInformation([In] HeaderFooterPosition Position, [In][MarshalAs(UnmanagedType.BStr)] string CustomProperty, [In] bool ShowLabel);
	}
}
