/*
 * Declares the managed view of a COM chart object: chart-wide settings read and written as
 * properties, item iterators filtered by a selection mask and an id, factories for items and
 * styles, lookups by id, identity, key or position, property dialogs, and file load and save. No
 * member has a body; every accessor and method is InternalCall with a DispId, so each call goes
 * straight into the COM server. No InterfaceType is given, so the interface is dual, and
 * early-bound calls use vtable slots in the order the members are declared here. Reordering,
 * inserting or removing a member therefore shifts every later slot.
 */
namespace Interop.cyriRo {
    using System;
    
    
    /// <summary>
    ///LNChart4 Interface
    ///</summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4288)))]
    [System.Runtime.InteropServices.GuidAttribute("29C4FF83-28D6-4C95-8DEF-A666763F5B70")]
    public interface LNChart4 : LNChart3 {
        
        /// <summary>
        /// Read-only int that opens the first DispId block at 1610743808. The blocks that follow
        /// start at 1610809344, 1610874880, 1610940416 and 1611005952, each exactly 65536 above the
        /// one before (1610809344 - 1610743808 = 65536). A member must stay inside its block and in
        /// its place, because its DispId serves late-bound callers and its position fixes its
        /// vtable slot for early-bound ones.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743808)]
        int GetpThis {
            // This getter is the only accessor in the interface with TypeLibFuncAttribute. That
            // attribute records the type library's function flags as metadata for tools and leaves
            // the call path unchanged, so its value is carried as it stands.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610743808)]
            [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(65)))]
            get;
        }
        
        /// <summary>
        /// The second and largest block starts here at 1610809344. Its properties are declared in
        /// alphabetical order of name, followed by its methods, also alphabetical, and the DispIds
        /// rise along that order. The getter returns the collection as a COM interface pointer,
        /// which reaches managed code as a runtime-callable wrapper. That wrapper holds a reference
        /// on the server object until it is released or collected.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809344)]
        LNAnalysisAttributeClassCollection AnalysisAttributeClasses {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809344)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Read-only collection fetched the same way as AnalysisAttributeClasses, one DispId
        /// higher. There is no setter, so assigning to this property does not compile.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809345)]
        LNAttributeClassCollection AttributeClasses {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809345)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Read-write font object, and the first property here with a setter. Both accessors share
        /// DispId 1610809346, and the next member, BackColour, sits at 1610809348. The same rule
        /// holds throughout this file: a member with a setter is followed by an ID two higher,
        /// while read-only members and methods step by one.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809346)]
        LNFont AttributeStyle {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809346)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
            // The setter sends the caller's LNFont in one direction only ([In]) as an interface
            // pointer. The font's type is the same one DefaultAttributeFont uses.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809346)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// Colour kept as a plain 32-bit int with no conversion on either side, so the server's
        /// packing of the value passes through unchanged. Any conversion to or from a managed
        /// colour type is left to the caller. IsBackColourFilled is a separate bool.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809348)]
        int BackColour {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809348)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809348)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// A bool crosses a COM interface as a 16-bit VARIANT_BOOL by default. The runtime converts
        /// true and false in both directions, and this holds for every bool property and parameter
        /// in this interface.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809350)]
        bool BlankLinkLabels {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809350)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809350)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// The only parameterized property kept as a C# indexer. IndexerName makes its metadata
        /// name Boxes, so C# code writes chart[mask, id] while late-bound callers see Boxes. The
        /// sibling getters such as get_Circles and get_Links take the same (ChartItemSelectionMask,
        /// int) pair but remain SpecialName methods. C# requires every indexer in a type to share
        /// one name and forbids two indexers with the same parameter list, so only one of them can
        /// be an indexer.
        /// </summary>
        [System.Runtime.CompilerServices.IndexerNameAttribute("Boxes")]
        [System.Runtime.InteropServices.DispIdAttribute(1610809352)]
        LNBoxIterator this[[System.Runtime.InteropServices.In()] ChartItemSelectionMask SelMask, [System.Runtime.InteropServices.In()] int Id] {
            // Get-only. The selection mask goes in as its underlying integer value, Id goes in as
            // an unchanged int, and the result comes back as an LNBoxIterator interface pointer.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809352)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Read-only int. ChartHeight, ChartWidth, ChartMinX and ChartMinY are all get-only, so
        /// this interface can read these four values but never set them.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809353)]
        int ChartHeight {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809353)]
            get;
        }
        
        /// <summary>
        /// Declared as a method because C# cannot declare a named property that takes parameters.
        /// The SpecialName flag and get_ prefix follow property-accessor naming, and C# code calls
        /// it as get_ChartItems(mask, id). It takes the same mask-and-id pair as the Boxes indexer
        /// but returns the broader LNChartItemIterator type.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispIdAttribute(1610809354)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNChartItemIterator get_ChartItems([System.Runtime.InteropServices.In()] ChartItemSelectionMask SelMask, [System.Runtime.InteropServices.In()] int Id);
        
        /// <summary>
        /// Read-only int with no setter; it is declared between get_ChartItems and ChartMinY only
        /// because of the alphabetical order of the block.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809355)]
        int ChartMinX {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809355)]
            get;
        }
        
        /// <summary>
        /// Read-only int, one DispId above ChartMinX.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809356)]
        int ChartMinY {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809356)]
            get;
        }
        
        /// <summary>
        /// Read-only int. It follows ChartMinY alphabetically, which is why ChartWidth is not
        /// declared next to ChartHeight.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809357)]
        int ChartWidth {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809357)]
            get;
        }
        
        /// <summary>
        /// Parameterized getter with the same shape as get_ChartItems, returning LNCircleIterator.
        /// Circles created through CreateCircle are of type LNCircle, a different type from this
        /// iterator.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispIdAttribute(1610809358)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNCircleIterator get_Circles([System.Runtime.InteropServices.In()] ChartItemSelectionMask SelMask, [System.Runtime.InteropServices.In()] int Id);
        
        /// <summary>
        /// Read-only object returned as an interface pointer. Because Commands sorts before
        /// CommandState in the block's order, it takes DispId 1610809359 and CommandState takes
        /// 1610809360.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809359)]
        LNCommands Commands {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809359)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Read-only int handed over unchanged; this interface gives its bits no meaning.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809360)]
        int CommandState {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809360)]
            get;
        }
        
        /// <summary>
        /// Unlike the other item iterators in this interface, Connections takes no selection mask
        /// or id. It is therefore a plain read-only property rather than a get_ method.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809361)]
        LNConnectionIterator Connections {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809361)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Read-write bool, separate from the ShowCoverSheet method further down. Setting this
        /// property calls no method and only writes the flag through the setter's DispId.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809362)]
        bool CoverSheetShowOnOpen {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809362)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809362)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// First of ten read-write Current…Style properties: box, circle, connection, event, icon,
        /// label, link, OLE item, text block and theme. They sit at even DispIds from 1610809364 to
        /// 1610809382. A value read here has the same type that CreateBox takes as its Style
        /// argument and that CreateBoxStyle returns.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809364)]
        LNBoxStyle CurrentBoxStyle {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809364)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
            // The setter passes the style in as an interface pointer. The nine other Current…Style
            // setters below use the same two attributes, In and MarshalAs(Interface).
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809364)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// LNCircleStyle property. Its type matches CreateCircle's Style argument and
        /// CreateCircleStyle's result.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809366)]
        LNCircleStyle CurrentCircleStyle {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809366)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809366)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// LNConnectionStyle property. CreateConnectionStyle returns this type, but no method in
        /// this interface takes it as an argument, unlike the other style types here.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809368)]
        LNConnectionStyle CurrentConnectionStyle {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809368)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809368)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// LNEventStyle property. Its type matches CreateEvent's Style argument and
        /// CreateEventStyle's result.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809370)]
        LNEventStyle CurrentEventStyle {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809370)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809370)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// LNIconStyle property. Its type matches CreateIcon's Style argument and CreateIconStyle's
        /// result.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809372)]
        LNIconStyle CurrentIconStyle {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809372)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809372)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// LNLabelStyle property. Its type matches CreateLabel's Style argument and
        /// CreateLabelStyle's result.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809374)]
        LNLabelStyle CurrentLabelStyle {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809374)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809374)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// LNLinkStyle property. Its type is the Style argument of both CreateLink and
        /// CreateTimeableLink, and the result of CreateLinkStyle.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809376)]
        LNLinkStyle CurrentLinkStyle {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809376)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809376)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// LNOleItemStyle property. Its type is the Style argument of both CreateOleItemFromPath
        /// and CreateOleItemFromProgID.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809378)]
        LNOleItemStyle CurrentOleItemStyle {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809378)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809378)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// LNTextBlockStyle property. Its type matches CreateTextBlock's Style argument and
        /// CreateTextBlockStyle's result.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809380)]
        LNTextBlockStyle CurrentTextBlockStyle {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809380)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809380)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// Last of the ten style properties, at 1610809382. Its setter's slot is followed by
        /// get_CurrentUserPalette at 1610809384.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809382)]
        LNThemeStyle CurrentThemeStyle {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809382)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809382)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// Read half of a parameterized property. It and set_CurrentUserPalette share DispId
        /// 1610809384, as the two accessors of one property do. ItemType chooses which item type's
        /// value is read, and the int result comes back unchanged.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispIdAttribute(1610809384)]
        int get_CurrentUserPalette([System.Runtime.InteropServices.In()] ChartItemTypeMask ItemType);
        
        /// <summary>
        /// Write half. In COM a property put always takes its new value last, after the index
        /// arguments, which is why RetVal is the second parameter. For example,
        /// set_CurrentUserPalette(type, 3) writes 3 for that type, and a later
        /// get_CurrentUserPalette(type) reads it back through the same DispId.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispIdAttribute(1610809384)]
        void set_CurrentUserPalette([System.Runtime.InteropServices.In()] ChartItemTypeMask ItemType, [System.Runtime.InteropServices.In()] int RetVal);
        
        /// <summary>
        /// Read-only map object returned as an interface pointer; any changes go through the object
        /// itself.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809386)]
        LNCustomPropertyMap CustomProperties {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809386)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Indexed read of one database proxy. Index is passed as an unchanged int, and its base
        /// and valid range are set by the server. The result has the same type that AddDatabase
        /// returns, and DeleteDatabase takes the same kind of int Index.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispIdAttribute(1610809387)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNDatabaseProxy get_Database([System.Runtime.InteropServices.In()] int Index);
        
        /// <summary>
        /// Read-only int sitting right after get_Database in DispId order. It is the only count
        /// property in this interface.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809388)]
        int DatabaseCount {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809388)]
            get;
        }
        
        /// <summary>
        /// Takes an int X and returns a DateTime, the reverse shape of get_PositionAtDateTime. On
        /// the way back the COM DATE, a double count of days, is converted by the runtime into a
        /// DateTime. The result therefore carries no DateTimeKind, and its precision is that of the
        /// double.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispIdAttribute(1610809389)]
        System.DateTime get_DateTimeAtPosition([System.Runtime.InteropServices.In()] int X);
        
        /// <summary>
        /// Read-only collection of formats, returned as an interface pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809390)]
        LNDateTimeFormatCollection DateTimeFormats {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809390)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Read-write font, of the same LNFont type as AttributeStyle. Both accessors share DispId
        /// 1610809391, and the next member steps two higher to 1610809393.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809391)]
        LNFont DefaultAttributeFont {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809391)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809391)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// Read-write ChartPropertyPage value. It is the same enum that EditChartProperties takes
        /// for its Pages and FocusPage arguments, and it crosses COM as its underlying integer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809393)]
        ChartPropertyPage DefaultChartPropPages {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809393)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809393)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// Read-write ChartItemPropertyPage value. EditChartItemProperties, EditItemProperties,
        /// EditSelectionProperties and EditDefaultStyles all take this enum for Pages and
        /// FocusPage.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809395)]
        ChartItemPropertyPage DefaultCIPropPages {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809395)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809395)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// Untyped date held as a VARIANT (UnmanagedType.Struct). The runtime maps the managed
        /// object to a variant by its type: a DateTime becomes VT_DATE, a boxed int becomes VT_I4,
        /// and null becomes an empty variant. On a read the object returned carries whatever
        /// variant type the server put there, so its runtime type must be checked before casting.
        /// DefaultDateTimeForNewChart, by contrast, is typed as DateTime.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809397)]
        object DefaultDate {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809397)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809397)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            set;
        }
        
        /// <summary>
        /// Read-write, typed as DateTime instead of object, so the runtime converts through COM
        /// DATE in both directions. Like every DateTime here, it drops DateTimeKind.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809399)]
        System.DateTime DefaultDateTimeForNewChart {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809399)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809399)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// Read-write double passed through as 8 bytes, with no range check on the managed side.
        /// UseDefaultLinkSpacingWhenDragging is a separate bool.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809401)]
        double DefaultLinkSpacing {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809401)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809401)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// Read-write ChartItemPropertyPage value. It uses the same enum as DefaultCIPropPages and
        /// EditDefaultStyles.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809403)]
        ChartItemPropertyPage DefaultStylePropPages {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809403)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809403)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// Read-write double, passed unchanged in both directions.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809405)]
        double DefaultTickRate {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809405)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809405)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// Parameterized getter that returns an LNEndIterator. CreateLink and TransferLink take
        /// LNEnd arguments, the type such an iterator is named for.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispIdAttribute(1610809407)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNEndIterator get_Ends([System.Runtime.InteropServices.In()] ChartItemSelectionMask SelMask, [System.Runtime.InteropServices.In()] int Id);
        
        /// <summary>
        /// Parameterized getter with the same mask-and-id pair, returning an entity iterator.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispIdAttribute(1610809408)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNEntityIterator get_Entities([System.Runtime.InteropServices.In()] ChartItemSelectionMask SelMask, [System.Runtime.InteropServices.In()] int Id);
        
        /// <summary>
        /// Read-only collection of entity types, returned as an interface pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809409)]
        LNEntityTypeCollection EntityTypes {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809409)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Parameterized getter returning an event iterator. Single events come from CreateEvent as
        /// LNEvent.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispIdAttribute(1610809410)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNEventIterator get_Events([System.Runtime.InteropServices.In()] ChartItemSelectionMask SelMask, [System.Runtime.InteropServices.In()] int Id);
        
        /// <summary>
        /// Read-only string marshaled as a BSTR. The marshaler copies the returned BSTR into a
        /// managed string and then frees the BSTR, so the caller never handles it.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809411)]
        string Filename {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809411)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// Read-only LNPositionedItem. LastItem and the three get_FirstItem…Position methods return
        /// the same type.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809412)]
        LNPositionedItem FirstItem {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809412)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Takes a single int X, the same kind of value get_DateTimeAtPosition takes, and returns
        /// an LNPositionedItem interface pointer.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispIdAttribute(1610809413)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNPositionedItem get_FirstItemAtPosition([System.Runtime.InteropServices.In()] int X);
        
        /// <summary>
        /// Same shape as get_FirstItemAtPosition, at the next DispId, 1610809414.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispIdAttribute(1610809414)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNPositionedItem get_FirstItemLeftOfPosition([System.Runtime.InteropServices.In()] int X);
        
        /// <summary>
        /// Same shape again, at 1610809415. The three position lookups differ only in DispId, and
        /// each sits at its own vtable slot.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispIdAttribute(1610809415)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNPositionedItem get_FirstItemRightOfPosition([System.Runtime.InteropServices.In()] int X);
        
        /// <summary>
        /// Read-only CStringCollection. GradeOne, GradeThree and GradeTwo are declared in
        /// alphabetical order, not numeric order, and hold DispIds 1610809416, 417 and 418 in that
        /// order. Because slot order follows declaration order, moving GradeTwo ahead of GradeThree
        /// would swap their early-bound slots.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809416)]
        CStringCollection GradeOne {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809416)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Read-only string collection whose DispId is one below GradeTwo's, following the
        /// alphabetical order described above.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809417)]
        CStringCollection GradeThree {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809417)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Read-only string collection, last of the three grade collections at 1610809418.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809418)]
        CStringCollection GradeTwo {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809418)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Read-write double. GridHeightSize, GridVisibleOnAllViews and GridWidthSize each take two
        /// DispIds in turn: 419, 421 and 423.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809419)]
        double GridHeightSize {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809419)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809419)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// Read-write bool converted to VARIANT_BOOL. It sits between the two grid-size doubles
        /// because of the alphabetical order.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809421)]
        bool GridVisibleOnAllViews {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809421)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809421)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// Read-write double, mirroring GridHeightSize.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809423)]
        double GridWidthSize {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809423)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809423)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// Read-only string marshaled as a BSTR and copied into a managed string. There is no
        /// setter.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809425)]
        string GuidId {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809425)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// Read-write bool. TimeZone, TimeZoneSystem and UseLocalTimeZone are separate members
        /// declared further down.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809426)]
        bool HideMatchingTimeZoneFormat {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809426)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809426)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// Read-only layout object returned as an interface pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809428)]
        LNHorizontalLayout HorizontalLayout {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809428)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Parameterized getter returning an icon iterator. Single icons come from CreateIcon as
        /// LNIcon.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispIdAttribute(1610809429)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNIconIterator get_Icons([System.Runtime.InteropServices.In()] ChartItemSelectionMask SelMask, [System.Runtime.InteropServices.In()] int Id);
        
        /// <summary>
        /// A parameterized getter that takes a string instead of the usual mask-and-id pair.
        /// IconFile is sent as a BSTR built from the managed string, and a null string crosses as a
        /// null BSTR pointer. CreateAttributeClass also takes a string named IconFile.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispIdAttribute(1610809430)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNEntitySemanticType get_IconSemanticType([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string IconFile);
        
        /// <summary>
        /// Read-write bool stored separately from the BackColour int. Writing one does not touch
        /// the other through this interface.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809431)]
        bool IsBackColourFilled {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809431)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809431)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// Read-write enum that crosses COM as its underlying integer. Casting an undefined integer
        /// to LabelMergeAndPasteRule compiles and is passed on unchanged.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809433)]
        LabelMergeAndPasteRule LabelRule {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809433)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809433)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// Parameterized getter returning a label iterator. Because "LabelRule" sorts before
        /// "Labels", this getter sits at 1610809435, after LabelRule's two IDs.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispIdAttribute(1610809435)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNLabelIterator get_Labels([System.Runtime.InteropServices.In()] ChartItemSelectionMask SelMask, [System.Runtime.InteropServices.In()] int Id);
        
        /// <summary>
        /// Read-write bool converted to VARIANT_BOOL.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809436)]
        bool LabelSumNumericLinks {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809436)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809436)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// Read-only LNPositionedItem, the same type as FirstItem.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809438)]
        LNPositionedItem LastItem {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809438)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Parameterized getter returning LNLinkIterator. FindLinksByKey returns the same iterator
        /// type when looking links up by database key.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispIdAttribute(1610809439)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNLinkIterator get_Links([System.Runtime.InteropServices.In()] ChartItemSelectionMask SelMask, [System.Runtime.InteropServices.In()] int Id);
        
        /// <summary>
        /// Read-only collection of link types, returned as an interface pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809440)]
        LNLinkTypeCollection LinkTypes {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809440)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Read-write bool. The ClearModified method further down is a separate call with its own
        /// DispId.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809441)]
        bool Modified {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809441)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809441)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// Parameterized getter returning an OLE item iterator. Single OLE items come from
        /// CreateOleItemFromPath or CreateOleItemFromProgID.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispIdAttribute(1610809443)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNOleItemIterator get_OleItems([System.Runtime.InteropServices.In()] ChartItemSelectionMask SelMask, [System.Runtime.InteropServices.In()] int Id);
        
        /// <summary>
        /// Read-only collection returned as an interface pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809444)]
        LNPaletteCollection Palettes {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809444)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Read-only string, copied from a BSTR. It is separate from Filename, which is also
        /// read-only.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809445)]
        string Path {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809445)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// Takes a DateTime and returns an int, the reverse shape of get_DateTimeAtPosition. The
        /// DateTime is turned into a COM DATE double on the way in, so any DateTimeKind it carries
        /// is dropped before the server sees it.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispIdAttribute(1610809446)]
        int get_PositionAtDateTime([System.Runtime.InteropServices.In()] System.DateTime Value);
        
        /// <summary>
        /// Read-only iterator with no mask or id argument, so it is a property, not a get_ method.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809447)]
        LNPositionedItemIterator PositionedItems {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809447)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Read-only settings object. RefreshPrinterSettings is a separate void method with no
        /// arguments.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809448)]
        LNPrintSettings PrintSettings {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809448)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Read-only collection returned as an interface pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809449)]
        LNPropertyBagCollection PropertyBags {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809449)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Read-only int. SuspendRedraw and ResumeRedraw are separate void methods with no
        /// arguments, and this getter has no setter through which the value could be written.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809450)]
        int RedrawSuspendCount {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809450)]
            get;
        }
        
        /// <summary>
        /// Read-write bool. HiddenItemsVisibilityState, a separate enum property, lives in the
        /// fourth DispId block.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809451)]
        bool RevealHidden {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809451)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809451)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// X is passed by reference with the [In] direction attribute, and the DateTime is returned
        /// the same way as in get_DateTimeAtPosition, through a COM DATE.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispIdAttribute(1610809453)]
        System.DateTime get_RoundedDateTimeNearPosition([System.Runtime.InteropServices.In()] ref int X);
        
        /// <summary>
        /// Read-only manager object. The Select…SemanticType and AssumedSemanticType… methods work
        /// with the semantic type interfaces directly rather than through this property.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809454)]
        LNSemanticTypeManager SemanticTypeManager {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809454)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Read-write bool converted to VARIANT_BOOL.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809455)]
        bool ShowAllFlag {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809455)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809455)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// Read-write bool. It follows ShowAllFlag alphabetically, and the two take DispIds
        /// 1610809455 and 1610809457.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809457)]
        bool ShowPages {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809457)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809457)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// Read-only collection. GetChartCheckpoint is a separate method that returns
        /// LNChartCheckpoint.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809459)]
        LNSnapshotCollection Snapshots {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809459)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Read-write bool, separate from GridHeightSize and GridWidthSize. It sits here only
        /// because of the alphabetical order.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809460)]
        bool SnapToGrid {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809460)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809460)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// Read-only CStringCollection, the same type as the three grade collections.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809462)]
        CStringCollection SourceHints {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809462)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Read-only collection returned as an interface pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809463)]
        LNStrengthCollection Strengths {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809463)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Read-only summary object returned as an interface pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809464)]
        LNSummary Summary {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809464)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Parameterized getter returning a text block iterator. Single text blocks come from
        /// CreateTextBlock.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispIdAttribute(1610809465)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNTextBlockIterator get_TextBlocks([System.Runtime.InteropServices.In()] ChartItemSelectionMask SelMask, [System.Runtime.InteropServices.In()] int Id);
        
        /// <summary>
        /// Parameterized getter returning a theme iterator. CreateTheme and CreateTimeableLink take
        /// or give LNTheme.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispIdAttribute(1610809466)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNThemeIterator get_Themes([System.Runtime.InteropServices.In()] ChartItemSelectionMask SelMask, [System.Runtime.InteropServices.In()] int Id);
        
        /// <summary>
        /// Read-only object returned as an interface pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809467)]
        LNTimeBar TimeBar {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809467)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Read-write LNTimeZone object. The setter sends an interface pointer in, and the
        /// read-only TimeZoneSystem follows at 1610809470.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809468)]
        LNTimeZone TimeZone {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809468)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
            // The new time zone passes in one direction as an interface pointer. UseLocalTimeZone
            // is a separate bool.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809468)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// Read-only, with no setter.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809470)]
        LNTimeZoneSystem TimeZoneSystem {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809470)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Read-only engine object. ClearUndoStack is a separate method with its own DispId.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809471)]
        LNUndoEngine UndoEngine {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809471)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Read-write bool, separate from the DefaultLinkSpacing double.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809472)]
        bool UseDefaultLinkSpacingWhenDragging {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809472)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809472)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// Read-write bool, separate from the TimeZone object property.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809474)]
        bool UseLocalTimeZone {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809474)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809474)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// Read-write bool, separate from the WiringHeight double.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809476)]
        bool UseWiringHeightForThemeIcon {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809476)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809476)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// Read-only collection returned as an interface pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809478)]
        LNViewportCollection Viewports {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809478)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// First of four read-write doubles (far, near, height, spacing) at 1610809479, 481, 483
        /// and 485. Each is passed unchanged, with no managed range check.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809479)]
        double WiringDistanceFar {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809479)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809479)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// Read-write double, two IDs above WiringDistanceFar.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809481)]
        double WiringDistanceNear {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809481)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809481)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// Read-write double. UseWiringHeightForThemeIcon is the bool declared just before this
        /// group.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809483)]
        double WiringHeight {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809483)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809483)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// Last property of the second block. Its setter's ID is followed by AddDatabase at
        /// 1610809487, where the alphabetical list of methods begins.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809485)]
        double WiringSpacing {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809485)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809485)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// Four strings, each sent as a BSTR built from the managed string. The result has the same
        /// LNDatabaseProxy type that get_Database returns. DeleteDatabase is the separate
        /// int-indexed removal call.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809487)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNDatabaseProxy AddDatabase([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string ClassName, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string ClassID, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string InstanceName, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string ConnectString);
        
        /// <summary>
        /// Takes an LNSemanticType interface pointer and returns an LNPropertySemanticType. It
        /// differs from AssumedSemanticTypeForLabel only in DispId.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809488)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNPropertySemanticType AssumedSemanticTypeForDateTime([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNSemanticType EffectiveSemanticType);
        
        /// <summary>
        /// Same signature as AssumedSemanticTypeForDateTime, at the next DispId, 1610809489.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809489)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNPropertySemanticType AssumedSemanticTypeForLabel([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNSemanticType EffectiveSemanticType);
        
        /// <summary>
        /// Takes an entity, a new identity string and a database key, and returns an
        /// LNEntityMergeResult. TransferLink returns the matching LNLinkMergeResult for links.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809490)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNEntityMergeResult ChangeEntityKeys([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNEntity EntityToChange, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string NewIdentity, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNDatabaseKey DbKey);
        
        /// <summary>
        /// Void call with no arguments. It is separate from the Modified property, which has its
        /// own getter and setter.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809491)]
        void ClearModified();
        
        /// <summary>
        /// Void call with no arguments.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809492)]
        void ClearSelection();
        
        /// <summary>
        /// Void call with no arguments. It is separate from the UndoEngine property.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809493)]
        void ClearUndoStack();
        
        /// <summary>
        /// Both coordinates are [In, Out] by reference: the runtime sends the caller's values and
        /// copies the server's values back. After int x = 120, y = 40; ConstrainPoint(ref x, ref
        /// y), x and y hold whatever point the server wrote.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809494)]
        void ConstrainPoint([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref int X, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref int Y);
        
        /// <summary>
        /// Two strings are sent as BSTRs, the AttributeType enum as its integer, and three bools as
        /// VARIANT_BOOLs. The result is an LNAttributeClass pointer, the same type
        /// MergeAttributeClasses takes as its source and destination.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809495)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNAttributeClass CreateAttributeClass([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name, [System.Runtime.InteropServices.In()] AttributeType Type, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string IconFile, [System.Runtime.InteropServices.In()] bool UserCanAdd, [System.Runtime.InteropServices.In()] bool UserCanRemove, [System.Runtime.InteropServices.In()] bool UserAttribute);
        
        /// <summary>
        /// Style, position, label, identity and size in one call. Box creation and the two OLE item
        /// factories are the only factories here that take Width and Height; CreateCircle,
        /// CreateEvent, CreateIcon, CreateTextBlock and CreateTheme stop after Identity.
        /// GenerateUniqueIdentity returns a string of the same kind as Identity.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809496)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNBox CreateBox([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNBoxStyle Style, [System.Runtime.InteropServices.In()] int X, [System.Runtime.InteropServices.In()] int Y, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Label, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Identity, [System.Runtime.InteropServices.In()] int Width, [System.Runtime.InteropServices.In()] int Height);
        
        /// <summary>
        /// Takes no arguments and returns a new LNBoxStyle, the type CurrentBoxStyle and CreateBox
        /// use.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809497)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNBoxStyle CreateBoxStyle();
        
        /// <summary>
        /// Style, X, Y, Label and Identity; unlike CreateBox it takes no Width or Height.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809498)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNCircle CreateCircle([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNCircleStyle Style, [System.Runtime.InteropServices.In()] int X, [System.Runtime.InteropServices.In()] int Y, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Label, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Identity);
        
        /// <summary>
        /// Takes no arguments and returns an LNCircleStyle.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809499)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNCircleStyle CreateCircleStyle();
        
        /// <summary>
        /// Returns LNCIStyle, a type with no matching Current… property in this interface.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809500)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNCIStyle CreateCIStyle();
        
        /// <summary>
        /// Returns LNConnectionStyle, the type of CurrentConnectionStyle.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809501)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNConnectionStyle CreateConnectionStyle();
        
        /// <summary>
        /// Returns LNEntityStyle, another type with no Current… property here.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809502)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNEntityStyle CreateEntityStyle();
        
        /// <summary>
        /// Same argument list as CreateCircle, but with an LNEventStyle, and returns an LNEvent.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809503)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNEvent CreateEvent([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNEventStyle Style, [System.Runtime.InteropServices.In()] int X, [System.Runtime.InteropServices.In()] int Y, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Label, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Identity);
        
        /// <summary>
        /// Takes no arguments and returns an LNEventStyle.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809504)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNEventStyle CreateEventStyle();
        
        /// <summary>
        /// Same five-argument shape as CreateEvent, with an LNIconStyle, returning an LNIcon.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809505)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNIcon CreateIcon([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNIconStyle Style, [System.Runtime.InteropServices.In()] int X, [System.Runtime.InteropServices.In()] int Y, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Label, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Identity);
        
        /// <summary>
        /// Takes no arguments and returns an LNIconStyle.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809506)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNIconStyle CreateIconStyle();
        
        /// <summary>
        /// Takes a style, X, Y and a label but no Identity. It is the only positioned-item factory
        /// here without one.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809507)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNLabel CreateLabel([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNLabelStyle Style, [System.Runtime.InteropServices.In()] int X, [System.Runtime.InteropServices.In()] int Y, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Label);
        
        /// <summary>
        /// Takes no arguments and returns an LNLabelStyle.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809508)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNLabelStyle CreateLabelStyle();
        
        /// <summary>
        /// Takes a style, two LNEnd pointers for the from and to ends, and a label. It has no
        /// position arguments of its own.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809509)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNLink CreateLink([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNLinkStyle Style, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNEnd EndFrom, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNEnd EndTo, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Label);
        
        /// <summary>
        /// Takes no arguments and returns an LNLinkStyle, the type CreateLink and
        /// CreateTimeableLink take.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809510)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNLinkStyle CreateLinkStyle();
        
        /// <summary>
        /// Nine arguments: the box-like style, position, label, identity and size, then a PathName
        /// string and an AsLink bool. Every string goes as a BSTR and the bool as a VARIANT_BOOL.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809511)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNOleItem CreateOleItemFromPath([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNOleItemStyle Style, [System.Runtime.InteropServices.In()] int X, [System.Runtime.InteropServices.In()] int Y, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Label, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Identity, [System.Runtime.InteropServices.In()] int Width, [System.Runtime.InteropServices.In()] int Height, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string PathName, [System.Runtime.InteropServices.In()] bool AsLink);
        
        /// <summary>
        /// Same first seven arguments as CreateOleItemFromPath, but ending in a ProgID string in
        /// place of PathName and AsLink.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809512)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNOleItem CreateOleItemFromProgID([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNOleItemStyle Style, [System.Runtime.InteropServices.In()] int X, [System.Runtime.InteropServices.In()] int Y, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Label, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Identity, [System.Runtime.InteropServices.In()] int Width, [System.Runtime.InteropServices.In()] int Height, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string ProgID);
        
        /// <summary>
        /// Takes no arguments and returns an LNOleItemStyle.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809513)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNOleItemStyle CreateOleItemStyle();
        
        /// <summary>
        /// Same five-argument shape as CreateCircle, with an LNTextBlockStyle.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809514)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNTextBlock CreateTextBlock([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNTextBlockStyle Style, [System.Runtime.InteropServices.In()] int X, [System.Runtime.InteropServices.In()] int Y, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Label, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Identity);
        
        /// <summary>
        /// Takes no arguments and returns an LNTextBlockStyle.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809515)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNTextBlockStyle CreateTextBlockStyle();
        
        /// <summary>
        /// Same five-argument shape, with an LNThemeStyle, returning an LNTheme.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809516)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNTheme CreateTheme([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNThemeStyle Style, [System.Runtime.InteropServices.In()] int X, [System.Runtime.InteropServices.In()] int Y, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Label, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Identity);
        
        /// <summary>
        /// Takes no arguments and returns an LNThemeStyle.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809517)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNThemeStyle CreateThemeStyle();
        
        /// <summary>
        /// Returns an LNLink like CreateLink, but its two endpoints are LNTheme pointers and it
        /// adds an int X before the label.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809518)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNLink CreateTimeableLink([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNLinkStyle Style, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNTheme ThemeFrom, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNTheme ThemeTo, [System.Runtime.InteropServices.In()] int X, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Label);
        
        /// <summary>
        /// Takes an int Index of the same kind get_Database takes. It has no return value.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809519)]
        void DeleteDatabase([System.Runtime.InteropServices.In()] int Index);
        
        /// <summary>
        /// The last two arguments are optional VARIANTs. [Optional] lets C# callers leave them out,
        /// and the runtime then sends a missing value in their place. Any object passed is
        /// converted to a variant by its runtime type, as with DefaultDate.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809520)]
        void EditChartItemProperties([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNChartItem ChartItem, [System.Runtime.InteropServices.In()] ChartItemPropertyPage Pages, [System.Runtime.InteropServices.In()] ChartItemPropertyPage FocusPage, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object SubPageIndex, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object ItemIndex);
        
        /// <summary>
        /// Both arguments are ChartPropertyPage values, the enum DefaultChartPropPages holds.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809521)]
        void EditChartProperties([System.Runtime.InteropServices.In()] ChartPropertyPage Pages, [System.Runtime.InteropServices.In()] ChartPropertyPage FocusPage);
        
        /// <summary>
        /// Both arguments are ChartItemPropertyPage values, the enum DefaultStylePropPages holds.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809522)]
        void EditDefaultStyles([System.Runtime.InteropServices.In()] ChartItemPropertyPage Pages, [System.Runtime.InteropServices.In()] ChartItemPropertyPage FocusPage);
        
        /// <summary>
        /// Takes an item plus two page values. Unlike EditChartItemProperties, it has no optional
        /// sub-page or item index arguments.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809523)]
        void EditItemProperties([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNChartItem ChartItem, [System.Runtime.InteropServices.In()] ChartItemPropertyPage Pages, [System.Runtime.InteropServices.In()] ChartItemPropertyPage FocusPage);
        
        /// <summary>
        /// Takes only the two page values and no item argument.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809524)]
        void EditSelectionProperties([System.Runtime.InteropServices.In()] ChartItemPropertyPage Pages, [System.Runtime.InteropServices.In()] ChartItemPropertyPage FocusPage);
        
        /// <summary>
        /// The int Id has the same type as the Id argument of the iterator getters. The result is
        /// an LNChartItem pointer.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809525)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNChartItem FindChartItemById([System.Runtime.InteropServices.In()] int Id);
        
        /// <summary>
        /// Takes an identity string sent as a BSTR. GenerateUniqueIdentity and the factories'
        /// Identity arguments use the same string form.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809526)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNEntity FindEntityByIdentity([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Identity);
        
        /// <summary>
        /// Takes an LNDatabaseKey pointer and returns one LNEntity, the same key type
        /// ChangeEntityKeys takes.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809527)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNEntity FindEntityByKey([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNDatabaseKey Key);
        
        /// <summary>
        /// Takes the same key type as FindEntityByKey but returns an LNLinkIterator rather than a
        /// single item.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809528)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNLinkIterator FindLinksByKey([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNDatabaseKey Key);
        
        /// <summary>
        /// Void call with no arguments.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809529)]
        void ForceRedraw();
        
        /// <summary>
        /// Takes no arguments and returns a BSTR copied into a managed string.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809530)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string GenerateUniqueIdentity();
        
        /// <summary>
        /// The ChartCheckpointType enum goes in as its integer, and an LNChartCheckpoint comes
        /// back.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809531)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNChartCheckpoint GetChartCheckpoint([System.Runtime.InteropServices.In()] ChartCheckpointType CheckpointType);
        
        /// <summary>
        /// Void call with no arguments.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809532)]
        void Initialise();
        
        /// <summary>
        /// FilePath is sent as a BSTR. The interface declares no return value for the load.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809533)]
        void LoadChart([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string FilePath);
        
        /// <summary>
        /// Takes two attribute classes of the type CreateAttributeClass returns, plus an
        /// AttributeBehaviour enum sent as its integer.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809534)]
        void MergeAttributeClasses([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNAttributeClass SourceClass, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNAttributeClass DestClass, [System.Runtime.InteropServices.In()] AttributeBehaviour MergeOperation);
        
        /// <summary>
        /// Void call with no arguments. It is separate from the read-only PrintSettings property.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809535)]
        void RefreshPrinterSettings();
        
        /// <summary>
        /// Void call with no arguments.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809536)]
        void ReleaseFile();
        
        /// <summary>
        /// Void call with no arguments. Its DispId, 1610809537, is separate from SuspendRedraw's
        /// 1610809546, because the two are placed by alphabetical order.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809537)]
        void ResumeRedraw();
        
        /// <summary>
        /// FilePath is sent as a BSTR. SaveCopyOfChart and SaveChartInVersion6Format take the same
        /// single string.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809538)]
        void SaveChart([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string FilePath);
        
        /// <summary>
        /// Same signature as SaveChart, at the next DispId.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809539)]
        void SaveCopyOfChart([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string FilePath);
        
        /// <summary>
        /// Four out ints. C# out already marks each parameter [Out], so no value goes in and all
        /// four are written by the call; after the call, Major, Minor, Point and Build hold what
        /// the server returned.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809540)]
        void SavedVersion(out int Major, out int Minor, out int Point, out int Build);
        
        /// <summary>
        /// The title goes in as a BSTR and two flags as VARIANT_BOOLs. The selected type is [In,
        /// Out] by reference: the caller's current pointer is sent, and the pointer the server sets
        /// is copied back. The bool result is returned alongside it.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809541)]
        bool SelectEntitySemanticType([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Title, [System.Runtime.InteropServices.In()] bool AllowNoSelection, [System.Runtime.InteropServices.In()] bool ShowEffectiveSemanticTypesOnly, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref LNEntitySemanticType SelectedEntitySemanticType);
        
        /// <summary>
        /// Same pattern as SelectEntitySemanticType, with the by-reference argument typed
        /// LNLinkSemanticType.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809542)]
        bool SelectLinkSemanticType([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Title, [System.Runtime.InteropServices.In()] bool AllowNoSelection, [System.Runtime.InteropServices.In()] bool ShowEffectiveSemanticTypesOnly, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref LNLinkSemanticType SelectedLinkSemanticType);
        
        /// <summary>
        /// Same pattern, except a SemanticDataType Branch replaces the
        /// ShowEffectiveSemanticTypesOnly flag. The by-reference argument is an
        /// LNPropertySemanticType.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809543)]
        bool SelectPropertySemanticType([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Title, [System.Runtime.InteropServices.In()] bool AllowNoSelection, [System.Runtime.InteropServices.In()] SemanticDataType Branch, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref LNPropertySemanticType SelectedPropertySemanticType);
        
        /// <summary>
        /// Takes one bool, ReadOnly, and returns a bool, both converted through VARIANT_BOOL.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809544)]
        bool ShowCoverSheet([System.Runtime.InteropServices.In()] bool ReadOnly);
        
        /// <summary>
        /// Four ints (X1, X2, NewX1, NewX2) and a StretchOption enum sent as its integer. The
        /// method returns nothing.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809545)]
        void StretchArea([System.Runtime.InteropServices.In()] int X1, [System.Runtime.InteropServices.In()] int X2, [System.Runtime.InteropServices.In()] int NewX1, [System.Runtime.InteropServices.In()] int NewX2, [System.Runtime.InteropServices.In()] StretchOption Stretch);
        
        /// <summary>
        /// Void call with no arguments. It is the last member with a Suspend/Resume name, and
        /// RedrawSuspendCount is read-only.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809546)]
        void SuspendRedraw();
        
        /// <summary>
        /// Takes a link and two new LNEnd pointers and returns an LNLinkMergeResult. It is the last
        /// method of the second block.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809547)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        LNLinkMergeResult TransferLink([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNLink Link, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNEnd NewEndFrom, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNEnd NewEndTo);
        
        /// <summary>
        /// The third DispId block starts here at 1610874880, 65536 above the second block's start.
        /// It holds only this method and SaveChartInVersion6Format.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610874880)]
        bool ConfirmVersion6DataLoss();
        
        /// <summary>
        /// Takes a single path string, like SaveChart, but at DispId 1610874881 in the third block.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610874881)]
        void SaveChartInVersion6Format([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string FilePath);
        
        /// <summary>
        /// The fourth block starts here at 1610940416. This read-write enum uses two IDs, so
        /// GetChartItemAtPoint follows at 1610940418.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610940416)]
        HiddenItemsVisibility HiddenItemsVisibilityState {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610940416)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610940416)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// Returns the item as a plain IUnknown object, not a typed interface. A caller casts it to
        /// an interface such as LNChartItem, and that cast makes the runtime query the COM object
        /// for that interface. Margin is a plain int passed unchanged.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610940418)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
        object GetChartItemAtPoint([System.Runtime.InteropServices.In()] int X, [System.Runtime.InteropServices.In()] int Y, [System.Runtime.InteropServices.In()] int Margin);
        
        /// <summary>
        /// The result comes back through RetVal instead of the return value. A ref parameter with
        /// no direction attributes is marshaled both in and out, so the caller has to initialise it
        /// (for example object r = null) before the call.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610940419)]
        void GetChartItemTouchingRect([System.Runtime.InteropServices.In()] int X1, [System.Runtime.InteropServices.In()] int Y1, [System.Runtime.InteropServices.In()] int X2, [System.Runtime.InteropServices.In()] int Y2, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] ref object RetVal);
        
        /// <summary>
        /// Same signature as GetChartItemTouchingRect, at the next DispId. It also returns its
        /// result through the IUnknown RetVal parameter.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610940420)]
        void GetChartItemWithinRect([System.Runtime.InteropServices.In()] int X1, [System.Runtime.InteropServices.In()] int Y1, [System.Runtime.InteropServices.In()] int X2, [System.Runtime.InteropServices.In()] int Y2, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] ref object RetVal);
        
        /// <summary>
        /// Takes a previously obtained item as its last argument, in the same IUnknown form
        /// GetChartItemAtPoint returns, so one call's result can be passed straight into the next.
        /// The X, Y and Margin arguments match those of GetChartItemAtPoint.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610940421)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
        object GetNextChartItemAtPoint([System.Runtime.InteropServices.In()] int X, [System.Runtime.InteropServices.In()] int Y, [System.Runtime.InteropServices.In()] int Margin, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] object ChartItem);
        
        /// <summary>
        /// Adds an input item to the GetChartItemTouchingRect signature. The result still arrives
        /// through the by-reference RetVal.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610940422)]
        void GetNextChartItemTouchingRect([System.Runtime.InteropServices.In()] int X1, [System.Runtime.InteropServices.In()] int Y1, [System.Runtime.InteropServices.In()] int X2, [System.Runtime.InteropServices.In()] int Y2, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] object ChartItem, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] ref object RetVal);
        
        /// <summary>
        /// Adds an input item to the GetChartItemWithinRect signature, again returning through
        /// RetVal. It is the last member of the fourth block.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610940423)]
        void GetNextChartItemWithinRect([System.Runtime.InteropServices.In()] int X1, [System.Runtime.InteropServices.In()] int Y1, [System.Runtime.InteropServices.In()] int X2, [System.Runtime.InteropServices.In()] int Y2, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] object ChartItem, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] ref object RetVal);
        
        /// <summary>
        /// The fifth and last block starts here at 1611005952. This read-write bool uses two IDs,
        /// so LockedMessage sits at 1611005954.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1611005952)]
        bool Locked {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1611005952)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1611005952)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// Read-write string marshaled as a BSTR in both directions. On a read, the returned BSTR
        /// is copied into a managed string and freed by the marshaler.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1611005954)]
        string LockedMessage {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1611005954)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            // On a write, a BSTR is built from the managed string for the call and released by the
            // marshaler afterwards. A null string crosses as a null BSTR pointer.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1611005954)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
    }
}
