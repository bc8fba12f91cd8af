/*
 * Declares managed views of dual COM interfaces from the cyriRo type library, so that .NET code
 * can call the COM objects through runtime callable wrappers. ComImport means the runtime creates
 * no implementation here: each call goes either through the vtable, in declaration order, or by
 * DispId through IDispatch. The types link to each other. LNDatabaseObjectProxy.CreateDatabaseKey
 * returns an LNDatabaseKey, whose DatabaseObject leads back to a proxy. LNDataFormCollection hands
 * out LNDataForm items. LNCustomPropertyMap and LNDataFormCollection can also be walked with
 * foreach. Every Guid, DispId and member order must match the server's type library, because the
 * runtime takes them from these declarations.
 */
namespace Interop.cyriRo {
    using System;
    using System.Runtime.InteropServices;
    using System.Security;
    using System.Collections;
    
    
    /// <summary>
    /// Wraps a list of strings held by a COM object; Count, the indexer, Add and Delete all act on
    /// that list inside the server, and nothing is cached on the managed side. TypeLibType 4288 is
    /// FDispatchable, FNonExtensible and FDual from TypeLibTypeFlags, so the interface supports
    /// both vtable and IDispatch calls. With no InterfaceType attribute, ComImport interfaces
    /// default to dual, so the members below start after the IDispatch slots.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("29C44E2D-28D6-4C95-8DEF-A666763F5B70")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4288)))]
    public interface LNDatabaseKey : II2_Dispatch {
        
