/*
 * Declares managed bindings for a COM type library. The coclass wrappers hold no data of their
 * own: every extern member is forwarded by the runtime to the wrapped COM object under its DispId.
 * The interfaces describe a connector, a colour lookup, and the collection and iterator objects
 * those hand out. LNConnector returns CObjects values, which CObjectsClass implements as a cursor
 * over a collection, together with an LNColourLookup and LNOptions, and its Add, Remove, Connect
 * and Disconnect members change what it holds. The event provider looks up an outgoing connection
 * point on a container object and keeps a list for sink helpers.
 */
using System;
using System.Collections;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using Interop.cyriRo;

namespace Interop.i2NotebookConnector
{
    /// <summary>
    /// ClassInterfaceType.None stops the runtime from generating a class interface, so COM callers
    /// see this sink only through _Di2ConnectorEvents.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class _Di2ConnectorEvents_SinkHelper : _Di2ConnectorEvents
    {
        /// <summary>
        /// Starts at 0 and is public, so code holding the helper can assign and read it directly.
        /// </summary>
        public int m_dwCookie;
        internal _Di2ConnectorEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
        }
    }

    /// <summary>
    /// Wraps a COM object that must implement IConnectionPointContainer and holds the connection
    /// point for one outgoing interface.
    /// </summary>
    internal sealed class _Di2ConnectorEvents_EventProvider : _Di2ConnectorEvents_Event, IDisposable
    {
        private IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Stays null until Init runs; the constructor does not create it.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        private IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Resolves the connection point for the events interface id and prepares an empty sink
        /// list; the constructor does not call it.
        /// </summary>
        private void Init()
        {
            IConnectionPoint connectionPoint = null;
            Guid eventsInterfaceId = new Guid("29C44EAD-28D6-4C95-8DEF-A666763F5B70");
            // The ComTypes declaration is not PreserveSig, so a failing HRESULT is thrown as an
            // exception; the assignments below are then skipped and both fields stay null.
            this.m_ConnectionPointContainer.FindConnectionPoint(ref eventsInterfaceId, out connectionPoint);
            this.m_ConnectionPoint = connectionPoint;
            this.m_aEventSinkHelpers = new ArrayList();
        }

        /// <summary>
        /// The cast throws InvalidCastException when the object does not implement
        /// IConnectionPointContainer; no COM lookup happens here.
        /// </summary>
        public _Di2ConnectorEvents_EventProvider(object connectionPointContainer)
        {
            this.m_ConnectionPointContainer = (IConnectionPointContainer)connectionPointContainer;
        }

        /// <summary>
        /// Only suppresses finalization and does not touch the stored COM references.
        /// </summary>
        public void Dispose()
        {
            GC.SuppressFinalize(this);
        }
    }

    /// <summary>
    /// Runtime-backed wrapper for a creatable COM class; it exposes both the collection interface
    /// and IEnumerable over the same object.
    /// </summary>
    [ComImport, ClassInterface(ClassInterfaceType.None)]
    [TypeLibType((short)18)]
    [Guid("29C44FDD-28D6-4C95-8DEF-A666763F5B70")]
    public class CObjectCollectionClass : LNObjectCollection, CObjectCollection, IEnumerable
    {
		/// <summary>
		/// TypeLibFunc 65 marks the getter hidden and restricted, so scripting clients are not
		/// meant to see it.
		/// </summary>
		[DispId(1610743808)]
		public virtual extern int GetpThis { [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc((short)65)] get; }

		[DispId(1610809344)]
		public virtual extern int Count { [MethodImpl(MethodImplOptions.InternalCall)] get; }

		/// <summary>
		/// DispId 0 makes this the default member. The index travels as a VARIANT, so any boxed
		/// value can be passed and the COM side decides how to read it. The item comes back as
		/// IDispatch.
		/// </summary>
		[DispId(0)]
		public virtual extern object this[[In, MarshalAs(UnmanagedType.Struct)] object Index] { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.IDispatch)] get; }

		/// <summary>
		/// Returns a separate LNObjectCollection from the COM side, typed as the collection
		/// interface rather than this class.
		/// </summary>
		[DispId(1610809348)]
		public virtual extern LNObjectCollection Duplicate { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

		[DispId(1610809350)]
		public virtual extern LNObjectIterator NewIterator { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

		/// <summary>
		/// DispId -4 is the standard new-enum id; the custom marshaler turns the returned
		/// IEnumVARIANT into an IEnumerator so foreach works. The marshaler type string must
		/// resolve to the CustomMarshalers assembly at run time.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(-4)]
		[TypeLibFunc((short)1)]
		[return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
		public virtual extern IEnumerator GetEnumerator();

		/// <summary>
		/// SpecialName accessor of an indexed property, called as a plain method from C#; the item
		/// is returned as raw IUnknown, unlike the IDispatch indexer.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809347)]
		[TypeLibFunc((short)1)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.IUnknown)]
		public virtual extern object get__GetAt([In] int Index);

		/// <summary>
		/// Like get__GetAt, an indexed-property accessor, here keyed by a BSTR name.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809349)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.IUnknown)]
		public virtual extern object get_FindByName([MarshalAs(UnmanagedType.BStr), In] string Name);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809351)]
		public virtual extern void Add([MarshalAs(UnmanagedType.IUnknown), In] object NewObject);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809352)]
		public virtual extern void AddTailCollection([MarshalAs(UnmanagedType.Interface), In] CObjectCollection Collection);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809353)]
		public virtual extern void AddTailCollectionNew([MarshalAs(UnmanagedType.Interface), In] CObjectCollection Collection);

		/// <summary>
		/// Unlike Add, reports a bool result from the COM side.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809354)]
		public virtual extern bool AddTailNew([MarshalAs(UnmanagedType.IUnknown), In] object NewObject);

		/// <summary>
		/// Index is [In, Out]: the caller's value is sent and the value the COM object leaves in it
		/// is copied back into the variable.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809355)]
		public virtual extern void FindFrom([MarshalAs(UnmanagedType.IUnknown), In] object Object, [In, Out] ref int Index);

		/// <summary>
		/// Returns a bool from the COM side, so the caller can test the outcome instead of catching
		/// an exception.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809356)]
		public virtual extern bool Remove([MarshalAs(UnmanagedType.IUnknown), In] object Object);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809357)]
		public virtual extern void RemoveAll();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809358)]
		public virtual extern void RemoveHead();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809359)]
		public virtual extern void RemoveTail();
	}

	/// <summary>
	/// Cursor-style wrapper: GetCurrent, GetNext and GetPrev read around a position, and
	/// MoveToHead, MoveToTail and RemoveCurrent act on it.
	/// </summary>
	[ComImport]
	[TypeLibType((short)18)]
	[ClassInterface(ClassInterfaceType.None)]
	[Guid("29C44FDC-28D6-4C95-8DEF-A666763F5B70")]
	public class CObjectsClass : LNObjectIterator, CObjects, IEnumerable
	{
		[DispId(1610743808)]
		public virtual extern int GetpThis { [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc((short)65)] get; }

		[DispId(1610809344)]
		public virtual extern int Count { [MethodImpl(MethodImplOptions.InternalCall)] get; }

		[DispId(0)]
		public virtual extern object this[[In, MarshalAs(UnmanagedType.Struct)] object Index] { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.IDispatch)] get; }

		[DispId(1610809347)]
		public virtual extern LNObjectIterator Duplicate { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

		/// <summary>
		/// Returns the LNObjectCollection this cursor belongs to.
		/// </summary>
		[DispId(1610809348)]
		public virtual extern LNObjectCollection GetCollection { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

		[DispId(1610809349)]
		public virtual extern object GetCurrent { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.IUnknown)] get; }

		/// <summary>
		/// Typed as int, not bool, so test it against zero.
		/// </summary>
		[DispId(1610809350)]
		public virtual extern int GetIsAtEnd { [MethodImpl(MethodImplOptions.InternalCall)] get; }

		/// <summary>
		/// Exposed as a property getter, so each read is a separate COM call; results come back as
		/// raw IUnknown.
		/// </summary>
		[DispId(1610809351)]
		public virtual extern object GetNext { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.IUnknown)] get; }

		[DispId(1610809352)]
		public virtual extern object GetPrev { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.IUnknown)] get; }

		[MethodImpl(MethodImplOptions.InternalCall)]
		[TypeLibFunc((short)1)]
		[DispId(-4)]
		[return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
		public virtual extern IEnumerator GetEnumerator();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809353)]
		public virtual extern void MoveToHead();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809354)]
		public virtual extern void MoveToTail();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809355)]
		public virtual extern void RemoveCurrent();
	}

	/// <summary>
	/// Does not implement IEnumerable, so callers loop from 0 to Count and read each string through
	/// get_GetItem.
	/// </summary>
	[ComImport]
	[TypeLibType((short)18)]
	[Guid("29C44FDE-28D6-4C95-8DEF-A666763F5B70")]
	[ClassInterface(ClassInterfaceType.None)]
	public class CStringCollectionClass : LNStringCollection, CStringCollection
	{
		[DispId(1610743808)]
		public virtual extern int GetpThis { [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc((short)65)] get; }

		[DispId(1610809344)]
		public virtual extern int Count { [MethodImpl(MethodImplOptions.InternalCall)] get; }

		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1610809345)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string get_GetItem([In] int Index);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809347)]
		public virtual extern void AddAt([MarshalAs(UnmanagedType.BStr), In] string Value, [In] int Index);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809348)]
		public virtual extern void Append([MarshalAs(UnmanagedType.BStr), In] string Value);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809349)]
		public virtual extern void Delete([In] int Index);

		/// <summary>
		/// Setter half of the indexed SetItem property; it has its own DispId, separate from
		/// get_GetItem's.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1610809346)]
		public virtual extern void set_SetItem([In] int Index, [MarshalAs(UnmanagedType.BStr), In] string p1);
	}

	/// <summary>
	/// Dual interface, so calls can bind through the vtable or through IDispatch; it converts
	/// between int colour values and text names.
	/// </summary>
	[ComImport]
	[Guid("29C44FE5-28D6-4C95-8DEF-A666763F5B70")]
	[TypeLibType((short)4288)]
	public interface LNColourLookup : II2_Dispatch
	{
		[DispId(1610743808)]
		int GetpThis
		{
			[TypeLibFunc((short)65)]
			[DispId(1610743808)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		/// <summary>
		/// The set of names is returned as a CStringCollection and read through its Count and
		/// get_GetItem.
		/// </summary>
		[DispId(1610809344)]
		CStringCollection KnownColours
		{
			[DispId(1610809344)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809345)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string ConvertColourToString([In] int Colour);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809346)]
		int ConvertStringToColour([MarshalAs(UnmanagedType.BStr), In] string Text);
	}

	/// <summary>
	/// Hub interface: its getters return CObjects over charts, views, components and palettes, and
	/// its Add and Remove methods change those sets.
	/// </summary>
	[ComImport]
	[TypeLibType((short)4288)]
	[Guid("29C44DD8-28D6-4C95-8DEF-A666763F5B70")]
	public interface LNConnector : II2_Dispatch
	{
		[DispId(1610743808)]
		int GetpThis
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[TypeLibFunc((short)65)]
			[DispId(1610743808)]
			get;
		}

		/// <summary>
		/// Both accessors marshal the value as IDispatch, so it must be a COM-visible automation
		/// object.
		/// </summary>
		[DispId(1610809344)]
		object Application
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809344)]
			[return: MarshalAs(UnmanagedType.IDispatch)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809344)]
			[param: MarshalAs(UnmanagedType.IDispatch), In]
			set;
		}

		[DispId(1610809346)]
		LNColourLookup ColourLookup
		{
			[DispId(1610809346)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}

		[DispId(1610809347)]
		object CurrentChart
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809347)]
			[return: MarshalAs(UnmanagedType.IDispatch)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809347)]
			[param: MarshalAs(UnmanagedType.IDispatch), In]
			set;
		}

		[DispId(1610809349)]
		CObjects GetCharts
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809349)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}

		/// <summary>
		/// C# reaches this as connector[chart]; IndexerName exposes it to other languages as
		/// GetChartViews. The chart is passed as IDispatch.
		/// </summary>
		[IndexerName("GetChartViews")]
		[DispId(1610809350)]
		CObjects this[[MarshalAs(UnmanagedType.IDispatch), In] object Chart]
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809350)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}

		[DispId(1610809351)]
		CObjects GetComponents
		{
			[DispId(1610809351)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}

		/// <summary>
		/// Parameterized property accessor keyed by a category id passed as BSTR; compare
		/// _AddRegistryComponentsRiid, which takes the id as an int.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809352)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[SpecialName]
		CObjects get_GetComponentsInCategory([MarshalAs(UnmanagedType.BStr), In] string CatID);

		[DispId(1610809353)]
		CObjects GetPalettes
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809353)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}

		[DispId(1610809354)]
		CObjects GetViews
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809354)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}

		/// <summary>
		/// Plain int property with no marshalling attributes; reads and writes are separate COM
		/// calls.
		/// </summary>
		[DispId(1610809355)]
		int Locale
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809355)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809355)]
			[param: In]
			set;
		}

		[DispId(1610809357)]
		LNOptions Options
		{
			[DispId(1610809357)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}

		[DispId(1610809358)]
		string RegistryKey
		{
			[DispId(1610809358)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			[DispId(1610809358)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[param: MarshalAs(UnmanagedType.BStr), In]
			set;
		}

		[DispId(1610809360)]
		string Version
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809360)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		/// <summary>
		/// TypeLibFunc 1 marks this member restricted, as it does the other underscore-prefixed
		/// members here.
		/// </summary>
		[DispId(1610809361)]
		[TypeLibFunc((short)1)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		int _AddRegistryComponentsRiid([In] int CatID);

		/// <summary>
		/// The result is returned untyped as raw IUnknown.
		/// </summary>
		[DispId(1610809362)]
		[TypeLibFunc((short)1)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.IUnknown)]
		object _GetInterChartDataCache();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[TypeLibFunc((short)1)]
		[DispId(1610809363)]
		void _UnwireForShutdown();

		[DispId(1610809364)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void AddChart([MarshalAs(UnmanagedType.IDispatch), In] object Chart);

		[DispId(1610809365)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void AddComponent([MarshalAs(UnmanagedType.IDispatch), In] object Component);

		[DispId(1610809366)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void AddPalette([MarshalAs(UnmanagedType.IDispatch), In] object Palette);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809367)]
		int AddRegistryComponents([MarshalAs(UnmanagedType.BStr), In] string CatID);

		[DispId(1610809368)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void AddView([MarshalAs(UnmanagedType.IDispatch), In] object View);

		/// <summary>
		/// Returns an int from the COM side, unlike Disconnect, which takes only the view.
		/// </summary>
		[DispId(1610809369)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		int Connect([MarshalAs(UnmanagedType.IDispatch), In] object Chart, [MarshalAs(UnmanagedType.IDispatch), In] object View);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809370)]
		void Disconnect([In, MarshalAs(UnmanagedType.IDispatch)] object View);

		[DispId(1610809371)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.IDispatch)]
		object FindOrCreateComponent([MarshalAs(UnmanagedType.BStr), In] string ClsId);

		[DispId(1610809372)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void OnOptionsChanged();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809373)]
		void RefreshIconImages();

		[DispId(1610809374)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void RemoveChart([In, MarshalAs(UnmanagedType.IDispatch)] object Chart);

		[DispId(1610809375)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void RemoveComponent([MarshalAs(UnmanagedType.IDispatch), In] object Component);

		[DispId(1610809376)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void RemovePalette([In, MarshalAs(UnmanagedType.IDispatch)] object Palette);

		[DispId(1610809377)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void RemoveView([In, MarshalAs(UnmanagedType.IDispatch)] object View);

		/// <summary>
		/// Returns an int result rather than void.
		/// </summary>
		[DispId(1610809378)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		int SaveAllComponentsInRegistry();

		[DispId(1610809379)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void OnUIThemeChanged();
	}
}
