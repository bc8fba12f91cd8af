/*
 * Maps a print-settings COM interface into .NET so managed code can drive a COM object's page
 * layout, backgrounds, header and footer text and printer choice. Being InternalCall on a
 * ComImport interface, every member is marshaled into the COM object, and a failing HRESULT
 * returns as an exception. LNPrintSettings2 repeats this member list in this order, so any edit
 * here must be mirrored there.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Interop.cyriRo
{
	/// <summary>
	/// Declaration order fixes vtable order, so members must not be moved or removed.
	/// </summary>
	[ComImport]
	[TypeLibType(4288)]
	[Guid("29C44EDF-28D6-4C95-8DEF-A666763F5B70")]
	public interface LNPrintSettings : II2_Dispatch
	{
		/// <summary>
		/// Hidden, restricted getter with no setter.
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
		/// Getter and setter share one DispId. A bool crosses as VARIANT_BOOL, so true is sent as
		/// -1.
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
		/// A page count the COM object rejects surfaces as a COMException or another exception
		/// mapped from its HRESULT.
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
		/// Setting null sends a null interface pointer, and the getter wraps whatever object COM
		/// returns.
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
		/// Methods follow the properties with DispIds one apart.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809368)]
		void Adjust([In] PrintAdjustment AdjustType);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809369)]
		void CentreChartOnPaper();

		/// <summary>
		/// The marshaler frees each callee-allocated BSTR after copying it.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809370)]
		void GetCurrentPrinter([MarshalAs(UnmanagedType.BStr)] out string Printer, [MarshalAs(UnmanagedType.BStr)] out string Driver, [MarshalAs(UnmanagedType.BStr)] out string Port);

		/// <summary>
		/// Fills CustomProperty and ShowLabel for one HeaderFooterPosition. The setters take the
		/// same values as inputs.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809371)]
		void GetFooterInformation([In] HeaderFooterPosition Position, [MarshalAs(UnmanagedType.BStr)] out string CustomProperty, out bool ShowLabel);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809372)]
		void GetHeaderInformation([In] HeaderFooterPosition Position, [MarshalAs(UnmanagedType.BStr)] out string CustomProperty, out bool ShowLabel);

		/// <summary>
		/// C# needs all four ref ints assigned first, and each may be overwritten by the COM
		/// object's value.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809373)]
		void GetPageExtent([In] int HorizontalPage, [In] int VerticalPage, [In][Out] ref int Left, [In][Out] ref int Top, [In][Out] ref int Width, [In][Out] ref int Height);

		/// <summary>
		/// Printer, Driver and Port go in as BSTRs, matching GetCurrentPrinter's order.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809374)]
		void SetCurrentPrinter([In][MarshalAs(UnmanagedType.BStr)] string Printer, [In][MarshalAs(UnmanagedType.BStr)] string Driver, [In][MarshalAs(UnmanagedType.BStr)] string Port);

		/// <summary>
		/// ShowLabel is an input here, unlike the getter's out flag.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809375)]
		void SetFooterInformation([In] HeaderFooterPosition Position, [In][MarshalAs(UnmanagedType.BStr)] string CustomProperty, [In] bool ShowLabel);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809376)]
		void SetHeaderInformation([In] HeaderFooterPosition Position, [In][MarshalAs(UnmanagedType.BStr)] string CustomProperty, [In] bool ShowLabel);
	}
}