        /// <summary>
        /// TypeLibFunc 65 combines FRestricted and FHidden, so type library browsers and script
        /// clients do not see this getter. Its DispId sits in a different range from the members
        /// that follow. Keep it first, because vtable slots are assigned in declaration order and
        /// moving it would shift every later call.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743808)]
        int GetpThis {
            [System.Runtime.InteropServices.DispIdAttribute(1610743808)]
            [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(65)))]
            get;
        }
        
        /// <summary>
        /// Read-only; the value comes from the server on each read, so it can change after Add or
        /// Delete.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809344)]
        int Count {
            [System.Runtime.InteropServices.DispIdAttribute(1610809344)]
            get;
        }
        
        /// <summary>
        /// DispId 0 is DISPID_VALUE, which makes this the default member, so late-bound callers can
        /// index the object directly. Strings cross as BSTRs: the marshaler allocates one for the
        /// setter and frees the one the getter returns.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0)]
        string this[[System.Runtime.InteropServices.InAttribute()] int Index] {
            [System.Runtime.InteropServices.DispIdAttribute(0)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            // The In attribute marks the index and value as copy-in only, so the server's changes
            // to them are never copied back.
            [System.Runtime.InteropServices.DispIdAttribute(0)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// Returns the owning proxy as a COM interface; the marshaler wraps it in a runtime
        /// callable wrapper, and the same COM object can come back as the same wrapper.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809347)]
        Interop.cyriRo.LNDatabaseObjectProxy DatabaseObject {
            [System.Runtime.InteropServices.DispIdAttribute(1610809347)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Read-only navigation to a property collection whose members are declared outside this
        /// namespace file.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809348)]
        Interop.cyriRo.LNDatabasePropertyCollection DatabaseProperties {
            [System.Runtime.InteropServices.DispIdAttribute(1610809348)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Appends through the server; the string is marshaled as a BSTR, and a null reference goes
        /// across as a null BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809349)]
        void Add([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Item);
        
        /// <summary>
        /// Takes only an int index. Whether indexing starts at zero or one is decided by the
        /// server, so check it against the indexer before relying on either.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809350)]
        void Delete([System.Runtime.InteropServices.InAttribute()] int Index);
    }
    
    /// <summary>
    /// Proxy for a database object, with the same dispatch flags as LNDatabaseKey. Several of its
    /// properties can be set, so unlike the key list it carries writable state across calls: the
    /// wrapped object, its name, its preferred type and its semantic type.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("29C44E2E-28D6-4C95-8DEF-A666763F5B70")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4288)))]
    public interface LNDatabaseObjectProxy : II2_Dispatch {
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743808)]
        int GetpThis {
            [System.Runtime.InteropServices.DispIdAttribute(1610743808)]
            [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(65)))]
            get;
        }
        
        /// <summary>
        /// Settable, so the proxy can be pointed at a different database object; the new value is
        /// marshaled as an interface pointer, and the server takes its own reference to it.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809344)]
        Interop.cyriRo.DBDatabaseObject DatabaseObject {
            [System.Runtime.InteropServices.DispIdAttribute(1610809344)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(1610809344)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// Read-only collection of property types; it is fetched fresh from the server on each
        /// access.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809346)]
        Interop.cyriRo.LNDatabasePropertyTypeCollection DatabasePropertyTypes {
            [System.Runtime.InteropServices.DispIdAttribute(1610809346)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// The BStr setter passes a copy of the managed string; later changes to the .NET string
        /// are not seen by the server.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809347)]
        string Name {
            [System.Runtime.InteropServices.DispIdAttribute(1610809347)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(1610809347)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// Goes up to the parent proxy. With LNDatabaseKey.DatabaseObject, this gives a path from a
        /// key, to its object proxy, to that proxy's parent.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809349)]
        Interop.cyriRo.LNDatabaseProxy ParentProxy {
            [System.Runtime.InteropServices.DispIdAttribute(1610809349)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Typed as object and marshaled as IDispatch, so callers get no compile-time members on
        /// it. They must either cast it to a known interface or call it late-bound. Any value
        /// assigned must expose IDispatch, or the marshaler rejects it.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809350)]
        object PreferredType {
            [System.Runtime.InteropServices.DispIdAttribute(1610809350)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(1610809350)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
            set;
        }
        
        /// <summary>
        /// Getter and setter share one DispId, as COM property pairs do; they differ only by invoke
        /// kind.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809352)]
        Interop.cyriRo.LNSemanticType SemanticType {
            [System.Runtime.InteropServices.DispIdAttribute(1610809352)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(1610809352)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// Returns a new LNDatabaseKey interface from the server. This is the way from the proxy
        /// into the key list declared above.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809354)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        Interop.cyriRo.LNDatabaseKey CreateDatabaseKey();
    }
    
    /// <summary>
    /// Adds no members beyond LNDatabaseKey; it exists so that the runtime can query for this
    /// second Guid. Flags 4304 are the base value plus FHidden. Each member is redeclared with new,
    /// in the same order as the base. A ComImport interface does not inherit vtable slots from its
    /// parent, so leaving a member out or reordering it would misroute vtable calls.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("29C44FB9-28D6-4C95-8DEF-A666763F5B70")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4304)))]
    public interface LNDatabaseKey2 : LNDatabaseKey {
        
        /// <summary>
        /// The new modifier hides the base member for C# only; both declarations carry the same
        /// DispId, so late-bound calls reach the same server method.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743808)]
        new int GetpThis {
            [System.Runtime.InteropServices.DispIdAttribute(1610743808)]
            [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(65)))]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610809344)]
        new int Count {
            [System.Runtime.InteropServices.DispIdAttribute(1610809344)]
            get;
        }
        
        /// <summary>
        /// Same default-member indexer as the base. Calls made through a variable typed as this
        /// interface bind to this declaration.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0)]
        new string this[[System.Runtime.InteropServices.InAttribute()] int Index] {
            [System.Runtime.InteropServices.DispIdAttribute(0)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(0)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610809347)]
        new Interop.cyriRo.LNDatabaseObjectProxy DatabaseObject {
            [System.Runtime.InteropServices.DispIdAttribute(1610809347)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610809348)]
        new Interop.cyriRo.LNDatabasePropertyCollection DatabaseProperties {
            [System.Runtime.InteropServices.DispIdAttribute(1610809348)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// The redeclared methods keep the base DispIds and BStr marshaling exactly, so either
        /// interface reaches the same server operation.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809349)]
        new void Add([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Item);
        
        [System.Runtime.InteropServices.DispIdAttribute(1610809350)]
        new void Delete([System.Runtime.InteropServices.InAttribute()] int Index);
    }
    
    /// <summary>
    /// Second-Guid variant of LNDatabaseObjectProxy, marked hidden like LNDatabaseKey2. It repeats
    /// every base member in order so that its vtable layout matches the base one slot for slot.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("29C44FBA-28D6-4C95-8DEF-A666763F5B70")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4304)))]
    public interface LNDatabaseObjectProxy2 : LNDatabaseObjectProxy {
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743808)]
        new int GetpThis {
            [System.Runtime.InteropServices.DispIdAttribute(1610743808)]
            [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(65)))]
            get;
        }
        
        /// <summary>
        /// Still settable, matching the base declaration, so assigning through either interface
        /// type updates the same server state.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809344)]
        new Interop.cyriRo.DBDatabaseObject DatabaseObject {
            [System.Runtime.InteropServices.DispIdAttribute(1610809344)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(1610809344)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610809346)]
        new Interop.cyriRo.LNDatabasePropertyTypeCollection DatabasePropertyTypes {
            [System.Runtime.InteropServices.DispIdAttribute(1610809346)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610809347)]
        new string Name {
            [System.Runtime.InteropServices.DispIdAttribute(1610809347)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(1610809347)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610809349)]
        new Interop.cyriRo.LNDatabaseProxy ParentProxy {
            [System.Runtime.InteropServices.DispIdAttribute(1610809349)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610809350)]
        new object PreferredType {
            [System.Runtime.InteropServices.DispIdAttribute(1610809350)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(1610809350)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
            set;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610809352)]
        new Interop.cyriRo.LNSemanticType SemanticType {
            [System.Runtime.InteropServices.DispIdAttribute(1610809352)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(1610809352)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// Returns the base LNDatabaseKey type rather than LNDatabaseKey2. To reach the second
        /// interface, callers must cast the result, which makes the runtime query the COM object
        /// for that Guid.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809354)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        new Interop.cyriRo.LNDatabaseKey CreateDatabaseKey();
    }

    ///This interface is derived from a Dual interface
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("29C44E2B-28D6-4C95-8DEF-A666763F5B70")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4288)))]
    public interface LNCorner : LNPositionedItem {

        /// <summary>
        /// LNCorner extends LNPositionedItem, but as a ComImport interface it gets no slots from
        /// it. It therefore lists the positioned-item members first, then its own members, whose
        /// DispIds start at 1610874880, a separate range. The hidden, restricted GetpThis comes
        /// first, as in the other interfaces here.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743808)]
        int GetpThis {
            [System.Runtime.InteropServices.DispIdAttribute(1610743808)]
            [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(65)))]
            get;
        }

        /// <summary>
        /// Next and Previous return LNPositionedItem, not LNCorner. A caller walking the chain must
        /// cast each item it gets, and a cast fails if the COM object does not support the
        /// requested interface.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809344)]
        Interop.cyriRo.LNPositionedItem Next {
            [System.Runtime.InteropServices.DispIdAttribute(1610809344)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// Both values are enum types declared elsewhere in the namespace; they are passed as plain
        /// integers, with no MarshalAs.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809345)]
        Interop.cyriRo.PositionedItemMask PositionedItemMask {
            [System.Runtime.InteropServices.DispIdAttribute(1610809345)]
            get;
        }

        [System.Runtime.InteropServices.DispIdAttribute(1610809346)]
        Interop.cyriRo.PositionedItemType PositionedItemType {
            [System.Runtime.InteropServices.DispIdAttribute(1610809346)]
            get;
        }

        [System.Runtime.InteropServices.DispIdAttribute(1610809347)]
        Interop.cyriRo.LNPositionedItem Previous {
            [System.Runtime.InteropServices.DispIdAttribute(1610809347)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// VariantBool marshaling turns the COM VARIANT_BOOL, where -1 is true and 0 is false, into
        /// a .NET bool.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610874880)]
        bool CanSelect {
            [System.Runtime.InteropServices.DispIdAttribute(1610874880)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VariantBool)]
            get;
        }

        /// <summary>
        /// Read-only link to the connection this corner belongs to, returned as an interface
        /// wrapper.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610874881)]
        Interop.cyriRo.LNConnection Connection {
            [System.Runtime.InteropServices.DispIdAttribute(1610874881)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// Writable selection flag, marshaled both ways as VARIANT_BOOL. Whether a write succeeds
        /// when CanSelect is false is decided by the server.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610874882)]
        bool Selected {
            [System.Runtime.InteropServices.DispIdAttribute(1610874882)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VariantBool)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(1610874882)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VariantBool)]
            set;
        }

        /// <summary>
        /// Read-only here; this interface declares nothing that sets visibility directly.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610874884)]
        bool Visible {
            [System.Runtime.InteropServices.DispIdAttribute(1610874884)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VariantBool)]
            get;
        }
        
        /// <summary>
        /// X, Y and Z each have a getter and setter on one DispId; each set is a separate call to
        /// the server.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610874885)]
        int X {
            [System.Runtime.InteropServices.DispIdAttribute(1610874885)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(1610874885)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610874887)]
        int Y {
            [System.Runtime.InteropServices.DispIdAttribute(1610874887)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(1610874887)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }

        /// <summary>
        /// Z has a setter but is not a parameter of Move below, so Move cannot change it.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610874889)]
        int Z {
            [System.Runtime.InteropServices.DispIdAttribute(1610874889)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(1610874889)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }
        /// <summary>
        /// Moves X and Y in one call, where setting the properties separately would take two.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610874891)]
        void Move([System.Runtime.InteropServices.InAttribute()] int X, [System.Runtime.InteropServices.InAttribute()] int Y);
    }

    ///This interface is derived from a Dual interface
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("29C44FE4-28D6-4C95-8DEF-A666763F5B70")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4288)))]
    public interface LNCustomPropertyMap : II2_Dispatch, System.Collections.IEnumerable {
        
        /// <summary>
        /// Property map keyed by strings. It can be walked with foreach, or by calling the
        /// parameterless key methods below. Because those methods take no arguments and return
        /// nothing, any effect they have is on state inside the COM object, which is then read back
        /// through CurrentKey and AtLastKey.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743808)]
        int GetpThis {
            [System.Runtime.InteropServices.DispIdAttribute(1610743808)]
            [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(65)))]
            get;
        }
        
        /// <summary>
        /// DispId -4 is DISPID_NEWENUM. The EnumeratorToEnumVariantMarshaler wraps the server's
        /// IEnumVARIANT as an IEnumerator, and TypeLibFunc 1 marks the method as restricted. The
        /// new modifier replaces IEnumerable.GetEnumerator, so foreach uses this marshaled
        /// enumerator.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(-4)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, Cus" +
            "tomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a" +
            "")]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(1)))]
        new System.Collections.IEnumerator GetEnumerator();
        
        /// <summary>
        /// Read-only flag from the server, marshaled as VARIANT_BOOL.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809345)]
        bool AtLastKey {
            [System.Runtime.InteropServices.DispIdAttribute(1610809345)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VariantBool)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610809346)]
        string CurrentKey {
            [System.Runtime.InteropServices.DispIdAttribute(1610809346)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// Removes an entry by its key string; whether an unknown key raises an error depends on
        /// the server's HRESULT, which the runtime turns into an exception.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809347)]
        void DeleteKey([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Property);
        
        /// <summary>
        /// Takes no input and returns nothing, so its result can only be seen through CurrentKey or
        /// AtLastKey.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809348)]
        void FirstKey();
        
        /// <summary>
        /// The value comes back through an out VARIANT, marshaled as Struct, so it can be any
        /// VARIANT-compatible .NET type, or null for VT_EMPTY. The bool return has no MarshalAs
        /// attribute, so it uses the COM interop default, VARIANT_BOOL.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809349)]
        bool GetValue([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Property, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] out object Value);
        
        [System.Runtime.InteropServices.DispIdAttribute(1610809350)]
        void NextKey();
        
        /// <summary>
        /// The value is passed as a VARIANT built from the managed object. Any type the marshaler
        /// cannot convert to a VARIANT throws before the call reaches the server.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809351)]
        void SetValue([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Property, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Value);
    }

    ///This interface is derived from a Dual interface
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("29C44FC0-28D6-4C95-8DEF-A666763F5B70")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4288)))]
    public interface LNDataForm : II2_Dispatch {
        
        /// <summary>
        /// Read-only description of a data form. Every property is a BSTR getter, and no setters
        /// are declared, so this interface offers no way to change a form.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743808)]
        int GetpThis {
            [System.Runtime.InteropServices.DispIdAttribute(1610743808)]
            [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(65)))]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610809344)]
        string Description {
            [System.Runtime.InteropServices.DispIdAttribute(1610809344)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// The Guid comes back as a string, not a System.Guid; callers must parse it themselves if
        /// they need a Guid value.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809345)]
        string Guid {
            [System.Runtime.InteropServices.DispIdAttribute(1610809345)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
        }

        [System.Runtime.InteropServices.DispIdAttribute(1610809346)]
        string Name {
            [System.Runtime.InteropServices.DispIdAttribute(1610809346)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// Equality is decided by the server, which receives the other form as an interface
        /// pointer. Comparing two runtime callable wrappers with == in .NET would test something
        /// different.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809347)]
        bool EqualTo([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Interop.cyriRo.LNDataForm DataForm);
    }
    
    ///This interface is derived from a Dual interface
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("29C44FC1-28D6-4C95-8DEF-A666763F5B70")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4288)))]
    public interface LNDataFormCollection : II2_Dispatch, System.Collections.IEnumerable {
        
        /// <summary>
        /// Read-only collection of LNDataForm items, offering Count, a default indexer, foreach and
        /// lookup by name.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743808)]
        int GetpThis {
            [System.Runtime.InteropServices.DispIdAttribute(1610743808)]
            [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(65)))]
            get;
        }
        
        /// <summary>
        /// Read from the server on each access, like the other Count properties here.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809344)]
        int Count {
            [System.Runtime.InteropServices.DispIdAttribute(1610809344)]
            get;
        }
        
        /// <summary>
        /// Default member, DispId 0, with a getter only; items cannot be replaced through this
        /// collection.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0)]
        Interop.cyriRo.LNDataForm this[[System.Runtime.InteropServices.InAttribute()] int Index] {
            [System.Runtime.InteropServices.DispIdAttribute(0)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Same DISPID_NEWENUM and custom marshaler pattern as LNCustomPropertyMap, so foreach over
        /// the collection enumerates the server's items through IEnumVARIANT.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(-4)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, Cus" +
            "tomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a" +
            "")]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(1)))]
        new System.Collections.IEnumerator GetEnumerator();
        
        /// <summary>
        /// Looks up a form by its name string, passed as a BSTR. What comes back when no name
        /// matches, a null reference or a COM error, is decided by the server.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809347)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        Interop.cyriRo.LNDataForm Find([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name);
    }
}
