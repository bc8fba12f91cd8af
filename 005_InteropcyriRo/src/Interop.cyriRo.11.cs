/*
 * Declares COM interfaces that let managed code call an external COM server's link types,
 * link-type collections, menu positions, notebook importer, and object collections and iterators.
 * Each interface carries ComImport and a Guid, so the runtime reaches server objects through those
 * IIDs, and no member has a managed body; InternalCall marks that the runtime supplies every call.
 * Collections hand back LNLinkType pointers or plain IUnknown objects that callers cast to the
 * interface they need, and the DispId(-4) enumerators let foreach walk a collection. Early-bound
 * calls go through the vtable in declaration order, so members must keep the order shown.
 */
namespace Interop.cyriRo {
	
	/// <summary>
	/// A ComImport interface's vtable is built only from the members it declares, not from
	/// LNLinkType, so every slot callers need must appear here in slot order. TypeLibType 4304
	/// flags it dual, dispatchable, non-extensible and hidden.
	/// </summary>
	[System.Runtime.InteropServices.ComImport()]
	[System.Runtime.InteropServices.Guid("29C44FCA-28D6-4C95-8DEF-A666763F5B70")]
	[System.Runtime.InteropServices.TypeLibType(((System.Int16)(4304)))]
	public interface LNLinkType2 : Interop.cyriRo.LNLinkType {
		
		/// <summary>
		/// TypeLibFunc 65 marks this read-only int restricted and hidden, so type-library browsers
		/// and late-bound scripting do not offer it. The same member and DispId recur on the
		/// collection and entry interfaces below.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610743808)]
		int GetpThis {
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[System.Runtime.InteropServices.DispId(1610743808)]
			[System.Runtime.InteropServices.TypeLibFunc(((System.Int16)(65)))]
			get;
		}
		
		/// <summary>
		/// Getter and setter share one DispId, as a COM property get/put pair does; the In
		/// attribute on the setter value only fixes the marshaling direction.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809344)]
		int Colour {
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[System.Runtime.InteropServices.DispId(1610809344)]
			get;
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[System.Runtime.InteropServices.DispId(1610809344)]
			[param: System.Runtime.InteropServices.In()]
			set;
		}
		
		/// <summary>
		/// Only a getter is declared, so managed code cannot assign this count.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809346)]
		int InstanceCount {
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[System.Runtime.InteropServices.DispId(1610809346)]
			get;
		}
		
