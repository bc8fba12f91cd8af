/*
 * Declares the .NET views of a chart control's COM type library: GUID-tagged enums whose integer
 * values cross into unmanaged code, a 64-bit integer struct, a dispatch interface with three
 * methods, an event dispinterface, and delegate types that match those events one for one. Enum
 * values and dispatch IDs are the only contract with the unmanaged side, so each literal must stay
 * as declared, whatever the member is called. The events come as paired notifications: most "Do"
 * members pass a by-reference EnableDefault flag, and the matching "After" member does not. Each
 * delegate below has the same parameter list and marshalling as one event method, so a handler of
 * that delegate type can serve that event.
 */
namespace Interop.cyriRo
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Values 0 to 8 are each used once, and members are listed by name rather than by value, so
    /// add a member by giving it an explicit unused number, not by its position; Enum.GetValues
    /// still yields them in numeric order, with TerminatorNone first.
    /// </summary>
    [Guid("29C44F44-28D6-4C95-8DEF-A666763F5B70")]
    public enum ThemeTerminator
    {
        TerminatorArrow = 5,
        TerminatorBar = 7,
        TerminatorBox = 3,
        TerminatorClosedCircle = 2,
        TerminatorInverseArrow = 6,
        TerminatorNone = 0,
        TerminatorOpenCircle = 1,
        TerminatorTriangle = 4,
        TerminatorY = 8,
    }

    /// <summary>
    /// Four options numbered 0 to 3, with NoDiversion as 0 and so the value of a
    /// default-initialised field.
    /// </summary>
    [Guid("29C44F25-28D6-4C95-8DEF-A666763F5B70")]
    public enum ThemeWiringOption
    {
        GoesToNextEventHeight = 3,
        KeepsAtEventHeight = 2,
        NoDiversion = 0,
        ReturnsToThemeHeight = 1,
    }

    /// <summary>
    /// Centre is 0, so an unset TimeBarLabelAlignment reads as TimeBarAlignCentre, not left.
    /// </summary>
    [Guid("29C44F42-28D6-4C95-8DEF-A666763F5B70")]
    public enum TimeBarLabelAlignment
    {
        TimeBarAlignCentre = 0,
        TimeBarAlignLeft = 1,
        TimeBarAlignRight = 2,
    }

    /// <summary>
    /// Top, Bottom, Left and Right are the single bits 1, 2, 4 and 8, and ToolbarDockStyleAny is
    /// 15, their union (1|2|4|8), so the values combine and test with bitwise operators, for
    /// example Top|Left gives 5.
    /// </summary>
    [Guid("29C44F63-28D6-4C95-8DEF-A666763F5B70")]
    public enum ToolbarDockStyle
    {
        ToolbarDockStyleAny = 15,
        ToolbarDockStyleBottom = 2,
        ToolbarDockStyleLeft = 4,
        ToolbarDockStyleRight = 8,
        ToolbarDockStyleTop = 1,
    }

    /// <summary>
    /// The primary colours run 0 to 18 with no gaps; every later member is an alias set equal to
    /// one of them, so it adds no new number.
    /// </summary>
    [Guid("29C4FF98-28D6-4C95-8DEF-A666763F5B70")]
    public enum UIThemeColours
    {
        /// <summary>
        /// Since aliases share these numbers, two enum names can hold the same value, so ToString
        /// or Enum.GetName on such a value may give either name, and a switch cannot have case
        /// labels for both GradientLight and ChromedTopNormal, because the compiler rejects
        /// duplicate case values.
        /// </summary>
        GradientLight = 0,
        GradientDark = 1,
        Background = 2,
        Edge = 3,
        Separator = 4,
        MenuBackground = 5,
        MenuBitmapBackground = 6,
        MenuItemHot = 7,
        ButtonHotBorder = 8,
        ButtonHotGradientLight = 9,
        ButtonHotGradientDark = 10,
        ButtonCheckedBorder = 11,
        ButtonCheckedGradientLight = 12,
        ButtonCheckedGradientDark = 13,
        ButtonPressedBorder = 14,
        ButtonPressedGradientLight = 15,
        ButtonPressedGradientDark = 16,
        TitleFont = 17,
        DisabledBackground = 18,
        /// <summary>
        /// The names the themed controls use, each for the colour above that plays its part.
        /// </summary>
        ChromedTopNormal = GradientLight, ChromedBottomNormal = GradientDark,
        ToolStripButtonGradientBegin = GradientLight, ToolStripButtonGradientEnd = GradientDark,
        Control = Background, CaptionBackground = Background,
        /// <summary>
        /// Four aliases here and ButtonBrushOuter below all equal Edge (3), so a change to the
        /// colour at index 3 shows through every one of these names.
        /// </summary>
        Highlight = Edge, ToolStripBorder = Edge, DockableWindow_CaptionBorder = Edge, kBorder = Edge,
        ButtonBrushOuter = Edge,
        ToolStripSeparatorDark = Separator, uiDropSeperator = Separator, kWindowDivider = Separator,
        uiMainWindow = MenuBackground,
        ToolStripMenuGutterGradientBegin = MenuBitmapBackground, uiDropLeftMargin = MenuBitmapBackground,
        uiMenuSelectedHighlight = MenuItemHot, UITHEMECOLOUR_COMMAND_BACK_HIGHLIGHT = MenuItemHot,
        ChromedBorderMouseOver = ButtonHotBorder, ToolStripButtonBorderSelected = ButtonHotBorder,
        uiMenuSelectedBorder = ButtonHotBorder, ToolbarBorderHover = ButtonHotBorder,
        ButtonHighlightOuter = ButtonHotBorder,
        ChromedTopMouseOver = ButtonHotGradientLight, ToolStripButtonSelectedGradientBegin = ButtonHotGradientLight,
        ChromedBottomMouseOver = ButtonHotGradientDark, ToolStripButtonSelectedGradientEnd = ButtonHotGradientDark,
        ChromedBorderSelected = ButtonCheckedBorder,
        ChromedTopSelected = ButtonCheckedGradientLight, ChromedBottomSelected = ButtonCheckedGradientDark,
        ChromedBorderPressed = ButtonPressedBorder, ToolStripButtonBorderPressed = ButtonPressedBorder,
        ChromedTopPressed = ButtonPressedGradientLight, ToolStripButtonPressedGradientBegin = ButtonPressedGradientLight,
        ToolStripMenuPressBegin = ButtonPressedGradientLight,
        ChromedBottomPressed = ButtonPressedGradientDark, ToolStripButtonPressedGradientEnd = ButtonPressedGradientDark,
        ToolStripMenuPressEnd = ButtonPressedGradientDark,
        /// <summary>
        /// Despite its name, this alias takes the value of DisabledBackground (18), the last
        /// primary colour, so changing 18 moves it as well.
        /// </summary>
        ToolStripMenuItemDisabledText = DisabledBackground,
    }

    /// <summary>
    /// Sequential layout holding one ulong, so the struct is 8 bytes wide; with only one field,
    /// Pack = 8 cannot add padding, and unmanaged code reads QuadPart as an unsigned 64-bit value.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack = 8)]
    public struct ULARGE_INTEGER
    {
        public ulong QuadPart;
    }

    /// <summary>
    /// ValidDateOnly is 0, so the default value of this enum means a date with no time part.
    /// </summary>
    [Guid("29C44F74-28D6-4C95-8DEF-A666763F5B70")]
    public enum ValidDateTimeFields
    {
        ValidDateAndTime = 2,
        ValidDateOnly = 0,
        ValidTimeOnly = 1,
    }

    /// <summary>
    /// The non-zero states are the single bits 1, 2, 4 and 8, so several can be set in one value;
    /// for example 2|8 gives 10, which has both AtMaxScale and TimeBarVisible set, and 0 means none
    /// of them.
    /// </summary>
    [Guid("29C44EE3-28D6-4C95-8DEF-A666763F5B70")]
    public enum ViewCommandState
    {
        ViewCommandStateAtMaxScale = 2,
        ViewCommandStateAtMinScale = 4,
        ViewCommandStateGridVisibleOnView = 1,
        ViewCommandStateNoValue = 0,
        ViewCommandStateTimeBarVisible = 8,
    }

    /// <summary>
    /// Commands lie in 0x2710 to 0x274c (10000 to 10060 decimal), all inside the range bounded by
    /// i2ViewCommandsFirst and i2ViewCommandsLast, so a value can be checked as a view command with
    /// First &lt;= v &amp;&amp; v &lt;= Last.
    /// </summary>
    [Guid("29C44EE2-28D6-4C95-8DEF-A666763F5B70")]
    public enum ViewCommands
    {
        i2ActualSize = 0x2713,
        i2FitChartInWindow = 0x2714,
        i2FitSelectionInWindow = 0x2715,
        i2PanDown = 0x2719,
        i2PanDownPage = 0x271d,
        i2PanLeft = 0x2717,
        i2PanLeftPage = 0x271b,
        i2PanRight = 0x2716,
        i2PanRightPage = 0x271a,
        i2PanUp = 0x2718,
        i2PanUpPage = 0x271c,
        i2SetBoxMode = 0x2746,
        i2SetCircleMode = 0x2747,
        i2SetCornerMode = 0x2745,
        i2SetDragMode = 0x274c,
        i2SetEditMode = 0x2742,
        i2SetEventMode = 0x274b,
        i2SetIconMode = 0x2743,
        i2SetLabelMode = 0x2749,
        i2SetLinkMode = 0x2744,
        i2SetTextBlockMode = 0x2748,
        i2SetThemeMode = 0x274a,
        i2SmoothActualSize = 0x2726,
        i2SmoothFitChartInWindow = 0x2727,
        i2SmoothFitHeightInWindow = 0x2729,
        i2SmoothFitSelectionInWindow = 0x2728,
        i2SmoothZoomIn = 0x2724,
        i2SmoothZoomOut = 0x2725,
        i2TimeBarVisible = 0x271e,
        /// <summary>
        /// Shares 0x2710 with i2ZoomIn, so the first command is a real member; converting that
        /// value to a name may yield either i2ViewCommandsFirst or i2ZoomIn.
        /// </summary>
        i2ViewCommandsFirst = 0x2710,
        /// <summary>
        /// 0x2edf is 11999, which leaves room well above the highest command here (0x274c); it is a
        /// bound and matches no command in this enum.
        /// </summary>
        i2ViewCommandsLast = 0x2edf,
        i2ZoomIn = 0x2710,
        i2ZoomOut = 0x2711,
        i2ZoomToArea = 0x2712,
    }

    /// <summary>
    /// Apart from pointerCustom, every value lies between 0 and 15; pointerDefault is 0, which is
    /// also the value of an unset field.
    /// </summary>
    [Guid("29C44F09-28D6-4C95-8DEF-A666763F5B70")]
    public enum ViewMousePointerConstants
    {
        pointerArrow = 1,
        pointerArrowHourglass = 13,
        pointerArrowQuestion = 14,
        pointerCrosshair = 2,
        /// <summary>
        /// 0x63 is 99, set apart from the 0 to 15 run of the other pointers.
        /// </summary>
        pointerCustom = 0x63,
        pointerDefault = 0,
        pointerHourglass = 11,
        pointerIBeam = 3,
        pointerNoDrop = 12,
        pointerSizeAll = 15,
        pointerSizeNESW = 6,
        pointerSizeNS = 7,
        pointerSizeNWSE = 8,
        pointerUpArrow = 10,
        pointeSizeWE = 9,
    }

    /// <summary>
    /// Maximised is 0 here, so a default-initialised WindowState reads as maximised, not normal.
    /// </summary>
    [Guid("29C44F08-28D6-4C95-8DEF-A666763F5B70")]
    public enum WindowState
    {
        WindowStateMaximised = 0,
        WindowStateMinimised = 1,
        WindowStateNormal = 2,
    }

    /// <summary>
    /// InterfaceType 2 is ComInterfaceType.InterfaceIsIDispatch, so calls go through
    /// IDispatch.Invoke with the DispId on each member; the DispId, not the member's position in
    /// the interface, picks the method, so changing a DispId sends calls to a different method.
    /// </summary>
    [ComImport, TypeLibType((short)0x1010), Guid("29C44EBA-28D6-4C95-8DEF-A666763F5B70"), InterfaceType((short)2)]
    public interface _DLinkData
    {
        /// <summary>
        /// The return value is marshalled as a raw IUnknown, so the caller gets an untyped COM
        /// object and must cast it to the interface it needs.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(2)]
        [return: MarshalAs(UnmanagedType.IUnknown)]
        object GetChartInterface();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(3)]
        void ReleaseLicense();
        /// <summary>
        /// -552 is the standard COM dispatch ID for showing an about box, so this member answers
        /// the usual about-box request rather than a library-specific ID.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(-552)]
        void AboutBox();
    }

    /// <summary>
    /// DispIds run from 1 to 0x26 (38) with no gap, one per member, and the unmanaged side fires
    /// each event by number, so a new member needs a number not yet used and renumbering one would
    /// route its event to another method.
    /// </summary>
    [ComImport, TypeLibType((short)0x1000), Guid("29C44EBB-28D6-4C95-8DEF-A666763F5B70"), InterfaceType((short)2)]
    public interface _DLinkDataEvents
    {
        /// <summary>
        /// In each mouse pair the Do member carries EnableDefault by ref, so a value a handler
        /// assigns goes back to the code that raised the event, while the After member has no such
        /// flag; ChartX and ChartY arrive as int and Button and Shift as short.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(1)]
        void MouseDownDo(short Button, short Shift, int ChartX, int ChartY, [MarshalAs(UnmanagedType.IDispatch)] object ChartItem, [MarshalAs(UnmanagedType.IDispatch)] object View, ref bool EnableDefault);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(2)]
        void MouseDownAfter(short Button, short Shift, int ChartX, int ChartY, [MarshalAs(UnmanagedType.IDispatch)] object ChartItem, [MarshalAs(UnmanagedType.IDispatch)] object View);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(3)]
        void MouseUpDo(short Button, short Shift, int ChartX, int ChartY, [MarshalAs(UnmanagedType.IDispatch)] object ChartItem, [MarshalAs(UnmanagedType.IDispatch)] object View, ref bool EnableDefault);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(4)]
        void MouseUpAfter(short Button, short Shift, int ChartX, int ChartY, [MarshalAs(UnmanagedType.IDispatch)] object ChartItem, [MarshalAs(UnmanagedType.IDispatch)] object View);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(5)]
        void MouseDoubleClickDo(short Button, short Shift, int ChartX, int ChartY, [MarshalAs(UnmanagedType.IDispatch)] object ChartItem, [MarshalAs(UnmanagedType.IDispatch)] object View, ref bool EnableDefault);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(6)]
        void MouseDoubleClickAfter(short Button, short Shift, int ChartX, int ChartY, [MarshalAs(UnmanagedType.IDispatch)] object ChartItem, [MarshalAs(UnmanagedType.IDispatch)] object View);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(7)]
        void MouseDragStartDo(short Button, short Shift, int ChartX, int ChartY, [MarshalAs(UnmanagedType.IDispatch)] object ChartItem, [MarshalAs(UnmanagedType.IDispatch)] object View, ref bool EnableDefault);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(8)]
        void MouseDragStartAfter(short Button, short Shift, int ChartX, int ChartY, [MarshalAs(UnmanagedType.IDispatch)] object ChartItem, [MarshalAs(UnmanagedType.IDispatch)] object View);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(9)]
        void MouseDragOverDo(short Button, short Shift, int ChartX, int ChartY, [MarshalAs(UnmanagedType.IDispatch)] object ChartItem, [MarshalAs(UnmanagedType.IDispatch)] object View, ref bool EnableDefault);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(10)]
        void MouseDragOverAfter(short Button, short Shift, int ChartX, int ChartY, [MarshalAs(UnmanagedType.IDispatch)] object ChartItem, [MarshalAs(UnmanagedType.IDispatch)] object View);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x0b)]
        void MouseDragFinishDo(short Button, short Shift, int ChartX, int ChartY, [MarshalAs(UnmanagedType.IDispatch)] object ChartItem, [MarshalAs(UnmanagedType.IDispatch)] object View, ref bool EnableDefault);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x0c)]
        void MouseDragFinishAfter(short Button, short Shift, int ChartX, int ChartY, [MarshalAs(UnmanagedType.IDispatch)] object ChartItem, [MarshalAs(UnmanagedType.IDispatch)] object View);
        /// <summary>
        /// The drag enter and leave events pass only the View, with no ChartItem argument, unlike
        /// the other mouse events, so a handler must not expect an item under the pointer here.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x0d)]
        void MouseDragEnterDo(short Button, short Shift, int ChartX, int ChartY, [MarshalAs(UnmanagedType.IDispatch)] object View, ref bool EnableDefault);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(14)]
        void MouseDragEnterAfter(short Button, short Shift, int ChartX, int ChartY, [MarshalAs(UnmanagedType.IDispatch)] object View);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15)]
        void MouseDragLeaveDo(short Button, short Shift, int ChartX, int ChartY, [MarshalAs(UnmanagedType.IDispatch)] object View, ref bool EnableDefault);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x10)]
        void MouseDragLeaveAfter(short Button, short Shift, int ChartX, int ChartY, [MarshalAs(UnmanagedType.IDispatch)] object View);
        /// <summary>
        /// AddEndDo gets a style and chart coordinates before the end exists, and AddEndAfter gets
        /// the End object itself; the same before-and-after split holds for AddLinkDo and
        /// AddLinkAfter.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x11)]
        void AddEndDo([MarshalAs(UnmanagedType.IDispatch)] object ChartItemStyle, int ChartX, int ChartY, ref bool EnableDefault);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x12)]
        void AddEndAfter([MarshalAs(UnmanagedType.IDispatch)] object End);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x13)]
        void AddLinkDo([MarshalAs(UnmanagedType.IDispatch)] object LinkStyle, [MarshalAs(UnmanagedType.IDispatch)] object EndFrom, [MarshalAs(UnmanagedType.IDispatch)] object EndTo, ref bool EnableDefault);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(20)]
        void AddLinkAfter([MarshalAs(UnmanagedType.IDispatch)] object Link);
        /// <summary>
        /// AttributeChangeAfter takes DispId 0x15 while its Do counterpart is 0x18, so for these
        /// two members the ID order does not follow the Do-then-After order seen elsewhere; each ID
        /// still maps to one member.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x15)]
        void AttributeChangeAfter([MarshalAs(UnmanagedType.IDispatch)] object ChartItem, [MarshalAs(UnmanagedType.IDispatch)] object AttributeClass);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x16)]
        void IconTypeChangeDo([MarshalAs(UnmanagedType.IDispatch)] object Icon, [MarshalAs(UnmanagedType.IDispatch)] object NewType, ref bool EnableDefault);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x17)]
        void IconTypeChangeAfter([MarshalAs(UnmanagedType.IDispatch)] object Icon);
        /// <summary>
        /// AttributeValue is marshalled as UnmanagedType.Struct, which for an object parameter
        /// means a VARIANT, so any boxed COM-compatible value may arrive here.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x18)]
        void AttributeChangeDo([MarshalAs(UnmanagedType.IDispatch)] object ChartItem, [MarshalAs(UnmanagedType.IDispatch)] object AttributeClass, [MarshalAs(UnmanagedType.Struct)] object AttributeValue, ref bool EnableDefault);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x19)]
        void CurrentModeChangeAfter();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x1a)]
        void PaletteChangeAfter();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x1b)]
        void PaletteSelectionChangeAfter();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x1c)]
        void SelectionChangeAfter();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x1d)]
        void ModifiedSinceSaveAfter([MarshalAs(UnmanagedType.IDispatch)] object Chart);
        /// <summary>
        /// Both command masks are plain ints, so a handler can compare them bit by bit, for example
        /// with NewCommandMask ^ OldCommandMask, to find which bits changed.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(30)]
        void CommandStateChangeAfter(int NewCommandMask, int OldCommandMask);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x1f)]
        void ChartItemTextEditDo([MarshalAs(UnmanagedType.IDispatch)] object ChartItem, ref bool EnableDefault);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x20)]
        void ChartItemTextEditAfter([MarshalAs(UnmanagedType.IDispatch)] object ChartItem);
        /// <summary>
        /// NewText comes across as a BSTR, converted to a managed string, before the text is
        /// committed, and EnableDefault goes back to the caller as with the other Do events.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x21)]
        void ChartItemTextConfirmDo([MarshalAs(UnmanagedType.IDispatch)] object ChartItem, [MarshalAs(UnmanagedType.BStr)] string NewText, ref bool EnableDefault);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x22)]
        void ChartItemTextConfirmAfter([MarshalAs(UnmanagedType.IDispatch)] object ChartItem);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x23)]
        void ChartItemTextCancelAfter([MarshalAs(UnmanagedType.IDispatch)] object ChartItem);
        /// <summary>
        /// ShowMenuDo is the one Do member with no EnableDefault flag, and its two arguments are
        /// typed interfaces marshalled as Interface rather than IDispatch.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x24)]
        void ShowMenuDo([MarshalAs(UnmanagedType.Interface)] LNMenuPositions MenuPositions, [MarshalAs(UnmanagedType.Interface)] Ii2MenuItemCollection Menu);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x25)]
        void MouseMoveDo(short Button, short Shift, int ChartX, int ChartY, [MarshalAs(UnmanagedType.IDispatch)] object ChartItem, [MarshalAs(UnmanagedType.IDispatch)] object View, ref bool EnableDefault);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x26)]
        void MouseMoveAfter(short Button, short Shift, int ChartX, int ChartY, [MarshalAs(UnmanagedType.IDispatch)] object ChartItem, [MarshalAs(UnmanagedType.IDispatch)] object View);
    }

    /// <summary>
    /// The delegates are ComVisible(false), so COM clients do not see them; each one copies its
    /// event method's signature, MarshalAs attributes included, but it carries no DispId.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DLinkDataEvents_AddEndAfterEventHandler([MarshalAs(UnmanagedType.IDispatch)] object End);

    [ComVisible(false)]
    public delegate void _DLinkDataEvents_AddEndDoEventHandler([MarshalAs(UnmanagedType.IDispatch)] object ChartItemStyle, int ChartX, int ChartY, ref bool EnableDefault);

    [ComVisible(false)]
    public delegate void _DLinkDataEvents_AddLinkAfterEventHandler([MarshalAs(UnmanagedType.IDispatch)] object Link);

    [ComVisible(false)]
    public delegate void _DLinkDataEvents_AddLinkDoEventHandler([MarshalAs(UnmanagedType.IDispatch)] object LinkStyle, [MarshalAs(UnmanagedType.IDispatch)] object EndFrom, [MarshalAs(UnmanagedType.IDispatch)] object EndTo, ref bool EnableDefault);

    [ComVisible(false)]
    public delegate void _DLinkDataEvents_AttributeChangeAfterEventHandler([MarshalAs(UnmanagedType.IDispatch)] object ChartItem, [MarshalAs(UnmanagedType.IDispatch)] object AttributeClass);

    /// <summary>
    /// Matches AttributeChangeDo, including the VARIANT marshalling of AttributeValue and
    /// EnableDefault passed by ref.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DLinkDataEvents_AttributeChangeDoEventHandler([MarshalAs(UnmanagedType.IDispatch)] object ChartItem, [MarshalAs(UnmanagedType.IDispatch)] object AttributeClass, [MarshalAs(UnmanagedType.Struct)] object AttributeValue, ref bool EnableDefault);

    [ComVisible(false)]
    public delegate void _DLinkDataEvents_ChartItemTextCancelAfterEventHandler([MarshalAs(UnmanagedType.IDispatch)] object ChartItem);

    [ComVisible(false)]
    public delegate void _DLinkDataEvents_ChartItemTextConfirmAfterEventHandler([MarshalAs(UnmanagedType.IDispatch)] object ChartItem);

    /// <summary>
    /// Keeps the BStr marshalling of NewText, so a handler receives the same managed string the
    /// event method would.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DLinkDataEvents_ChartItemTextConfirmDoEventHandler([MarshalAs(UnmanagedType.IDispatch)] object ChartItem, [MarshalAs(UnmanagedType.BStr)] string NewText, ref bool EnableDefault);

    [ComVisible(false)]
    public delegate void _DLinkDataEvents_ChartItemTextEditAfterEventHandler([MarshalAs(UnmanagedType.IDispatch)] object ChartItem);

    [ComVisible(false)]
    public delegate void _DLinkDataEvents_ChartItemTextEditDoEventHandler([MarshalAs(UnmanagedType.IDispatch)] object ChartItem, ref bool EnableDefault);

    /// <summary>
    /// A handler of this type receives the new mask first and the old one second, in the same order
    /// as CommandStateChangeAfter.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DLinkDataEvents_CommandStateChangeAfterEventHandler(int NewCommandMask, int OldCommandMask);

    /// <summary>
    /// Takes no arguments, so a handler must query the control itself to learn the new mode.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DLinkDataEvents_CurrentModeChangeAfterEventHandler();

    [ComVisible(false)]
    public delegate void _DLinkDataEvents_IconTypeChangeAfterEventHandler([MarshalAs(UnmanagedType.IDispatch)] object Icon);

    /// <summary>
    /// The last delegate here; like the other Do handlers, it gets EnableDefault by ref and can set
    /// it before returning.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DLinkDataEvents_IconTypeChangeDoEventHandler([MarshalAs(UnmanagedType.IDispatch)] object Icon, [MarshalAs(UnmanagedType.IDispatch)] object NewType, ref bool EnableDefault);
}
