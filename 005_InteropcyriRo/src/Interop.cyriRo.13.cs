#pragma warning disable 1591

namespace Interop.cyriRo
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// LNPaletteBar Interface
    /// </summary>
    [TypeLibType(((short)(4288)))]
    [Guid("29C44FA0-28D6-4C95-8DEF-A666763F5B70")]
    [ComImport()]
    public interface LNPaletteBar : II2_Dispatch
    {
        
        /// <summary>
        /// Each interface declares GetpThis first with the same DispId. With no InterfaceType
        /// attribute, a ComImport interface is treated as dual, so the member order here fixes the
        /// vtable slots; moving or dropping a member would make later calls reach the wrong native
        /// function.
        /// </summary>
        [DispId(1610743808)]
        int GetpThis
        {
            [DispId(1610743808)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [TypeLibFunc(((short)(65)))]
            get;
        }
        
        /// <summary>
        /// The getter and setter share one DispId, as COM property get and put do, and the value
        /// crosses as a BSTR in both directions.
        /// </summary>
        [DispId(1610809344)]
        string CurrentPaletteName
        {
            [DispId(1610809344)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [DispId(1610809344)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: MarshalAs(UnmanagedType.BStr)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Only a getter is declared, so this value can be read but not assigned. SplitterPosition
        /// below can be set, but nothing here ties it to this maximum; any bound between the two is
        /// kept by the COM object.
        /// </summary>
        [DispId(1610809346)]
        int MaxVisibleSplitterPosition
        {
            [DispId(1610809346)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        [DispId(1610809347)]
        int SplitterPosition
        {
            [DispId(1610809347)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(1610809347)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// With no MarshalAs, a bool in a COM interface member marshals as VARIANT_BOOL in both the
        /// getter and the setter.
        /// </summary>
        [DispId(1610809349)]
        bool Visible
        {
            [DispId(1610809349)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(1610809349)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
    }
    
    /// <summary>
    /// LNPaletteBarCollection Interface
    /// </summary>
    [TypeLibType(((short)(4288)))]
    [Guid("29C44F9F-28D6-4C95-8DEF-A666763F5B70")]
    [ComImport()]
    public interface LNPaletteBarCollection : II2_Dispatch
    {
        
        [DispId(1610743808)]
        int GetpThis
        {
            [DispId(1610743808)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [TypeLibFunc(((short)(65)))]
            get;
        }
        
        /// <summary>
        /// Count is fetched from the COM object on every read and is not cached in the wrapper.
        /// </summary>
        [DispId(1610809344)]
        int Count
        {
            [DispId(1610809344)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// DispId 0 is the COM default member, so late-bound clients can index the collection
        /// directly. Which number the first item has is set by the COM object, not by this
        /// declaration.
        /// </summary>
        [DispId(0)]
        LNPaletteBar this[[In()] int Index]
        {
            [DispId(0)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
    }
    
    /// <summary>
    /// LNPaletteCollection Interface
    /// </summary>
    [TypeLibType(((short)(4288)))]
    [Guid("29C44E5E-28D6-4C95-8DEF-A666763F5B70")]
    [ComImport()]
    public interface LNPaletteCollection : II2_Dispatch, System.Collections.IEnumerable
    {
        
        [DispId(1610743808)]
        int GetpThis
        {
            [DispId(1610743808)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [TypeLibFunc(((short)(65)))]
            get;
        }
        
        [DispId(1610809344)]
        int Count
        {
            [DispId(1610809344)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        [DispId(0)]
        LNPalette this[[In()] int Index]
        {
            [DispId(0)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// DispId -4 is the standard new-enumerator member. The custom marshaler turns the returned
        /// IEnumVARIANT into an IEnumerator, which is what lets foreach run over
        /// LNPaletteCollection.
        /// </summary>
        [TypeLibFunc(((short)(1)))]
        [DispId(-4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshale" +
            "r, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11" +
            "d50a3a")]
        System.Collections.IEnumerator GetEnumerator();
        
        /// <summary>
        /// SpecialName keeps get_Index callable as an ordinary method that takes a name, because C#
        /// has no named indexed properties. It returns an int position for the palette called Name.
        /// </summary>
        [DispId(1610809347)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName()]
        int get_Index([In()] [MarshalAs(UnmanagedType.BStr)] string Name);
        
        /// <summary>
        /// Add returns the newly created LNPalette, so a caller can work with it without a
        /// follow-up Find.
        /// </summary>
        [DispId(1610809348)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNPalette Add([In()] [MarshalAs(UnmanagedType.BStr)] string Name);
        
        /// <summary>
        /// Find and get_Index both look up by name, but Find returns the palette interface itself
        /// instead of its position.
        /// </summary>
        [DispId(1610809349)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNPalette Find([In()] [MarshalAs(UnmanagedType.BStr)] string Name);
        
        /// <summary>
        /// Reordering is done by the COM object, and this declaration passes both positions through
        /// without any managed-side check.
        /// </summary>
        [DispId(1610809350)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void MoveItem([In()] int FromPosition, [In()] int ToPosition);
    }
    
    /// <summary>
    /// LNPaletteEntityTypeEntryCollection Interface
    /// </summary>
    [TypeLibType(((short)(4288)))]
    [Guid("29C44E5F-28D6-4C95-8DEF-A666763F5B70")]
    [ComImport()]
    public interface LNPaletteEntityTypeEntryCollection : II2_Dispatch, System.Collections.IEnumerable
    {
        
        [DispId(1610743808)]
        int GetpThis
        {
            [DispId(1610743808)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [TypeLibFunc(((short)(65)))]
            get;
        }
        
        [DispId(1610809344)]
        int Count
        {
            [DispId(1610809344)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        [DispId(0)]
        LNEntityTypeEntry this[[In()] int Index]
        {
            [DispId(0)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        [TypeLibFunc(((short)(1)))]
        [DispId(-4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshale" +
            "r, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11" +
            "d50a3a")]
        System.Collections.IEnumerator GetEnumerator();
        
        [DispId(1610809347)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName()]
        int get_Index([In()] [MarshalAs(UnmanagedType.BStr)] string Name);
        
        /// <summary>
        /// Unlike LNPaletteCollection.Add, this Add takes an existing LNEntityType and returns
        /// nothing. The LNEntityTypeEntry that wraps it has to be fetched afterwards with Find or
        /// the indexer.
        /// </summary>
        [DispId(1610809348)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Add([In()] [MarshalAs(UnmanagedType.Interface)] LNEntityType Item);
        
        [DispId(1610809349)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNEntityTypeEntry Find([In()] [MarshalAs(UnmanagedType.BStr)] string Name);
        
        [DispId(1610809350)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void MoveItem([In()] int FromPosition, [In()] int ToPosition);
        
        /// <summary>
        /// Removal is by position only, so removing by name takes a get_Index call first.
        /// </summary>
        [DispId(1610809351)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Remove([In()] int Index);
    }
    
    /// <summary>
    /// LNPaletteLinkTypeEntryCollection Interface
    /// </summary>
    [TypeLibType(((short)(4288)))]
    [Guid("29C44F2E-28D6-4C95-8DEF-A666763F5B70")]
    [ComImport()]
    public interface LNPaletteLinkTypeEntryCollection : II2_Dispatch, System.Collections.IEnumerable
    {
        
        [DispId(1610743808)]
        int GetpThis
        {
            [DispId(1610743808)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [TypeLibFunc(((short)(65)))]
            get;
        }
        
        [DispId(1610809344)]
        int Count
        {
            [DispId(1610809344)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        [DispId(0)]
        LNLinkTypeEntry this[[In()] int Index]
        {
            [DispId(0)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        [TypeLibFunc(((short)(1)))]
        [DispId(-4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshale" +
            "r, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11" +
            "d50a3a")]
        System.Collections.IEnumerator GetEnumerator();
        
        [DispId(1610809347)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName()]
        int get_Index([In()] [MarshalAs(UnmanagedType.BStr)] string Name);
        
        /// <summary>
        /// Mirrors the entity-type collection: an LNLinkType goes in, and LNLinkTypeEntry objects
        /// come back from the indexer and from Find.
        /// </summary>
        [DispId(1610809348)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Add([In()] [MarshalAs(UnmanagedType.Interface)] LNLinkType Item);
        
        [DispId(1610809349)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNLinkTypeEntry Find([In()] [MarshalAs(UnmanagedType.BStr)] string Name);
        
        [DispId(1610809350)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void MoveItem([In()] int FromPosition, [In()] int ToPosition);
        
        [DispId(1610809351)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Remove([In()] int Index);
    }
    
    /// <summary>
    /// LNPositionedItem Interface
    /// </summary>
    [TypeLibType(((short)(4288)))]
    [Guid("29C44F50-28D6-4C95-8DEF-A666763F5B70")]
    [ComImport()]
    public interface LNPositionedItem : II2_Dispatch
    {
        
        [DispId(1610743808)]
        int GetpThis
        {
            [DispId(1610743808)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [TypeLibFunc(((short)(65)))]
            get;
        }
        
        /// <summary>
        /// Next and Previous return the same interface type, so items form a chain that can be
        /// walked in either direction. What is returned past either end is decided by the COM
        /// object.
        /// </summary>
        [DispId(1610809344)]
        LNPositionedItem Next
        {
            [DispId(1610809344)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Both enum-typed properties cross as their underlying integer and need no MarshalAs.
        /// </summary>
        [DispId(1610809345)]
        PositionedItemMask PositionedItemMask
        {
            [DispId(1610809345)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        [DispId(1610809346)]
        PositionedItemType PositionedItemType
        {
            [DispId(1610809346)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        [DispId(1610809347)]
        LNPositionedItem Previous
        {
            [DispId(1610809347)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
    }
    
    /// <summary>
    /// LNPositionedItemIterator Interface
    /// </summary>
    [TypeLibType(((short)(4288)))]
    [Guid("29C44F2B-28D6-4C95-8DEF-A666763F5B70")]
    [ComImport()]
    public interface LNPositionedItemIterator : II2_Dispatch, System.Collections.IEnumerable
    {
        
        [DispId(1610743808)]
        int GetpThis
        {
            [DispId(1610743808)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [TypeLibFunc(((short)(65)))]
            get;
        }
        
        /// <summary>
        /// Besides foreach through this enumerator, the iterator exposes its own cursor: MoveFirst,
        /// MoveNext, AtLast and Current act on the position the COM object keeps for this iterator.
        /// </summary>
        [TypeLibFunc(((short)(1)))]
        [DispId(-4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshale" +
            "r, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11" +
            "d50a3a")]
        System.Collections.IEnumerator GetEnumerator();
        
        /// <summary>
        /// AtLast is the only end test this interface offers, so a manual loop checks it around its
        /// MoveNext calls.
        /// </summary>
        [DispId(1610809345)]
        bool AtLast
        {
            [DispId(1610809345)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        [DispId(1610809346)]
        LNPositionedItem Current
        {
            [DispId(1610809346)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Duplicate yields a new iterator interface; whether it starts at this iterator's current
        /// position is up to the COM object.
        /// </summary>
        [DispId(1610809347)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LNPositionedItemIterator Duplicate();
        
        /// <summary>
        /// MoveFirst and MoveNext return nothing, and the item reached is read afterwards from
        /// Current.
        /// </summary>
        [DispId(1610809348)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void MoveFirst();
        
        [DispId(1610809349)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void MoveNext();
    }
}

#pragma warning restore 1591