		/// <summary>
		/// Travels as a BSTR both ways: on get the marshaler turns the returned BSTR into a managed
		/// string and frees it, and on set it builds a new BSTR from the assigned string for the
		/// duration of the call.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809347)]
		System.String Name {
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[System.Runtime.InteropServices.DispId(1610809347)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
			get;
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[System.Runtime.InteropServices.DispId(1610809347)]
			[param: System.Runtime.InteropServices.In()]
			[param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
			set;
		}
		
		/// <summary>
		/// Exchanged as a COM interface pointer, so the object assigned must expose
		/// LNLinkSemanticType as a COM interface, not just implement it in managed code.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809349)]
		Interop.cyriRo.LNLinkSemanticType SemanticType {
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[System.Runtime.InteropServices.DispId(1610809349)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[System.Runtime.InteropServices.DispId(1610809349)]
			[param: System.Runtime.InteropServices.In()]
			[param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			set;
		}
		
		/// <summary>
		/// No PreserveSig is set, so a failing HRESULT from the server surfaces as an exception
		/// rather than as a return code.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispId(1610809351)]
		void Delete();
	}

	/// <summary>
	/// Link types reachable by position, by name or by enumeration. Its TypeLibType 4288 leaves out
	/// the hidden flag that LNLinkType2 carries.
	/// </summary>
	[System.Runtime.InteropServices.ComImport()]
	[System.Runtime.InteropServices.Guid("29C44E55-28D6-4C95-8DEF-A666763F5B70")]
	[System.Runtime.InteropServices.TypeLibType(((System.Int16)(4288)))]
	public interface LNLinkTypeCollection : Interop.cyriRo.II2_Dispatch, System.Collections.IEnumerable {
		
		[System.Runtime.InteropServices.DispId(1610743808)]
		int GetpThis {
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[System.Runtime.InteropServices.TypeLibFunc(((System.Int16)(65)))]
			[System.Runtime.InteropServices.DispId(1610743808)]
			get;
		}
		
		/// <summary>
		/// Read-only count reported by the server; only a getter is declared.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809344)]
		int Count {
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[System.Runtime.InteropServices.DispId(1610809344)]
			get;
		}
		
		/// <summary>
		/// DispId 0 makes this the default member, so late-bound callers can write collection(i);
		/// in C# it is the indexer. Index is passed by value and the result returns as an
		/// LNLinkType interface pointer.
		/// </summary>
		[System.Runtime.InteropServices.DispId(0)]
		Interop.cyriRo.LNLinkType this[[System.Runtime.InteropServices.In()] int Index] {
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[System.Runtime.InteropServices.DispId(0)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
		}
		
		/// <summary>
		/// DispId -4 is the standard new-enum member. The custom marshaler wraps the server's
		/// IEnumVARIANT in a managed IEnumerator so foreach works, and new hides
		/// IEnumerable.GetEnumerator with this COM-backed version. The marshaler type named in the
		/// string must load at run time, or the call fails. TypeLibFunc 1 marks it restricted.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispId(-4)]
		[System.Runtime.InteropServices.TypeLibFunc(((System.Int16)(1)))]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
		new System.Collections.IEnumerator GetEnumerator();
		
		/// <summary>
		/// SpecialName property getter written as a method, because C# cannot declare a named
		/// property that takes an argument; it takes a link type Name as a BSTR and returns an int.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName()]
		[System.Runtime.InteropServices.DispId(1610809347)]
		int get_Index([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String Name);
		
		/// <summary>
		/// Takes the same Name string and Colour int that LNLinkType2 exposes as properties, and
		/// returns the resulting LNLinkType so the caller can keep working with it without a
		/// further lookup.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispId(1610809348)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		Interop.cyriRo.LNLinkType Add([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String Name, [System.Runtime.InteropServices.In()] int Colour);
		
		/// <summary>
		/// Name crosses as a BSTR and the match comes back as an LNLinkType interface pointer.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispId(1610809349)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		Interop.cyriRo.LNLinkType Find([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String Name);
		
		/// <summary>
		/// Both positions are plain ints passed in, and nothing is returned, so a move the server
		/// rejects can show only as an exception from a failing HRESULT.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispId(1610809350)]
		void MoveItem([System.Runtime.InteropServices.In()] int FromPosition, [System.Runtime.InteropServices.In()] int ToPosition);
	}

	/// <summary>
	/// Exposes one LNLinkType through a read-only property; it declares no setters and no methods.
	/// </summary>
	[System.Runtime.InteropServices.ComImport()]
	[System.Runtime.InteropServices.Guid("29C44F2D-28D6-4C95-8DEF-A666763F5B70")]
	[System.Runtime.InteropServices.TypeLibType(((System.Int16)(4288)))]
	public interface LNLinkTypeEntry : Interop.cyriRo.II2_Dispatch {
		
		[System.Runtime.InteropServices.DispId(1610743808)]
		int GetpThis {
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[System.Runtime.InteropServices.DispId(1610743808)]
			[System.Runtime.InteropServices.TypeLibFunc(((System.Int16)(65)))]
			get;
		}
		
		/// <summary>
		/// Only a getter is declared, so the entry's link type cannot be replaced through this
		/// interface.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809344)]
		Interop.cyriRo.LNLinkType LinkType {
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[System.Runtime.InteropServices.DispId(1610809344)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
		}
	}

	/// <summary>
	/// InterfaceType 1 makes this an IUnknown-only interface with no IDispatch path and no DispIds:
	/// calls go purely through the vtable, and late-bound callers cannot reach it. TypeLibType 256
	/// marks it OLE-automation compatible.
	/// </summary>
	[System.Runtime.InteropServices.ComImport()]
	[System.Runtime.InteropServices.Guid("29C44FD8-28D6-4C95-8DEF-A666763F5B70")]
	[System.Runtime.InteropServices.TypeLibType(((System.Int16)(256)))]
	[System.Runtime.InteropServices.InterfaceType(((short)(1)))]
	public interface LNMenuPositions {
		
		/// <summary>
		/// Without PreserveSig, the runtime checks the server's HRESULT and the bool returned here
		/// is the method's out-retval value.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		bool PositionAvailable([System.Runtime.InteropServices.In()] Interop.cyriRo.MenuPosition Position);
	}

	/// <summary>
	/// A single-method interface, with no base interface and no GetpThis member.
	/// </summary>
	[System.Runtime.InteropServices.ComImport()]
	[System.Runtime.InteropServices.Guid("29C44FE8-28D6-4C95-8DEF-A666763F5B70")]
	[System.Runtime.InteropServices.TypeLibType(((System.Int16)(4288)))]
	public interface LNNotebookImporter {
		/// <summary>
		/// Every argument is In-only: Chart and Message go as interface pointers and the three file
		/// paths as BSTRs. Run returns nothing, so any outcome must reach the caller through those
		/// objects or files. A failing HRESULT is raised as an exception.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispId(1610743808)]
		void Run([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Interop.cyriRo.LNChart Chart, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String SpecificationFile, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String SourceFile, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String LogFile, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Interop.cyriRo.Ii2NotebookImporterMessage Message);
	}

	/// <summary>
	/// An untyped collection: items go in and come out as IUnknown, so callers cast results to the
	/// interface they need. That cast performs a QueryInterface and throws InvalidCastException if
	/// the object does not support the interface.
	/// </summary>
	[System.Runtime.InteropServices.ComImport()]
	[System.Runtime.InteropServices.Guid("29C44DDE-28D6-4C95-8DEF-A666763F5B70")]
	[System.Runtime.InteropServices.TypeLibType(((System.Int16)(4304)))]
	public interface LNObjectCollection : Interop.cyriRo.II2_Dispatch, System.Collections.IEnumerable {
		
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.TypeLibFunc(((System.Int16)(1)))]
		[System.Runtime.InteropServices.DispId(-4)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
		new System.Collections.IEnumerator GetEnumerator();
		
		/// <summary>
		/// Restricted, SpecialName getter for positional access; it returns the raw IUnknown
		/// wrapped as object, not a typed interface.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName()]
		[System.Runtime.InteropServices.TypeLibFunc(((System.Int16)(1)))]
		[System.Runtime.InteropServices.DispId(1610809347)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
		System.Object get__GetAt([System.Runtime.InteropServices.In()] int Index);
		
		/// <summary>
		/// Looks up an item by a BSTR name and, like get__GetAt, returns it as an untyped object
		/// that needs a cast.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName()]
		[System.Runtime.InteropServices.DispId(1610809349)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
		System.Object get_FindByName([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String Name);
		
		/// <summary>
		/// Accepts any object the marshaler can pass as IUnknown; the server decides which objects
		/// it takes.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispId(1610809351)]
		void Add([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] System.Object NewObject);
		
		/// <summary>
		/// Takes a whole CObjectCollection as one interface pointer. AddTailCollectionNew below has
		/// the same signature under the next DispId, so the two differ only in what the server
		/// does.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispId(1610809352)]
		void AddTailCollection([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Interop.cyriRo.CObjectCollection Collection);
		
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispId(1610809353)]
		void AddTailCollectionNew([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Interop.cyriRo.CObjectCollection Collection);
		
		/// <summary>
		/// Unlike Add, this returns a bool carrying the server's result for this object.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispId(1610809354)]
		bool AddTailNew([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] System.Object NewObject);
		
		/// <summary>
		/// Index is passed by ref and marked In and Out: the caller's value goes to the server and
		/// the server's value replaces it on return, so it must be initialised before the call.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispId(1610809355)]
		void FindFrom([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] System.Object Object, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int Index);
		
		/// <summary>
		/// Returns the server's bool result instead of throwing for that outcome; HRESULT failures
		/// still throw.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispId(1610809356)]
		bool Remove([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] System.Object Object);
		
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispId(1610809357)]
		void RemoveAll();
		
		/// <summary>
		/// RemoveHead and RemoveTail take no arguments and return nothing, so the caller learns of
		/// a failure only through an exception.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispId(1610809358)]
		void RemoveHead();
		
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispId(1610809359)]
		void RemoveTail();
	}

	/// <summary>
	/// Enumerable like the collections, and adds three argument-free operations; since none takes a
	/// position, they act on whatever state the server keeps for this iterator.
	/// </summary>
	[System.Runtime.InteropServices.ComImport()]
	[System.Runtime.InteropServices.Guid("29C44DDF-28D6-4C95-8DEF-A666763F5B70")]
	[System.Runtime.InteropServices.TypeLibType(((System.Int16)(4304)))]
	public interface LNObjectIterator : Interop.cyriRo.II2_Dispatch, System.Collections.IEnumerable {
		
		/// <summary>
		/// Same new-enum mapping as the collections: DispId -4 with the IEnumVARIANT-to-IEnumerator
		/// custom marshaler.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispId(-4)]
		[System.Runtime.InteropServices.TypeLibFunc(((System.Int16)(1)))]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
		new System.Collections.IEnumerator GetEnumerator();
		
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispId(1610809353)]
		void MoveToHead();
		
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispId(1610809354)]
		void MoveToTail();
		
		/// <summary>
		/// Takes no argument, so what it removes depends on the iterator's state on the server when
		/// it is called.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispId(1610809355)]
		void RemoveCurrent();
	}
}
