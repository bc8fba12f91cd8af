/*
 * Declares LNChart3, a ComImport interface through which managed code drives a chart object
 * implemented by a COM server. The interface covers chart-wide settings, iterator objects over
 * chart items, style and item factories, property-page editing calls, lookups by id, key or
 * position, and loading and saving chart files. Every call passes through the runtime callable
 * wrapper. The wrapper maps each member to a vtable slot by declaration order, or to its DispId
 * for late binding, and marshals arguments as the MarshalAs attributes say: BSTR strings,
 * interface pointers, VARIANTs and IUnknown objects. A typical flow creates or reads a style,
 * passes it with coordinates to a Create method, and later reaches items again through get_
 * iterators, Find methods or point and rectangle hit tests.
 */
namespace Interop.cyriRo
{
	using System;
	using System.Runtime.InteropServices;
	
	/// <summary>
	/// The Guid is the IID the runtime passes to QueryInterface when a wrapper is cast to LNChart3,
	/// so it must match the server or the cast throws InvalidCastException. No InterfaceType
	/// attribute is given, so the interface is treated as dual: early-bound calls use the slots
	/// after the seven IUnknown and IDispatch methods, in the order the members appear below. For a
	/// ComImport interface, deriving from LNChart2 does not add the base members to this layout, so
	/// inserting, removing or reordering anything here misroutes calls.
	/// </summary>
	[System.Runtime.InteropServices.ComImport]
	[System.Runtime.InteropServices.TypeLibType(((System.Int16)(4288)))]
	[System.Runtime.InteropServices.Guid("29C4FFE8-28D6-4C95-8DEF-A666763F5B70")]
	public interface LNChart3 : LNChart2
	{
		/// <summary>
		/// This is the first declared member, so it takes the first slot after IDispatch.
		/// TypeLibFunc copies the type library's function flags onto the getter; the number is kept
		/// as it stands.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610743808)]
		int GetpThis
		{
			[System.Runtime.InteropServices.TypeLibFunc(((System.Int16)(65)))]
			get;
		}
		/// <summary>
		/// Getter only. The returned interface pointer is wrapped in a runtime callable wrapper,
		/// and every read is a fresh call into the server, so a loop that uses the collection many
		/// times should read it once into a local.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809344)]
		LNAnalysisAttributeClassCollection AnalysisAttributeClasses
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
		}
		/// <summary>
		/// This is a different collection type from AnalysisAttributeClasses. The LNAttributeClass
		/// objects it relates to are also the kind that CreateAttributeClass returns and
		/// MergeAttributeClasses takes.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809345)]
		LNAttributeClassCollection AttributeClasses
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
		}
		/// <summary>
		/// The setter is marked In only. Assigning passes the wrapper's interface pointer to the
		/// server, and nothing is copied back. DefaultAttributeFont uses the same LNFont type.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809346)]
		LNFont AttributeStyle
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
			[param: System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			set;
		}
		/// <summary>
		/// The colour is a plain int passed through unchanged, and its encoding is the server's.
		/// IsBackColourFilled is the separate bool that goes with it.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809348)]
		int BackColour
		{
			get;
			[param: System.Runtime.InteropServices.In]
			set;
		}
		/// <summary>
		/// Like every bool in this interface, this value crosses as a COM VARIANT_BOOL by default
		/// interop rules, and managed code sees true or false.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809350)]
		bool BlankLinkLabels
		{
			get;
			[param: System.Runtime.InteropServices.In]
			set;
		}
		
		/// <summary>
		/// IndexerName gives the C# indexer the metadata name Boxes, so C# reads chart[mask, id]
		/// while late-bound callers see Boxes. C# requires all indexers on a type to share one
		/// name, which is why the other iterator accessors with the same SelMask and Id pair, such
		/// as get_Circles and get_Links, are declared as ordinary methods.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809352)]
		[System.Runtime.CompilerServices.IndexerName("Boxes")]
		LNBoxIterator this[[System.Runtime.InteropServices.In] ChartItemSelectionMask SelMask, [System.Runtime.InteropServices.In] int Id]
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
		}
		/// <summary>
		/// ChartHeight, ChartMinX, ChartMinY and ChartWidth are read-only ints computed by the
		/// server. No member here sets the chart extent directly.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809353)]
		int ChartHeight { get; }
		/// <summary>
		/// This is the method form of a parameterized property. It takes the same SelMask and Id
		/// arguments as the Boxes indexer but returns the general chart-item iterator. For a single
		/// known Id, FindChartItemById returns one LNChartItem instead.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809354)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNChartItemIterator get_ChartItems([System.Runtime.InteropServices.In] ChartItemSelectionMask SelMask, [System.Runtime.InteropServices.In] int Id);
		[System.Runtime.InteropServices.DispId(1610809355)]
		int ChartMinX { get; }
		[System.Runtime.InteropServices.DispId(1610809356)]
		int ChartMinY { get; }
		[System.Runtime.InteropServices.DispId(1610809357)]
		int ChartWidth { get; }
		/// <summary>
		/// The returned iterator type matches what CreateCircle produces, which is an LNCircle.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809358)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNCircleIterator get_Circles([System.Runtime.InteropServices.In] ChartItemSelectionMask SelMask, [System.Runtime.InteropServices.In] int Id);
		/// <summary>
		/// Commands is a read-only object property. CommandState is a separate read-only int whose
		/// meaning is set by the server.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809359)]
		LNCommands Commands
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
		}
		[System.Runtime.InteropServices.DispId(1610809360)]
		int CommandState { get; }
		/// <summary>
		/// Unlike the selection-filtered accessors, Connections takes no SelMask or Id, so it
		/// cannot be narrowed by those arguments.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809361)]
		LNConnectionIterator Connections
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
		}
		/// <summary>
		/// This flag sits beside ShowCoverSheet, which opens the cover sheet on demand and takes a
		/// ReadOnly flag.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809362)]
		bool CoverSheetShowOnOpen
		{
			get;
			[param: System.Runtime.InteropServices.In]
			set;
		}
		/// <summary>
		/// Each CurrentXStyle property is typed to the same interface that CreateXStyle returns and
		/// that CreateX takes as its Style argument. A style made by CreateBoxStyle can therefore
		/// be assigned here or passed straight to CreateBox. The setter passes the interface
		/// pointer In only.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809364)]
		LNBoxStyle CurrentBoxStyle
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
			[param: System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			set;
		}
		[System.Runtime.InteropServices.DispId(1610809366)]
		LNCircleStyle CurrentCircleStyle
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
			[param: System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			set;
		}
		[System.Runtime.InteropServices.DispId(1610809368)]
		LNConnectionStyle CurrentConnectionStyle
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
			[param: System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			set;
		}
		[System.Runtime.InteropServices.DispId(1610809370)]
		LNEventStyle CurrentEventStyle
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
			[param: System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			set;
		}
		[System.Runtime.InteropServices.DispId(1610809372)]
		LNIconStyle CurrentIconStyle
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
			[param: System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			set;
		}
		[System.Runtime.InteropServices.DispId(1610809374)]
		LNLabelStyle CurrentLabelStyle
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
			[param: System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			set;
		}
		/// <summary>
		/// The LNLinkStyle type held here is the Style type taken by both CreateLink and
		/// CreateTimeableLink.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809376)]
		LNLinkStyle CurrentLinkStyle
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
			[param: System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			set;
		}
		/// <summary>
		/// Both CreateOleItemFromPath and CreateOleItemFromProgID take this style type.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809378)]
		LNOleItemStyle CurrentOleItemStyle
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
			[param: System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			set;
		}
		[System.Runtime.InteropServices.DispId(1610809380)]
		LNTextBlockStyle CurrentTextBlockStyle
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
			[param: System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			set;
		}
		/// <summary>
		/// The LNThemeStyle type held here is what CreateTheme takes. Themes made that way are what
		/// CreateTimeableLink needs as its ThemeFrom and ThemeTo arguments.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809382)]
		LNThemeStyle CurrentThemeStyle
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
			[param: System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			set;
		}
		/// <summary>
		/// get_CurrentUserPalette and set_CurrentUserPalette share one DispId, so they are the two
		/// halves of a single property indexed by ItemType. C# cannot declare a named property with
		/// parameters, so the pair appears as methods. The setter follows the type-library
		/// property-put layout, with the index first and the new value last in the parameter named
		/// RetVal.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809384)]
		int get_CurrentUserPalette([System.Runtime.InteropServices.In] ChartItemTypeMask ItemType);
		[System.Runtime.InteropServices.DispId(1610809384)]
		void set_CurrentUserPalette([System.Runtime.InteropServices.In] ChartItemTypeMask ItemType, [System.Runtime.InteropServices.In] int RetVal);
		/// <summary>
		/// This getter returns a map object. Changes to custom properties go through that object,
		/// since this property has no setter.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809386)]
		LNCustomPropertyMap CustomProperties
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
		}
		/// <summary>
		/// get_Database, DatabaseCount, AddDatabase and DeleteDatabase work together over one set
		/// of database proxies addressed by int Index. The valid index range comes from the server,
		/// so loops should be bounded by DatabaseCount rather than by an assumed base.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809387)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNDatabaseProxy get_Database([System.Runtime.InteropServices.In] int Index);
		[System.Runtime.InteropServices.DispId(1610809388)]
		int DatabaseCount { get; }
		/// <summary>
		/// X uses the same horizontal int coordinate as get_PositionAtDateTime and the FirstItem
		/// position lookups. The DateTime returned crosses as an OLE Automation DATE, so
		/// DateTimeKind is not carried and precision below a millisecond is lost.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809389)]
		System.DateTime get_DateTimeAtPosition([System.Runtime.InteropServices.In] int X);
		/// <summary>
		/// The format collection is read-only here. HideMatchingTimeZoneFormat is the bool setting
		/// kept alongside it.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809390)]
		LNDateTimeFormatCollection DateTimeFormats
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
		}
		[System.Runtime.InteropServices.DispId(1610809391)]
		LNFont DefaultAttributeFont
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
			[param: System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			set;
		}
		/// <summary>
		/// This uses the ChartPropertyPage type that EditChartProperties takes for Pages and
		/// FocusPage. DefaultCIPropPages and DefaultStylePropPages use ChartItemPropertyPage, the
		/// type taken by EditItemProperties, EditChartItemProperties, EditSelectionProperties and
		/// EditDefaultStyles.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809393)]
		ChartPropertyPage DefaultChartPropPages
		{
			get;
			[param: System.Runtime.InteropServices.In]
			set;
		}
		[System.Runtime.InteropServices.DispId(1610809395)]
		ChartItemPropertyPage DefaultCIPropPages
		{
			get;
			[param: System.Runtime.InteropServices.In]
			set;
		}
		/// <summary>
		/// This property is typed object and marshaled as a VARIANT, unlike
		/// DefaultDateTimeForNewChart, which is a typed DateTime. A managed DateTime goes across as
		/// VT_DATE and null as VT_EMPTY. A read can return whatever VARIANT the server holds, so
		/// callers should check the runtime type before casting.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809397)]
		object DefaultDate
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
			get;
			[param: System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
			set;
		}
		[System.Runtime.InteropServices.DispId(1610809399)]
		System.DateTime DefaultDateTimeForNewChart
		{
			get;
			[param: System.Runtime.InteropServices.In]
			set;
		}
		/// <summary>
		/// This double is paired with UseDefaultLinkSpacingWhenDragging further down. The units are
		/// the server's.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809401)]
		double DefaultLinkSpacing
		{
			get;
			[param: System.Runtime.InteropServices.In]
			set;
		}
		[System.Runtime.InteropServices.DispId(1610809403)]
		ChartItemPropertyPage DefaultStylePropPages
		{
			get;
			[param: System.Runtime.InteropServices.In]
			set;
		}
		/// <summary>
		/// The tick rate is a double with get and set. The value passes through without
		/// managed-side validation.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809405)]
		double DefaultTickRate
		{
			get;
			[param: System.Runtime.InteropServices.In]
			set;
		}
		/// <summary>
		/// CreateLink and TransferLink take LNEnd arguments, and this is the end-typed iterator
		/// among the SelMask and Id accessors.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809407)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNEndIterator get_Ends([System.Runtime.InteropServices.In] ChartItemSelectionMask SelMask, [System.Runtime.InteropServices.In] int Id);
		/// <summary>
		/// Entities can also be reached singly through FindEntityByIdentity, which uses the
		/// Identity string given to a Create method, and FindEntityByKey, which uses an
		/// LNDatabaseKey.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809408)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNEntityIterator get_Entities([System.Runtime.InteropServices.In] ChartItemSelectionMask SelMask, [System.Runtime.InteropServices.In] int Id);
		[System.Runtime.InteropServices.DispId(1610809409)]
		LNEntityTypeCollection EntityTypes
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
		}
		/// <summary>
		/// The iterator type matches what CreateEvent produces.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809410)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNEventIterator get_Events([System.Runtime.InteropServices.In] ChartItemSelectionMask SelMask, [System.Runtime.InteropServices.In] int Id);
		/// <summary>
		/// Filename and Path are read-only BSTR strings. In this interface's own declarations, file
		/// locations are supplied only as the FilePath arguments of LoadChart, SaveChart,
		/// SaveCopyOfChart and SaveChartInVersion6Format.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809411)]
		string Filename
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
			get;
		}
		/// <summary>
		/// FirstItem and LastItem are positioned items. The three lookups below find a positioned
		/// item relative to an int X on the same axis used by get_DateTimeAtPosition.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809412)]
		LNPositionedItem FirstItem
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
		}
		/// <summary>
		/// This lookup takes a single X with no Y or margin, so it works along the horizontal axis
		/// only. The Left and Right variants that follow take the same one argument.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809413)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNPositionedItem get_FirstItemAtPosition([System.Runtime.InteropServices.In] int X);
		[System.Runtime.InteropServices.DispId(1610809414)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNPositionedItem get_FirstItemLeftOfPosition([System.Runtime.InteropServices.In] int X);
		[System.Runtime.InteropServices.DispId(1610809415)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNPositionedItem get_FirstItemRightOfPosition([System.Runtime.InteropServices.In] int X);
		/// <summary>
		/// GradeOne, GradeTwo and GradeThree return string collections with no setter. Any changes
		/// have to go through the returned collection object.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809416)]
		CStringCollection GradeOne
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
		}
		[System.Runtime.InteropServices.DispId(1610809417)]
		CStringCollection GradeThree
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
		}
		[System.Runtime.InteropServices.DispId(1610809418)]
		CStringCollection GradeTwo
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
		}
		/// <summary>
		/// GridHeightSize and GridWidthSize are separate doubles. SnapToGrid and
		/// GridVisibleOnAllViews are the related bool settings further down.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809419)]
		double GridHeightSize
		{
			get;
			[param: System.Runtime.InteropServices.In]
			set;
		}
		[System.Runtime.InteropServices.DispId(1610809421)]
		bool GridVisibleOnAllViews
		{
			get;
			[param: System.Runtime.InteropServices.In]
			set;
		}
		[System.Runtime.InteropServices.DispId(1610809423)]
		double GridWidthSize
		{
			get;
			[param: System.Runtime.InteropServices.In]
			set;
		}
		/// <summary>
		/// This identifier is a read-only BSTR string, not a System.Guid. Callers that need a Guid
		/// must parse it.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809425)]
		string GuidId
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
			get;
		}
		[System.Runtime.InteropServices.DispId(1610809426)]
		bool HideMatchingTimeZoneFormat
		{
			get;
			[param: System.Runtime.InteropServices.In]
			set;
		}
		[System.Runtime.InteropServices.DispId(1610809428)]
		LNHorizontalLayout HorizontalLayout
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
		}
		/// <summary>
		/// The iterator type matches what CreateIcon produces.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809429)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNIconIterator get_Icons([System.Runtime.InteropServices.In] ChartItemSelectionMask SelMask, [System.Runtime.InteropServices.In] int Id);
		/// <summary>
		/// A null IconFile is marshaled as a null BSTR. The result is the same LNEntitySemanticType
		/// type that SelectEntitySemanticType fills in.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809430)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNEntitySemanticType get_IconSemanticType([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String IconFile);
		[System.Runtime.InteropServices.DispId(1610809431)]
		bool IsBackColourFilled
		{
			get;
			[param: System.Runtime.InteropServices.In]
			set;
		}
		/// <summary>
		/// LabelRule is an enum of type LabelMergeAndPasteRule and is passed as its underlying
		/// integer value.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809433)]
		LabelMergeAndPasteRule LabelRule
		{
			get;
			[param: System.Runtime.InteropServices.In]
			set;
		}
		/// <summary>
		/// CreateLabel differs from the other positioned factories because it takes no Identity
		/// argument.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809435)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNLabelIterator get_Labels([System.Runtime.InteropServices.In] ChartItemSelectionMask SelMask, [System.Runtime.InteropServices.In] int Id);
		/// <summary>
		/// This bool is grouped with the label settings. How it combines numeric link values is up
		/// to the server.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809436)]
		bool LabelSumNumericLinks
		{
			get;
			[param: System.Runtime.InteropServices.In]
			set;
		}
		[System.Runtime.InteropServices.DispId(1610809438)]
		LNPositionedItem LastItem
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
		}
		/// <summary>
		/// FindLinksByKey returns the same LNLinkIterator type, filtered by an LNDatabaseKey
		/// instead of SelMask and Id.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809439)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNLinkIterator get_Links([System.Runtime.InteropServices.In] ChartItemSelectionMask SelMask, [System.Runtime.InteropServices.In] int Id);
		[System.Runtime.InteropServices.DispId(1610809440)]
		LNLinkTypeCollection LinkTypes
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
		}
		/// <summary>
		/// Modified can be read or set directly, and ClearModified is a separate call.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809441)]
		bool Modified
		{
			get;
			[param: System.Runtime.InteropServices.In]
			set;
		}
		[System.Runtime.InteropServices.DispId(1610809443)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNOleItemIterator get_OleItems([System.Runtime.InteropServices.In] ChartItemSelectionMask SelMask, [System.Runtime.InteropServices.In] int Id);
		/// <summary>
		/// The palette collection is read-only here. Per-item-type palette choices go through
		/// get_CurrentUserPalette and set_CurrentUserPalette.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809444)]
		LNPaletteCollection Palettes
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
		}
		[System.Runtime.InteropServices.DispId(1610809445)]
		string Path
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
			get;
		}
		/// <summary>
		/// This is the reverse of get_DateTimeAtPosition by signature: a DateTime goes in as an OLE
		/// Automation DATE and an int X comes back.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809446)]
		int get_PositionAtDateTime([System.Runtime.InteropServices.In] System.DateTime Value);
		/// <summary>
		/// PositionedItems takes no filter arguments, unlike the get_ iterators.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809447)]
		LNPositionedItemIterator PositionedItems
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
		}
		/// <summary>
		/// PrintSettings is read-only, and RefreshPrinterSettings is the separate call next to it.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809448)]
		LNPrintSettings PrintSettings
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
		}
		[System.Runtime.InteropServices.DispId(1610809449)]
		LNPropertyBagCollection PropertyBags
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
		}
		/// <summary>
		/// RedrawSuspendCount is read-only. SuspendRedraw and ResumeRedraw are the calls declared
		/// alongside it.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809450)]
		int RedrawSuspendCount { get; }
		/// <summary>
		/// RevealHidden is a plain bool. HiddenItemsVisibilityState, declared near the end, is an
		/// enum-typed setting on the same subject.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809451)]
		bool RevealHidden
		{
			get;
			[param: System.Runtime.InteropServices.In]
			set;
		}
		/// <summary>
		/// Unlike ConstrainPoint, X here carries only the In attribute, so callers should not count
		/// on reading an updated X back after this call.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809453)]
		System.DateTime get_RoundedDateTimeNearPosition([System.Runtime.InteropServices.In] ref int X);
		[System.Runtime.InteropServices.DispId(1610809454)]
		LNSemanticTypeManager SemanticTypeManager
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
		}
		/// <summary>
		/// ShowAllFlag and ShowPages are independent bools with get and set.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809455)]
		bool ShowAllFlag
		{
			get;
			[param: System.Runtime.InteropServices.In]
			set;
		}
		[System.Runtime.InteropServices.DispId(1610809457)]
		bool ShowPages
		{
			get;
			[param: System.Runtime.InteropServices.In]
			set;
		}
		/// <summary>
		/// Snapshots is a read-only collection property.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809459)]
		LNSnapshotCollection Snapshots
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
		}
		[System.Runtime.InteropServices.DispId(1610809460)]
		bool SnapToGrid
		{
			get;
			[param: System.Runtime.InteropServices.In]
			set;
		}
		/// <summary>
		/// SourceHints is another getter-only string collection, like GradeOne, GradeTwo and
		/// GradeThree.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809462)]
		CStringCollection SourceHints
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
		}
		/// <summary>
		/// Strengths and Summary are read-only object properties. Each read returns a wrapped
		/// interface pointer.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809463)]
		LNStrengthCollection Strengths
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
		}
		[System.Runtime.InteropServices.DispId(1610809464)]
		LNSummary Summary
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
		}
		/// <summary>
		/// The iterator type matches what CreateTextBlock produces.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809465)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNTextBlockIterator get_TextBlocks([System.Runtime.InteropServices.In] ChartItemSelectionMask SelMask, [System.Runtime.InteropServices.In] int Id);
		/// <summary>
		/// Themes found here are of the LNTheme type that CreateTimeableLink takes as ThemeFrom and
		/// ThemeTo.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809466)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNThemeIterator get_Themes([System.Runtime.InteropServices.In] ChartItemSelectionMask SelMask, [System.Runtime.InteropServices.In] int Id);
		/// <summary>
		/// TimeBar and TimeZoneSystem are read-only. TimeZone can be set by passing an LNTimeZone
		/// interface In only, and UseLocalTimeZone is a separate bool.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809467)]
		LNTimeBar TimeBar
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
		}
		[System.Runtime.InteropServices.DispId(1610809468)]
		LNTimeZone TimeZone
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
			[param: System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			set;
		}
		[System.Runtime.InteropServices.DispId(1610809470)]
		LNTimeZoneSystem TimeZoneSystem
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
		}
		/// <summary>
		/// UndoEngine is read-only here. ClearUndoStack is a separate call on the chart itself.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809471)]
		LNUndoEngine UndoEngine
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
		}
		[System.Runtime.InteropServices.DispId(1610809472)]
		bool UseDefaultLinkSpacingWhenDragging
		{
			get;
			[param: System.Runtime.InteropServices.In]
			set;
		}
		[System.Runtime.InteropServices.DispId(1610809474)]
		bool UseLocalTimeZone
		{
			get;
			[param: System.Runtime.InteropServices.In]
			set;
		}
		/// <summary>
		/// This bool goes with the wiring settings that follow: WiringDistanceFar,
		/// WiringDistanceNear, WiringHeight and WiringSpacing, all doubles with get and set.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809476)]
		bool UseWiringHeightForThemeIcon
		{
			get;
			[param: System.Runtime.InteropServices.In]
			set;
		}
		/// <summary>
		/// Viewports is a read-only collection property.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809478)]
		LNViewportCollection Viewports
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
		}
		[System.Runtime.InteropServices.DispId(1610809479)]
		double WiringDistanceFar
		{
			get;
			[param: System.Runtime.InteropServices.In]
			set;
		}
		[System.Runtime.InteropServices.DispId(1610809481)]
		double WiringDistanceNear
		{
			get;
			[param: System.Runtime.InteropServices.In]
			set;
		}
		[System.Runtime.InteropServices.DispId(1610809483)]
		double WiringHeight
		{
			get;
			[param: System.Runtime.InteropServices.In]
			set;
		}
		[System.Runtime.InteropServices.DispId(1610809485)]
		double WiringSpacing
		{
			get;
			[param: System.Runtime.InteropServices.In]
			set;
		}
		
		/// <summary>
		/// All four arguments are BSTR strings in the order ClassName, ClassID, InstanceName,
		/// ConnectString. Swapped arguments still compile, so named arguments at the call site
		/// guard the order.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809487)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNDatabaseProxy AddDatabase([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String ClassName, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String ClassID, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String InstanceName, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String ConnectString);
		/// <summary>
		/// Both AssumedSemanticType methods take an LNSemanticType and return an
		/// LNPropertySemanticType. One is for date-time values and the other for labels.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809488)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNPropertySemanticType AssumedSemanticTypeForDateTime([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNSemanticType EffectiveSemanticType);
		[System.Runtime.InteropServices.DispId(1610809489)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNPropertySemanticType AssumedSemanticTypeForLabel([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNSemanticType EffectiveSemanticType);
		/// <summary>
		/// EntityToChange is passed In with a new Identity string and an LNDatabaseKey. The outcome
		/// comes back as an LNEntityMergeResult object rather than a bool.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809490)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNEntityMergeResult ChangeEntityKeys([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNEntity EntityToChange, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String NewIdentity, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNDatabaseKey DbKey);
		/// <summary>
		/// ClearModified, ClearSelection and ClearUndoStack each take no arguments and return
		/// nothing.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809491)]
		void ClearModified();
		[System.Runtime.InteropServices.DispId(1610809492)]
		void ClearSelection();
		[System.Runtime.InteropServices.DispId(1610809493)]
		void ClearUndoStack();
		/// <summary>
		/// Both coordinates are In and Out, so the server can replace them. For example, after int
		/// x = 105, y = 40; ConstrainPoint(ref x, ref y); x and y hold whatever point the server
		/// wrote back.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809494)]
		void ConstrainPoint([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref int X, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref int Y);
		/// <summary>
		/// The three bools come last in the order UserCanAdd, UserCanRemove, UserAttribute. They
		/// are easy to swap silently, so named arguments help here as well.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809495)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNAttributeClass CreateAttributeClass([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String Name, [System.Runtime.InteropServices.In] AttributeType Type, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String IconFile, [System.Runtime.InteropServices.In] bool UserCanAdd, [System.Runtime.InteropServices.In] bool UserCanRemove, [System.Runtime.InteropServices.In] bool UserAttribute);
		/// <summary>
		/// CreateBox and the two OLE item factories are the only Create methods here that take
		/// Width and Height. The other positioned factories take only X, Y, Label and Identity.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809496)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNBox CreateBox([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNBoxStyle Style, [System.Runtime.InteropServices.In] int X, [System.Runtime.InteropServices.In] int Y, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String Label, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String Identity, [System.Runtime.InteropServices.In] int Width, [System.Runtime.InteropServices.In] int Height);
		/// <summary>
		/// Each CreateXStyle returns a new style object that can be adjusted and then assigned to
		/// the matching CurrentXStyle property or passed to the matching CreateX method.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809497)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNBoxStyle CreateBoxStyle();
		[System.Runtime.InteropServices.DispId(1610809498)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNCircle CreateCircle([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNCircleStyle Style, [System.Runtime.InteropServices.In] int X, [System.Runtime.InteropServices.In] int Y, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String Label, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String Identity);
		[System.Runtime.InteropServices.DispId(1610809499)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNCircleStyle CreateCircleStyle();
		/// <summary>
		/// CreateCIStyle and CreateEntityStyle return LNCIStyle and LNEntityStyle. No Create method
		/// in this interface takes either type as its Style argument.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809500)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNCIStyle CreateCIStyle();
		[System.Runtime.InteropServices.DispId(1610809501)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNConnectionStyle CreateConnectionStyle();
		[System.Runtime.InteropServices.DispId(1610809502)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNEntityStyle CreateEntityStyle();
		/// <summary>
		/// CreateEvent follows the common factory shape: Style, X, Y, Label and Identity, with the
		/// result returned as an LNEvent.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809503)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNEvent CreateEvent([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNEventStyle Style, [System.Runtime.InteropServices.In] int X, [System.Runtime.InteropServices.In] int Y, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String Label, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String Identity);
		[System.Runtime.InteropServices.DispId(1610809504)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNEventStyle CreateEventStyle();
		[System.Runtime.InteropServices.DispId(1610809505)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNIcon CreateIcon([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNIconStyle Style, [System.Runtime.InteropServices.In] int X, [System.Runtime.InteropServices.In] int Y, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String Label, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String Identity);
		[System.Runtime.InteropServices.DispId(1610809506)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNIconStyle CreateIconStyle();
		/// <summary>
		/// Label is the only text argument. There is no Identity, so labels are not reachable
		/// through FindEntityByIdentity.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809507)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNLabel CreateLabel([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNLabelStyle Style, [System.Runtime.InteropServices.In] int X, [System.Runtime.InteropServices.In] int Y, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String Label);
		[System.Runtime.InteropServices.DispId(1610809508)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNLabelStyle CreateLabelStyle();
		/// <summary>
		/// EndFrom and EndTo are LNEnd objects, such as those reached through get_Ends. The link is
		/// created between them with the given Label.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809509)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNLink CreateLink([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNLinkStyle Style, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNEnd EndFrom, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNEnd EndTo, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String Label);
		[System.Runtime.InteropServices.DispId(1610809510)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNLinkStyle CreateLinkStyle();
		/// <summary>
		/// PathName names the file to embed. AsLink is a plain bool passed as VARIANT_BOOL.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809511)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNOleItem CreateOleItemFromPath([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNOleItemStyle Style, [System.Runtime.InteropServices.In] int X, [System.Runtime.InteropServices.In] int Y, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String Label, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String Identity, [System.Runtime.InteropServices.In] int Width, [System.Runtime.InteropServices.In] int Height, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String PathName, [System.Runtime.InteropServices.In] bool AsLink);
		/// <summary>
		/// This variant takes a ProgID string instead of a path and has no AsLink flag. The other
		/// arguments match CreateOleItemFromPath.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809512)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNOleItem CreateOleItemFromProgID([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNOleItemStyle Style, [System.Runtime.InteropServices.In] int X, [System.Runtime.InteropServices.In] int Y, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String Label, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String Identity, [System.Runtime.InteropServices.In] int Width, [System.Runtime.InteropServices.In] int Height, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String ProgID);
		[System.Runtime.InteropServices.DispId(1610809513)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNOleItemStyle CreateOleItemStyle();
		[System.Runtime.InteropServices.DispId(1610809514)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNTextBlock CreateTextBlock([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNTextBlockStyle Style, [System.Runtime.InteropServices.In] int X, [System.Runtime.InteropServices.In] int Y, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String Label, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String Identity);
		[System.Runtime.InteropServices.DispId(1610809515)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNTextBlockStyle CreateTextBlockStyle();
		[System.Runtime.InteropServices.DispId(1610809516)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNTheme CreateTheme([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNThemeStyle Style, [System.Runtime.InteropServices.In] int X, [System.Runtime.InteropServices.In] int Y, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String Label, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String Identity);
		[System.Runtime.InteropServices.DispId(1610809517)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNThemeStyle CreateThemeStyle();
		/// <summary>
		/// Unlike CreateLink, this factory connects two LNTheme objects and takes one X coordinate
		/// instead of end objects.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809518)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNLink CreateTimeableLink([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNLinkStyle Style, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNTheme ThemeFrom, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNTheme ThemeTo, [System.Runtime.InteropServices.In] int X, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String Label);
		/// <summary>
		/// Because removal is by int Index, any index the caller has stored should be re-read
		/// against DatabaseCount after the call.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809519)]
		void DeleteDatabase([System.Runtime.InteropServices.In] int Index);
		/// <summary>
		/// SubPageIndex and ItemIndex are optional VARIANTs. When a C# caller omits them,
		/// Type.Missing is passed, which COM receives as VT_ERROR with DISP_E_PARAMNOTFOUND.
		/// EditItemProperties is the shorter form without them.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809520)]
		void EditChartItemProperties([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNChartItem ChartItem, [System.Runtime.InteropServices.In] ChartItemPropertyPage Pages, [System.Runtime.InteropServices.In] ChartItemPropertyPage FocusPage, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] System.Object SubPageIndex, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] System.Object ItemIndex);
		[System.Runtime.InteropServices.DispId(1610809521)]
		void EditChartProperties([System.Runtime.InteropServices.In] ChartPropertyPage Pages, [System.Runtime.InteropServices.In] ChartPropertyPage FocusPage);
		[System.Runtime.InteropServices.DispId(1610809522)]
		void EditDefaultStyles([System.Runtime.InteropServices.In] ChartItemPropertyPage Pages, [System.Runtime.InteropServices.In] ChartItemPropertyPage FocusPage);
		[System.Runtime.InteropServices.DispId(1610809523)]
		void EditItemProperties([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNChartItem ChartItem, [System.Runtime.InteropServices.In] ChartItemPropertyPage Pages, [System.Runtime.InteropServices.In] ChartItemPropertyPage FocusPage);
		[System.Runtime.InteropServices.DispId(1610809524)]
		void EditSelectionProperties([System.Runtime.InteropServices.In] ChartItemPropertyPage Pages, [System.Runtime.InteropServices.In] ChartItemPropertyPage FocusPage);
		/// <summary>
		/// Id is the same int Id used by the iterator accessors.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809525)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNChartItem FindChartItemById([System.Runtime.InteropServices.In] int Id);
		/// <summary>
		/// Identity matches the string passed to a Create method or produced by
		/// GenerateUniqueIdentity.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809526)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNEntity FindEntityByIdentity([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String Identity);
		[System.Runtime.InteropServices.DispId(1610809527)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNEntity FindEntityByKey([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNDatabaseKey Key);
		[System.Runtime.InteropServices.DispId(1610809528)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNLinkIterator FindLinksByKey([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNDatabaseKey Key);
		/// <summary>
		/// ForceRedraw takes no arguments. It sits apart from the SuspendRedraw and ResumeRedraw
		/// pair.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809529)]
		void ForceRedraw();
		/// <summary>
		/// The returned BSTR string can be passed straight in as the Identity argument of a Create
		/// method.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809530)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
		string GenerateUniqueIdentity();
		/// <summary>
		/// The kind of checkpoint is chosen by the ChartCheckpointType enum. The result is a
		/// separate LNChartCheckpoint object.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809531)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNChartCheckpoint GetChartCheckpoint([System.Runtime.InteropServices.In] ChartCheckpointType CheckpointType);
		[System.Runtime.InteropServices.DispId(1610809532)]
		void Initialise();
		/// <summary>
		/// LoadChart takes a BSTR FilePath. The save methods below take the same kind of argument.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809533)]
		void LoadChart([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String FilePath);
		/// <summary>
		/// The enum argument chooses the merge operation applied from SourceClass to DestClass.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809534)]
		void MergeAttributeClasses([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNAttributeClass SourceClass, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNAttributeClass DestClass, [System.Runtime.InteropServices.In] AttributeBehaviour MergeOperation);
		[System.Runtime.InteropServices.DispId(1610809535)]
		void RefreshPrinterSettings();
		/// <summary>
		/// ReleaseFile takes no path and acts on whatever file the chart currently holds.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809536)]
		void ReleaseFile();
		/// <summary>
		/// When SuspendRedraw and ResumeRedraw are used as a pair, calling ResumeRedraw from a
		/// finally block keeps an exception in between from leaving them unmatched.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809537)]
		void ResumeRedraw();
		[System.Runtime.InteropServices.DispId(1610809538)]
		void SaveChart([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String FilePath);
		/// <summary>
		/// SaveCopyOfChart has the same signature as SaveChart. The two are distinct server calls
		/// with their own DispIds.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809539)]
		void SaveCopyOfChart([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String FilePath);
		/// <summary>
		/// The four ints are Out only, so the caller's starting values are not sent. All four are
		/// filled in by the call.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809540)]
		void SavedVersion([System.Runtime.InteropServices.Out] out int Major, [System.Runtime.InteropServices.Out] out int Minor, [System.Runtime.InteropServices.Out] out int Point, [System.Runtime.InteropServices.Out] out int Build);
		/// <summary>
		/// The ref argument is In and Out. The current choice is passed in, and the chosen type is
		/// read back. The bool result comes back separately from the ref value, so callers should
		/// check it before using the returned type.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809541)]
		bool SelectEntitySemanticType([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String Title, [System.Runtime.InteropServices.In] bool AllowNoSelection, [System.Runtime.InteropServices.In] bool ShowEffectiveSemanticTypesOnly, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref LNEntitySemanticType SelectedEntitySemanticType);
		[System.Runtime.InteropServices.DispId(1610809542)]
		bool SelectLinkSemanticType([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String Title, [System.Runtime.InteropServices.In] bool AllowNoSelection, [System.Runtime.InteropServices.In] bool ShowEffectiveSemanticTypesOnly, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref LNLinkSemanticType SelectedLinkSemanticType);
		/// <summary>
		/// Unlike the entity and link pickers, this one takes a SemanticDataType Branch instead of
		/// a ShowEffectiveSemanticTypesOnly flag.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809543)]
		bool SelectPropertySemanticType([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String Title, [System.Runtime.InteropServices.In] bool AllowNoSelection, [System.Runtime.InteropServices.In] SemanticDataType Branch, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref LNPropertySemanticType SelectedPropertySemanticType);
		/// <summary>
		/// ReadOnly is passed In, and the bool result is returned by the server.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809544)]
		bool ShowCoverSheet([System.Runtime.InteropServices.In] bool ReadOnly);
		/// <summary>
		/// X1 and X2 give the source span and NewX1 and NewX2 the target span. For example, 100,
		/// 200, 100, 300 turns a span 100 wide into one 200 wide. How items move inside it depends
		/// on Stretch and the server.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809545)]
		void StretchArea([System.Runtime.InteropServices.In] int X1, [System.Runtime.InteropServices.In] int X2, [System.Runtime.InteropServices.In] int NewX1, [System.Runtime.InteropServices.In] int NewX2, [System.Runtime.InteropServices.In] StretchOption Stretch);
		[System.Runtime.InteropServices.DispId(1610809546)]
		void SuspendRedraw();
		/// <summary>
		/// The link and both new ends go in as interface pointers, and the result is an
		/// LNLinkMergeResult object.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809547)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		LNLinkMergeResult TransferLink([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNLink Link, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNEnd NewEndFrom, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] LNEnd NewEndTo);
		/// <summary>
		/// These two members come after TransferLink and use a different DispId range. They still
		/// take the next vtable slots in declaration order.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610874880)]
		bool ConfirmVersion6DataLoss();
		[System.Runtime.InteropServices.DispId(1610874881)]
		void SaveChartInVersion6Format([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String FilePath);
		/// <summary>
		/// The enum value crosses as its underlying integer. It is the last property in the layout,
		/// followed only by the hit-test methods.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610940416)]
		HiddenItemsVisibility HiddenItemsVisibilityState
		{
			get;
			[param: System.Runtime.InteropServices.In]
			set;
		}
		/// <summary>
		/// The result is marshaled as a bare IUnknown and typed object. Callers cast it to the
		/// interface they need, such as LNChartItem, and that cast runs QueryInterface.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610940418)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
		object GetChartItemAtPoint([System.Runtime.InteropServices.In] int X, [System.Runtime.InteropServices.In] int Y, [System.Runtime.InteropServices.In] int Margin);
		/// <summary>
		/// The result comes back through the In and Out RetVal argument instead of a return value.
		/// The caller's variable is sent in as well, so it should be initialised, for example to
		/// null.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610940419)]
		void GetChartItemTouchingRect([System.Runtime.InteropServices.In] int X1, [System.Runtime.InteropServices.In] int Y1, [System.Runtime.InteropServices.In] int X2, [System.Runtime.InteropServices.In] int Y2, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] ref object RetVal);
		/// <summary>
		/// This method has the same shape as GetChartItemTouchingRect, with the same rectangle
		/// corners and the same In and Out RetVal. It is a separate server call.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610940420)]
		void GetChartItemWithinRect([System.Runtime.InteropServices.In] int X1, [System.Runtime.InteropServices.In] int Y1, [System.Runtime.InteropServices.In] int X2, [System.Runtime.InteropServices.In] int Y2, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] ref object RetVal);
		/// <summary>
		/// This method takes the same X, Y and Margin as GetChartItemAtPoint, plus an item passed
		/// as IUnknown. That lets a caller feed a returned object back in on the next call.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610940421)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
		object GetNextChartItemAtPoint([System.Runtime.InteropServices.In] int X, [System.Runtime.InteropServices.In] int Y, [System.Runtime.InteropServices.In] int Margin, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] object ChartItem);
		/// <summary>
		/// This method takes the rectangle corners of GetChartItemTouchingRect plus an item passed
		/// In as IUnknown. The next result comes back through RetVal.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610940422)]
		void GetNextChartItemTouchingRect([System.Runtime.InteropServices.In] int X1, [System.Runtime.InteropServices.In] int Y1, [System.Runtime.InteropServices.In] int X2, [System.Runtime.InteropServices.In] int Y2, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] object ChartItem, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] ref object RetVal);
		/// <summary>
		/// This is the WithinRect counterpart of the method above and has the same argument layout.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610940423)]
		void GetNextChartItemWithinRect([System.Runtime.InteropServices.In] int X1, [System.Runtime.InteropServices.In] int Y1, [System.Runtime.InteropServices.In] int X2, [System.Runtime.InteropServices.In] int Y2, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] object ChartItem, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] ref object RetVal);
	}
}
