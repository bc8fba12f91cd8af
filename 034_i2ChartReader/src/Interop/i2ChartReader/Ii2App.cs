/*
 * Declares the managed view of a COM chart-reader component and the host-side interfaces it calls
 * back into, then connects COM events to .NET delegates. A host implements Ii2AppCaption,
 * Ii2AppHelp and Ii2AppHourglass on one object, and the component reaches them through its
 * Application property. The host drives the component through _DChartReader: it passes
 * ReaderCommands values to CallCommand and tests the int masks from GetDataCommandState and
 * GetViewCommandState against the two flag enums. Subscribing to a _DChartReaderEvents_Event event
 * runs an add_ method on the event provider, which advises one new sink helper per handler on the
 * component's connection point and keeps the helpers in a list so the matching remove_ method can
 * unadvise them.
 */
using System;
using System.Collections;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Threading;

namespace Interop.i2ChartReader
{
  /// <summary>
  /// Host-side, IUnknown-based interface that only lets the component read a caption string,
  /// marshalled as a BSTR.
  /// </summary>
  [ComImport]
  [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
  [Guid("29C44DE1-28D6-4C95-8DEF-A666763F5B70")]
  [TypeLibType(TypeLibTypeFlags.FOleAutomation)]
  public interface Ii2AppCaption
  {
    [DispId(1610678272)]
    string Caption
    {
      [MethodImpl(MethodImplOptions.InternalCall)]
      [return: MarshalAs(UnmanagedType.BStr)]
      get;
    }
  }

  [ComImport]
  [TypeLibType(TypeLibTypeFlags.FOleAutomation)]
  [Guid("29C44DE2-28D6-4C95-8DEF-A666763F5B70")]
  [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
  public interface Ii2AppHelp
  {
    /// <summary>
    /// Each argument is declared Struct, so it crosses as a VARIANT, and each is optional, so a
    /// managed caller may leave any of them out.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    void Help([In][Optional][MarshalAs(UnmanagedType.Struct)] object HelpFile, [In][Optional][MarshalAs(UnmanagedType.Struct)] object HelpContextID, [In][Optional][MarshalAs(UnmanagedType.Struct)] object Helpstring);
  }

  /// <summary>
  /// Host-side progress interface: by their signatures, StartHourGlass returns an int, and every
  /// other member except Refresh takes an int HourGlassId.
  /// </summary>
  [ComImport]
  [TypeLibType(TypeLibTypeFlags.FOleAutomation)]
  [Guid("29C44DE3-28D6-4C95-8DEF-A666763F5B70")]
  [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
  public interface Ii2AppHourglass
  {
    [MethodImpl(MethodImplOptions.InternalCall)]
    void EndHourGlass([In] int HourGlassId);

    [MethodImpl(MethodImplOptions.InternalCall)]
    void ProgressTick([In] int HourGlassId);

    [MethodImpl(MethodImplOptions.InternalCall)]
    void Refresh();

    [MethodImpl(MethodImplOptions.InternalCall)]
    void SetMessage([In] int HourGlassId, [In][MarshalAs(UnmanagedType.BStr)] string Message);

    [MethodImpl(MethodImplOptions.InternalCall)]
    void SetProgress([In] int HourGlassId, [In] int Progress);

    /// <summary>
    /// Takes a message and a ProgressMin/ProgressMax pair and returns the int that the other
    /// members take as HourGlassId.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    int StartHourGlass([In][MarshalAs(UnmanagedType.BStr)] string Message, [In] int ProgressMin, [In] int ProgressMax);
  }

  /// <summary>
  /// The host application object handed to the viewer's Application property. It has no
  /// members of its own: the viewer reaches the host through Ii2AppCaption, Ii2AppHelp and
  /// Ii2AppHourglass on the same object.
  /// </summary>
  public interface IApplicationInternal
  {
  }

  /// <summary>
  /// No values are given, so the members number from zero in order: SearchActionEdit is 0 and
  /// SearchActionRemoveFromSelection is 4. Search takes one of them as its Action argument.
  /// </summary>
  [Guid("29C44FAE-28D6-4C95-8DEF-A666763F5B70")]
  public enum SearchActionOption
  {
    SearchActionEdit,
    SearchActionSelect,
    SearchActionSelectAll,
    SearchActionAddToSelection,
    SearchActionRemoveFromSelection,
  }

  /// <summary>
  /// Numbered 0 to 2 in order and passed to Search as Area.
  /// </summary>
  [Guid("29C44FAD-28D6-4C95-8DEF-A666763F5B70")]
  public enum SearchAreaOption
  {
    SearchAreaEntitiesAndLinks,
    SearchAreaEntities,
    SearchAreaLinks,
  }

  /// <summary>
  /// Bit flags for the int that GetDataCommandState returns and that DataCommandStateChangeAfter
  /// passes as NewCmdMask and OldCmdMask. Test a flag with a bitwise AND. For example, a mask of
  /// 0x00000101 has DataStateChartModified and DataStateSelection set. XOR the new and old masks to
  /// find what changed: old 0x100 and new 0x300 give 0x200, so DataStateSelectionHasLinks turned
  /// on.
  /// </summary>
  [Guid("29C44FAA-28D6-4C95-8DEF-A666763F5B70")]
  public enum ReaderDataCommandState
  {
    /// <summary>
    /// Zero has no bits, so ANDing any mask with it always gives zero; test it by comparing the
    /// whole mask for equality.
    /// </summary>
    DataStateNoValue = 0x00000000,
    DataStateChartModified = 0x00000001,
    DataStateSnapToGrid = 0x00000002,
    DataStateUndoPresent = 0x00000008,
    DataStateFindNext = 0x00000010,
    DataStatePrinterAvailable = 0x00000020,
    DataStateGridVisibleOnAllViews = 0x00000040,
    DataStateSelection = 0x00000100,
    DataStateSelectionHasLinks = 0x00000200,
    DataStateSelectionHasEnds = 0x00000400,
    DataStateSelectionHasManyEnds = 0x00000800,
    DataStateSelectionHasManyLinks = 0x00001000,
    DataStateSelectionHasCards = 0x00004000,
    DataStateSelectionHasOLE = 0x00002000,
    DataStateSelectionSingle = 0x00008000,
    DataStateSelectionHasMultipleLink = 0x00010000,
    DataStateSelectionHasLabel = 0x00020000,
    DataStateSelectionHasThemeLine = 0x00040000,
    DataStateSelectionHasEntities = 0x00080000,
    DataStateUserAttributeClasses = 0x00100000,
    DataStateIsNextSnapshot = 0x00200000,
    DataStateIsPreviousSnapshot = 0x00400000,
    DataStateRevealHidden = 0x01000000,
    DataStatePageBoundariesShown = 0x00800000,
    DataStateBackgroundItems = 0x02000000,
    DataStateRevealHiddenAsGrayed = 0x20000000,
  }

  /// <summary>
  /// Bit flags for GetViewCommandState and for the masks in ViewCommandStateChangeAfter, tested the
  /// same way as the data flags. For example, 0x00000006 means the view is at both its maximum and
  /// minimum scale.
  /// </summary>
  [Guid("29C44FA9-28D6-4C95-8DEF-A666763F5B70")]
  public enum ReaderViewCommandState
  {
    ViewStateNoValue = 0x00000000,
    ViewStateGridVisibleOnView = 0x00000001,
    ViewStateAtMaxScale = 0x00000002,
    ViewStateAtMinScale = 0x00000004,
    ViewStateTimeBarVisible = 0x00000008,
    ViewStateDragChart = 0x00000010,
  }

  /// <summary>
  /// Command codes for _DChartReader.CallCommand, which takes an int, so a value is cast:
  /// CallCommand((int)ReaderCommands.i2ZoomIn) sends 10000.
  /// </summary>
  [Guid("29C44FAB-28D6-4C95-8DEF-A666763F5B70")]
  public enum ReaderCommands
  {
    i2ZoomIn = 10000,
    i2ZoomOut = 10001,
    i2ZoomToArea = 10002,
    i2ActualSize = 10003,
    i2FitChartInWindow = 10004,
    i2FitSelectionInWindow = 10005,
    i2PanRight = 10006,
    i2PanLeft = 10007,
    i2PanUp = 10008,
    i2PanDown = 10009,
    i2PanRightPage = 10010,
    i2PanLeftPage = 10011,
    i2PanUpPage = 10012,
    i2PanDownPage = 10013,
    i2TimeBarVisible = 10014,
    i2SmoothZoomIn = 10020,
    i2SmoothZoomOut = 10021,
    i2SmoothActualSize = 10022,
    i2SmoothFitChartInWindow = 10023,
    i2SmoothFitSelectionInWindow = 10024,
    i2SmoothFitHeightInWindow = 10025,
    i2SetEditMode = 10050,
    i2SetDragMode = 10060,
    i2RefreshIconImages = 8400,
    i2FilePageSetup = 12001,
    i2FilePrintSetup = 12002,
    i2FilePrint = 12003,
    i2FilePrintDirect = 12004,
    i2EditCopy = 12052,
    i2EditSelectAll = 12056,
    i2InvertSelection = 12057,
    i2SelectConnection = 12059,
    i2EditFind = 12060,
    i2EditFindNext = 12062,
    i2Properties = 12063,
    i2CopyCards = 12065,
    i2EditCopySelectionOnly = 12285,
    i2ChartItemAttributes = 12069,
    i2ChartItemAnalysisAttributes = 12070,
    i2ChartItemCards = 12071,
    i2ChartItemCardsList = 12072,
    i2ChartItemDateAndTime = 12073,
    i2ChartItemDescriptionAndGrades = 12074,
    i2ChartItemIdentity = 12079,
    i2Snapshots = 12101,
    i2NextSnapshot = 12102,
    i2PreviousSnapshot = 12103,
    i2RevealHiddenChartItems = 14000,
    i2RevealHiddenChartItemsAsGrayed = 14004,
    /// <summary>
    /// i2ContextSelectEnds and i2SelectEnds share 14101, and every i2READER_CMD_ name below repeats
    /// an earlier value. Converting one of these values back to a name with ToString may therefore
    /// give any of the names that share it.
    /// </summary>
    i2ContextSelectEnds = 14101,
    i2SelectEnds = 14101,
    i2CombinedProperties = 14102,
    i2SelectConnections = 14104,
    i2SelectionPropertiesInTurn = 14103,
    i2PageBoundaries = 14050,
    // The names the reader program uses for the same commands.
    i2READER_CMD_COPY = i2EditCopy,
    i2READER_CMD_COPY_AS_CARDS = i2CopyCards,
    i2READER_CMD_FIND = i2EditFind,
    i2READER_CMD_FIND_NEXT = i2EditFindNext,
    i2READER_CMD_SELECT_ALL = i2EditSelectAll,
    i2READER_CMD_SELECT_INVERT = i2InvertSelection,
    i2READER_CMD_PROPERTIES = i2Properties,
    i2READER_CMD_PRINT = i2FilePrint,
    i2READER_CMD_PRINT_SETUP = i2FilePrintSetup,
    i2READER_CMD_ZOOM_IN = i2ZoomIn,
    i2READER_CMD_ZOOM_OUT = i2ZoomOut,
    i2READER_CMD_ZOOM_BOX = i2ZoomToArea,
    i2READER_CMD_VIEW_100 = i2ActualSize,
    i2READER_CMD_VIEW_FIT = i2FitChartInWindow,
    i2READER_CMD_VIEW_FIT_SELECTION = i2FitSelectionInWindow,
    i2READER_CMD_VIEW_FIT_VERTICAL = i2SmoothFitHeightInWindow,
    i2READER_CMD_SNAPSHOTS = i2Snapshots,
    i2READER_CMD_SNAPSHOT_NEXT = i2NextSnapshot,
    i2READER_CMD_SNAPSHOT_PREVIOUS = i2PreviousSnapshot,
    i2READER_CMD_REVEAL_HIDDEN = i2RevealHiddenChartItems,
    i2READER_CMD_REVEAL_HIDDEN_GRAYSCALE = i2RevealHiddenChartItemsAsGrayed,
    i2READER_CMD_PAGE_BOUNDARIES = i2PageBoundaries,
    i2READER_CMD_DRAG_MODE = i2SetDragMode,
    i2READER_CMD_POINTER_DEFAULT = i2SetEditMode,
  }

  // Summary:
  //     Represents the COM type _DChartReader.
  [ComImport]
  [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FHidden)]
  [Guid("29C44EAA-28D6-4C95-8DEF-A666763F5B70")]
  [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
  public interface _DChartReader
	{
		// Properties.
		[DispId(1)]
		object Application { get; set; }

		/// <summary>
		/// Property strings cross as BSTRs in both directions.
		/// </summary>
		[DispId(2)]
		string HelpFilePath { [return: MarshalAs(UnmanagedType.BStr)] get; [param: MarshalAs(UnmanagedType.BStr)] set; }

		[DispId(3)]
		int LocaleId { get; set; }

		[DispId(4)]
		bool ToolbarVisible { get; set; }

		/// <summary>
		/// -518 is the standard stock dispatch id for a Caption property, so this maps to the
		/// component's stock caption.
		/// </summary>
		[DispId(-518)]
		string Caption { [return: MarshalAs(UnmanagedType.BStr)] get; [param: MarshalAs(UnmanagedType.BStr)] set; }
			
		// Ordinary members.		
		[DispId(5), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void CallCommand(int Command);

		/// <summary>
		/// The result is a ReaderDataCommandState bit mask carried as a plain int; cast it or AND
		/// it with the flag values.
		/// </summary>
		[DispId(6), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		int GetDataCommandState();

		[DispId(7), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		int GetVersion();

		/// <summary>
		/// The result is a ReaderViewCommandState bit mask carried as an int.
		/// </summary>
		[DispId(8), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		int GetViewCommandState();

		/// <summary>
		/// Loading reports its outcome as a bool return value rather than through an exception.
		/// </summary>
		[DispId(9), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		bool Load([MarshalAs(UnmanagedType.BStr)] string PathName);

		/// <summary>
		/// Takes a URL rather than a file path. The events interface separately has
		/// OnChartLoadCompleted, which carries a URL and a success flag.
		/// </summary>
		[DispId(10), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		bool LoadURL([MarshalAs(UnmanagedType.BStr)] string URL);

		[DispId(11), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		bool RestoreSnapshot([MarshalAs(UnmanagedType.BStr)] string SnapshotName);

		/// <summary>
		/// Text is a BSTR, and the area and action travel as the numeric values of the two search
		/// enums. The two bools choose whether labels and identities are searched.
		/// </summary>
		[DispId(12), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		bool Search([MarshalAs(UnmanagedType.BStr)] string Text, SearchAreaOption Area, bool SearchLabel, bool SearchIdentity, SearchActionOption Action);

		[DispId(13), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void SelectionGroup(int Selection, bool Toggle, bool SelOnly);

		/// <summary>
		/// Returns a late-bound IDispatch object, so its members are only reachable through dynamic
		/// or reflection calls.
		/// </summary>
		[DispId(14), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.IDispatch)]
		Object GetOnlineiLink();

		[DispId(15), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		bool Save([MarshalAs(UnmanagedType.BStr)] string PathName);

		[DispId(16), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		bool Is6Point0Format();

		/// <summary>
		/// Writes to PathName and returns a bool result, as Save does.
		/// </summary>
		[DispId(17), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		bool SaveIn6Point0Format([MarshalAs(UnmanagedType.BStr)] string PathName);

		/// <summary>
		/// -552 is the standard stock dispatch id for AboutBox.
		/// </summary>
		[DispId(-552), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void AboutBox();
  }

  /// <summary>
  /// Outgoing interface that the component calls on each advised sink.
  /// _DChartReaderEvents_SinkHelper implements it.
  /// </summary>
  [ComImport]
  [TypeLibType(TypeLibTypeFlags.FDispatchable)]
  [Guid("29C44EAB-28D6-4C95-8DEF-A666763F5B70")]
  [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
  public interface _DChartReaderEvents
	{
		[DispId(1), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void DataCommandStateChangeAfter(int NewCmdMask, int OldCmdMask);

		[DispId(2), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void OnChartLoadCompleted([MarshalAs(UnmanagedType.BStr)] string URL, bool Succeeded);

		[DispId(3), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void ViewCommandStateChangeAfter(int NewCmdMask, int OldCmdMask);

		/// <summary>
		/// EnableDefault is passed by reference, so a value the handler writes to it goes back to
		/// the component when the call returns.
		/// </summary>
		[DispId(4), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void MouseDragFinishDo(short Button, short Shift, int ChartX, int ChartY, [MarshalAs(UnmanagedType.IDispatch)] object ChartItem, [MarshalAs(UnmanagedType.IDispatch)] object View, ref bool EnableDefault);
	}

  // Summary:
  //     The .NET event side of _DChartReaderEvents; the event provider joins its handlers to
  //     the component's connection point.
  [ComEventInterface(typeof(_DChartReaderEvents), typeof(_DChartReaderEvents_EventProvider))]
  [ComVisible(false)]
  [TypeLibType(TypeLibTypeFlags.FHidden)]
  public interface _DChartReaderEvents_Event
  {
    /// <summary>
    /// With ComEventInterface, adding or removing a handler on these events runs the matching add_
    /// or remove_ method of _DChartReaderEvents_EventProvider.
    /// </summary>
    event _DChartReaderEvents_DataCommandStateChangeAfterEventHandler DataCommandStateChangeAfter;
    event _DChartReaderEvents_OnChartLoadCompletedEventHandler OnChartLoadCompleted;
    event _DChartReaderEvents_ViewCommandStateChangeAfterEventHandler ViewCommandStateChangeAfter;
    event _DChartReaderEvents_MouseDragFinishDoEventHandler MouseDragFinishDo;
  }

  // Summary:
  //     Event delegate for _DChartReaderEvents.DataCommandStateChangeAfter.Represents the method that will handle the DataCommandStateChangeAfter event of the _DChartReaderEvents interface.
  [ComVisible(false)]
  public delegate void _DChartReaderEvents_DataCommandStateChangeAfterEventHandler(int NewCmdMask, int OldCmdMask);

  // Summary:
  //     Event delegate for _DChartReaderEvents.MouseDragFinishDo.Represents the method that will handle the MouseDragFinishDo event of the _DChartReaderEvents interface.
  [ComVisible(false)]
  public delegate void _DChartReaderEvents_MouseDragFinishDoEventHandler(short Button, short Shift, int ChartX, int ChartY, [MarshalAs(UnmanagedType.IDispatch)] object ChartItem, [MarshalAs(UnmanagedType.IDispatch)] object View, ref bool EnableDefault);

  // Summary:
  //     Event delegate for _DChartReaderEvents.OnChartLoadCompleted.Represents the method that will handle the OnChartLoadCompleted event of the _DChartReaderEvents interface.
  [ComVisible(false)]
  public delegate void _DChartReaderEvents_OnChartLoadCompletedEventHandler([MarshalAs(UnmanagedType.BStr)] string URL, bool Succeeded);

  // Summary:
  //     Event delegate for _DChartReaderEvents.ViewCommandStateChangeAfter.Represents the method that will handle the ViewCommandStateChangeAfter event of the _DChartReaderEvents interface.
  [ComVisible(false)]
  public delegate void _DChartReaderEvents_ViewCommandStateChangeAfterEventHandler(int NewCmdMask, int OldCmdMask);

  // Summary:
  //     Creates an instance and manages the lifetime of the event sink used for the
  //     COM DChartReaderEvents sink interface.
  [ClassInterface(ClassInterfaceType.None)]
  [TypeLibType(TypeLibTypeFlags.FHidden)]
  public sealed class _DChartReaderEvents_SinkHelper : _DChartReaderEvents
	{
		/// <summary>
		/// Holds the cookie that Advise returned for this helper; the provider passes it back to
		/// Unadvise on removal.
		/// </summary>
		public int m_dwCookie;
		/// <summary>
		/// The provider sets only one of these four fields on each helper it creates, so the other
		/// three stay null and their callbacks do nothing.
		/// </summary>
		public _DChartReaderEvents_DataCommandStateChangeAfterEventHandler m_DataCommandStateChangeAfterDelegate;
		public _DChartReaderEvents_MouseDragFinishDoEventHandler m_MouseDragFinishDoDelegate;
		public _DChartReaderEvents_OnChartLoadCompletedEventHandler m_OnChartLoadCompletedDelegate;
		public _DChartReaderEvents_ViewCommandStateChangeAfterEventHandler m_ViewCommandStateChangeAfterDelegate;

		/// <summary>
		/// Forwards to the stored handler. With no handler the call returns without effect, which
		/// is the normal case for a helper made for a different event.
		/// </summary>
		public void DataCommandStateChangeAfter(int NewCmdMask, int OldCmdMask)
		{
			if(m_DataCommandStateChangeAfterDelegate!=null)
            {
				m_DataCommandStateChangeAfterDelegate(NewCmdMask, OldCmdMask);
				return;
			}
		}

		/// <summary>
		/// The ref is passed straight through, so a change the handler makes to EnableDefault
		/// reaches the COM caller.
		/// </summary>
		public void MouseDragFinishDo(short Button, short Shift, int ChartX, int ChartY, object ChartItem, object View, ref bool EnableDefault)
		{
			if(m_MouseDragFinishDoDelegate!=null)
            {
				m_MouseDragFinishDoDelegate(Button, Shift, ChartX, ChartY, ChartItem, View, ref EnableDefault);
				return;
			}
		}

		public void OnChartLoadCompleted(string URL, bool Succeeded)
		{
			if(m_OnChartLoadCompletedDelegate!=null)
            {
				m_OnChartLoadCompletedDelegate(URL, Succeeded);
				return;
			}
		}

		public void ViewCommandStateChangeAfter(int NewCmdMask, int OldCmdMask)
		{
			if(m_ViewCommandStateChangeAfterDelegate!=null)
            {
				m_ViewCommandStateChangeAfterDelegate(NewCmdMask, OldCmdMask);
				return;
			}
		}

		/// <summary>
		/// Internal, so sinks come only from the provider. The explicit zero and nulls equal the
		/// field defaults.
		/// </summary>
		internal _DChartReaderEvents_SinkHelper()
		{
			m_dwCookie = 0;
			m_DataCommandStateChangeAfterDelegate = null;
			m_OnChartLoadCompletedDelegate = null;
			m_ViewCommandStateChangeAfterDelegate = null;
			m_MouseDragFinishDoDelegate = null;
		}
  }

  // Summary:
  //     Creates the connection point and wires/unwires the event sink that has
  //     been inserted into the COM connection point.
  internal sealed partial class _DChartReaderEvents_EventProvider : _DChartReaderEvents_Event, IDisposable
	{
		/// <summary>
		/// Set by the constructor from the component object; Init looks up the connection point
		/// through it.
		/// </summary>
		private IConnectionPointContainer m_ConnectionPointContainer;
		/// <summary>
		/// Holds one sink helper per added handler. It is null before the first add and again after
		/// the last helper is removed, and each remove_ method returns at once while it is null.
		/// </summary>
		private ArrayList m_aEventSinkHelpers;
		/// <summary>
		/// Null until the first add, and reset to null when the last helper is removed, so the next
		/// add runs Init again.
		/// </summary>
		private IConnectionPoint m_ConnectionPoint;

		/// <summary>
		/// Looks up the connection point for the id built below and starts an empty helper list.
		/// Callers run it inside the lock and only while m_ConnectionPoint is null.
		/// </summary>
		private void Init()
		{
			IConnectionPoint connectionPoint = (IConnectionPoint) null;
      // The sixteen bytes form the Guid that is passed to FindConnectionPoint.
      Guid guid = new Guid(new byte[16]
      {
        (byte) 171,
        (byte) 78,
        (byte) 196,
        (byte) 41,
        (byte) 214,
        (byte) 40,
        (byte) 149,
        (byte) 76,
        (byte) 141,
        (byte) 239,
        (byte) 166,
        (byte) 102,
        (byte) 118,
        (byte) 63,
        (byte) 91,
        (byte) 112
      });
			// FindConnectionPoint returns no status here, so a failed lookup comes back as an
			// exception. In that case neither field below is assigned.
			m_ConnectionPointContainer.FindConnectionPoint(ref guid, out connectionPoint);
			m_ConnectionPoint = (IConnectionPoint) connectionPoint;
			// A fresh list replaces any earlier one, so state left from a previous connection is
			// not reused.
			m_aEventSinkHelpers = new ArrayList();
		}

		/// <summary>
		/// Under the lock, makes sure a connection point exists, advises a new helper, and then
		/// stores the handler and the helper. Each call makes its own helper and cookie, so adding
		/// the same handler twice gives two helpers and the handler runs twice per event.
		/// </summary>
		public void add_DataCommandStateChangeAfter(_DChartReaderEvents_DataCommandStateChangeAfterEventHandler NewDelegate)
		{
			Monitor. Enter(this);
			try
			{
				if(m_ConnectionPoint==null)
					Init();
				_DChartReaderEvents_SinkHelper _DChartReaderEvents_SinkHelper = new _DChartReaderEvents_SinkHelper();
				int dwCookie = 0;
				// If Advise throws, the helper is never added to the list, and the finally block
				// still releases the lock.
				m_ConnectionPoint.Advise(_DChartReaderEvents_SinkHelper, out dwCookie);
				_DChartReaderEvents_SinkHelper.m_dwCookie = dwCookie;
				// Combining with the helper's null field returns NewDelegate itself, so the helper
				// holds exactly the handler that was passed. The remove methods rely on this when
				// they compare with Equals.
				_DChartReaderEvents_SinkHelper.m_DataCommandStateChangeAfterDelegate = (_DChartReaderEvents_DataCommandStateChangeAfterEventHandler) System.Delegate.Combine(_DChartReaderEvents_SinkHelper.m_DataCommandStateChangeAfterDelegate, NewDelegate);
				m_aEventSinkHelpers.Add(_DChartReaderEvents_SinkHelper);
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Follows the same steps as add_DataCommandStateChangeAfter, filling the helper's
		/// MouseDragFinishDo field.
		/// </summary>
		public void add_MouseDragFinishDo(_DChartReaderEvents_MouseDragFinishDoEventHandler NewDelegate)
		{
			Monitor.Enter(this);
			try
			{
				if(m_ConnectionPoint==null)
					Init();
				_DChartReaderEvents_SinkHelper _DChartReaderEvents_SinkHelper = new _DChartReaderEvents_SinkHelper();
				int dwCookie = 0;
				m_ConnectionPoint.Advise(_DChartReaderEvents_SinkHelper, out dwCookie);
				_DChartReaderEvents_SinkHelper.m_dwCookie = dwCookie;
				_DChartReaderEvents_SinkHelper.m_MouseDragFinishDoDelegate = (_DChartReaderEvents_MouseDragFinishDoEventHandler) System.Delegate.Combine(_DChartReaderEvents_SinkHelper.m_MouseDragFinishDoDelegate, NewDelegate);
				m_aEventSinkHelpers.Add(_DChartReaderEvents_SinkHelper);
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Follows the same steps as add_DataCommandStateChangeAfter, filling the helper's
		/// OnChartLoadCompleted field.
		/// </summary>
		public void add_OnChartLoadCompleted(_DChartReaderEvents_OnChartLoadCompletedEventHandler NewDelegate)
		{
			Monitor.Enter(this);
			try
			{
				if(m_ConnectionPoint==null)
					Init();
				_DChartReaderEvents_SinkHelper _DChartReaderEvents_SinkHelper = new _DChartReaderEvents_SinkHelper();
				int dwCookie = 0;
				m_ConnectionPoint.Advise(_DChartReaderEvents_SinkHelper, out dwCookie);
				_DChartReaderEvents_SinkHelper.m_dwCookie = dwCookie;
				_DChartReaderEvents_SinkHelper.m_OnChartLoadCompletedDelegate = (_DChartReaderEvents_OnChartLoadCompletedEventHandler) System.Delegate.Combine(_DChartReaderEvents_SinkHelper.m_OnChartLoadCompletedDelegate, NewDelegate);
				m_aEventSinkHelpers.Add(_DChartReaderEvents_SinkHelper);
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Follows the same steps as add_DataCommandStateChangeAfter, filling the helper's
		/// ViewCommandStateChangeAfter field.
		/// </summary>
		public void add_ViewCommandStateChangeAfter(_DChartReaderEvents_ViewCommandStateChangeAfterEventHandler NewDelegate)
		{
			Monitor.Enter(this);
			try
			{
				if(m_ConnectionPoint==null)
					Init();
				_DChartReaderEvents_SinkHelper _DChartReaderEvents_SinkHelper = new _DChartReaderEvents_SinkHelper();
				int dwCookie = 0;
				m_ConnectionPoint.Advise(_DChartReaderEvents_SinkHelper, out dwCookie);
				_DChartReaderEvents_SinkHelper.m_dwCookie = dwCookie;
				_DChartReaderEvents_SinkHelper.m_ViewCommandStateChangeAfterDelegate = (_DChartReaderEvents_ViewCommandStateChangeAfterEventHandler) System.Delegate.Combine(_DChartReaderEvents_SinkHelper.m_ViewCommandStateChangeAfterDelegate, NewDelegate);
				m_aEventSinkHelpers.Add(_DChartReaderEvents_SinkHelper);
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Under the lock, finds the first helper whose handler equals ldelegate, removes it from
		/// the list and unadvises its cookie. A handler that was never added, or a call made when
		/// the list is null, changes nothing. If the same handler was added twice, one call removes
		/// only the earlier helper, and the handler keeps running once per event.
		/// </summary>
		public void remove_DataCommandStateChangeAfter(_DChartReaderEvents_DataCommandStateChangeAfterEventHandler ldelegate)
		{
			Monitor.Enter(this);
			try
			{
				if(m_aEventSinkHelpers!=null)
                {
					int count = m_aEventSinkHelpers.Count;
					for (int i = 0; i < count; i++)
					{
						_DChartReaderEvents_SinkHelper _DChartReaderEvents_SinkHelper = (_DChartReaderEvents_SinkHelper) m_aEventSinkHelpers[i];
						// Helpers made for other events hold null here, so they are skipped before
						// Equals is called.
						if(_DChartReaderEvents_SinkHelper.m_DataCommandStateChangeAfterDelegate!=null)
							if(_DChartReaderEvents_SinkHelper.m_DataCommandStateChangeAfterDelegate.Equals(ldelegate))
							{
								// The helper leaves the list before Unadvise runs. If Unadvise
								// throws, the helper is already gone from the list and the finally
								// block still releases the lock.
								m_aEventSinkHelpers.RemoveAt(i);
								m_ConnectionPoint.Unadvise(_DChartReaderEvents_SinkHelper.m_dwCookie);
								// count was read before RemoveAt, so a value of 1 means the list
								// is now empty. The connection point is then released and both
								// fields are nulled, and the next add starts over through Init.
								if(count==1)
                                {
									Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint=null;
									m_aEventSinkHelpers=null;
									return;
								}
								// Stops after the first match, so at most one helper is removed
								// per call. Leaving the loop also keeps i within the list, which
								// shrank by one.
								break;
							}
					}
					return;
				}
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Follows the same removal logic as remove_DataCommandStateChangeAfter, matching on the
		/// MouseDragFinishDo field.
		/// </summary>
		public void remove_MouseDragFinishDo(_DChartReaderEvents_MouseDragFinishDoEventHandler ldelegate)
		{
			Monitor.Enter(this);
			try
			{
				if(m_aEventSinkHelpers!=null)
                {
					int count = m_aEventSinkHelpers.Count;
					for (int i = 0; i < count; i++)
					{
						_DChartReaderEvents_SinkHelper _DChartReaderEvents_SinkHelper = (_DChartReaderEvents_SinkHelper) m_aEventSinkHelpers[i];
						if(_DChartReaderEvents_SinkHelper.m_MouseDragFinishDoDelegate!=null)
							if(_DChartReaderEvents_SinkHelper.m_MouseDragFinishDoDelegate.Equals(ldelegate))
							{
								m_aEventSinkHelpers.RemoveAt(i);
								m_ConnectionPoint.Unadvise(_DChartReaderEvents_SinkHelper.m_dwCookie);
								if(count==1)
                                {
									Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint=null;
									m_aEventSinkHelpers=null;
									return;
								}
								break;
							}
					}
					return;
				}
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Follows the same removal logic as remove_DataCommandStateChangeAfter, matching on the
		/// OnChartLoadCompleted field.
		/// </summary>
		public void remove_OnChartLoadCompleted(_DChartReaderEvents_OnChartLoadCompletedEventHandler ldelegate)
		{
			Monitor.Enter(this);
			try
			{
				if(m_aEventSinkHelpers!=null)
                {
					int count = m_aEventSinkHelpers.Count;
					for (int i = 0; i < count; i++)
					{
						_DChartReaderEvents_SinkHelper _DChartReaderEvents_SinkHelper = (_DChartReaderEvents_SinkHelper) m_aEventSinkHelpers[i];
						if(_DChartReaderEvents_SinkHelper.m_OnChartLoadCompletedDelegate!=null)
							if(_DChartReaderEvents_SinkHelper.m_OnChartLoadCompletedDelegate.Equals(ldelegate))
							{
								m_aEventSinkHelpers.RemoveAt(i);
								m_ConnectionPoint.Unadvise(_DChartReaderEvents_SinkHelper.m_dwCookie);
								if(count==1)
                                {
									Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint=null;
									m_aEventSinkHelpers=null;
									return;
								}
								break;
							}
					}
					return;
				}
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Follows the same removal logic as remove_DataCommandStateChangeAfter, matching on the
		/// ViewCommandStateChangeAfter field.
		/// </summary>
		public void remove_ViewCommandStateChangeAfter(_DChartReaderEvents_ViewCommandStateChangeAfterEventHandler ldelegate)
		{
			Monitor.Enter(this);
			try
			{
				if(m_aEventSinkHelpers!=null)
                {
					int count = m_aEventSinkHelpers.Count;
					for (int i = 0; i < count; i++)
					{
						_DChartReaderEvents_SinkHelper _DChartReaderEvents_SinkHelper = (_DChartReaderEvents_SinkHelper) m_aEventSinkHelpers[i];
						if(_DChartReaderEvents_SinkHelper.m_ViewCommandStateChangeAfterDelegate!=null)
							if(_DChartReaderEvents_SinkHelper.m_ViewCommandStateChangeAfterDelegate.Equals(ldelegate))
							{
								m_aEventSinkHelpers.RemoveAt(i);
								m_ConnectionPoint.Unadvise(_DChartReaderEvents_SinkHelper.m_dwCookie);
								if(count==1)
                                {
									Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint=null;
									m_aEventSinkHelpers=null;
									return;
								}
								break;
							}
					}
					return;
				}
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		//Constructor helpers for evenet provider.
		public _DChartReaderEvents_EventProvider (Object container)
		{
			// Only stores the container: no connection point is looked up until the first handler
			// is added. If the object does not support IConnectionPointContainer, the cast throws
			// InvalidCastException.
			m_ConnectionPointContainer = (IConnectionPointContainer) container;
		}

		public void Dispose()
		{
			Finalize();
			GC.SuppressFinalize(this);
		}
  }
}
