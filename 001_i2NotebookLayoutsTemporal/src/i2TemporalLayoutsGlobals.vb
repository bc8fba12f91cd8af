' Shared support for the temporal layout: the keys, defaults and limits for layout settings, a
' value buffer (i2GLItemType) for chart items and corners, and helpers for dates, message boxes
' and combo boxes. Chart objects are copied into buffers by ReadPositionedItems and
' ReadPositionedItem and handled in i2GLGraph collections. WritePositionedItem copies them back
' and changes only values that differ from the chart. PinControllingItems, ShowHiddenItems and
' MakeBackground toggle chart state for the buffers that were flagged when read. Module-level
' state is shared by every caller: the plug-in helper with its locale and caption, the cached
' chart info, the width status and cancel flag, the error manager and two cached date objects.
' GetChartInfo must run before WidthOfDateRangeOnChart, and the plug-in helper is created for UK
' English on first use unless InitialisePlugInLibHelper runs before that.
Imports VB = Microsoft.VisualBasic
Imports Interop

Partial Friend Module i2TemporalLayoutsGlobals

#Region "Constants"

    ''' <summary>
    ''' Keys for the layout settings. ValidateTextBoxValue and NumericValueIsInRange compare a text
    ''' box's Tag with these strings, so a control's Tag must equal one of them exactly to get its
    ''' value range-checked and precision-checked; any other Tag is accepted unchecked.
    ''' </summary>
    Public Const GS_I2TL_PROPERTY_NAME_WIDTH_SETTING As String = "WidthSetting"
    Public Const GS_I2TL_PROPERTY_NAME_SPECIFIED_WIDTH As String = "SpecifiedWidth"
    Public Const GS_I2TL_PROPERTY_NAME_SPECIFIED_TIMESCALE As String = "SpecifiedTimescale"
    Public Const GS_I2TL_PROPERTY_NAME_GROUP_ITEMS_WITHIN As String = "GroupItemsWithin"
    Public Const GS_I2TL_PROPERTY_NAME_GROUP_INTERVAL_TIMESCALE As String = "GroupIntervalTimescale"
    Public Const GS_I2TL_PROPERTY_NAME_GROUPED_ITEMS_SEPARATION As String = "GroupedItemsSeparation"
    Public Const GS_I2TL_PROPERTY_NAME_GROUP_SEPARATION As String = "GroupSeparation"
    Public Const GS_I2TL_PROPERTY_NAME_GROUP_SEPARATION_SOFT_PIXEL As String = "GroupSeparationSoftPixel"
    ''' <summary>
    ''' The string stored here differs from the constant's name. When tracing where this setting is
    ''' saved or read, search for the string value and not for the name.
    ''' </summary>
    Public Const GS_I2TL_PROPERTY_NAME_THEME_OPTIONS As String = "SeparationOption"
    Public Const GS_I2TL_PROPERTY_NAME_THEME_SEP As String = "Separation"
    Public Const GS_I2TL_PROPERTY_NAME_THEME_SEP_GRID As String = "SeparationGridPoints"
    Public Const GS_I2TL_PROPERTY_NAME_THEME_SEP_PIXELS As String = "ThemeSepPixels"
    Public Const GS_I2TL_PROPERTY_NAME_THEME_ALIGN As String = "AlignThemes"
    Public Const GS_I2TL_PROPERTY_NAME_THEME_ALIGN_X As String = "ThemeAlignX"
    Public Const GS_I2TL_PROPERTY_NAME_THEME_STRAIGHTEN As String = "StraightenThemes"
    Public Const GS_I2TL_PROPERTY_NAME_THEME_ORDER As String = "OrderOption"
    ' Support for custom theme ordering
    Public Const GS_I2TL_PROPERTY_NAME_THEME_ORDER_ATTRIBUTE As String = "OrderAttribute"
    Public Const GS_I2TL_PROPERTY_NAME_THEME_ORDER_CUSTOM_ATTRIBUTE As String = "OrderCustomAttribute"
    Public Const GS_I2TL_PROPERTY_NAME_THEME_ORDER_DESC As String = "OrderDescending"
    Public Const GS_I2TL_PROPERTY_NAME_PRINT_ALIGN As String = "PrintAlign"
    Public Const GS_I2TL_PROPERTY_NAME_PRINT_BOUNDARIES As String = "PrintBoundaries"
    Public Const GS_I2TL_PROPERTY_NAME_PRINT_OVERLAPPING As String = "PrintOverlap"
    Public Const GS_I2TL_PROPERTY_NAME_PRINT_PAGES As String = "PrintPages"
    Public Const GS_I2TL_PROPERTY_NAME_PRINT_HORZ_PAGES As String = "PrintHorzPages"
    Public Const GS_I2TL_PROPERTY_NAME_PRINT_VERT_PAGES As String = "PrintVertPages"
    Public Const GS_I2TL_PROPERTY_NAME_PRINT_LEFT_MARGIN As String = "PrintLeftMargin"
    Public Const GS_I2TL_PROPERTY_NAME_PRINT_TOP_MARGIN As String = "PrintTopMargin"
    Public Const GS_I2TL_PROPERTY_NAME_PRINT_RIGHT_MARGIN As String = "PrintRightMargin"
    Public Const GS_I2TL_PROPERTY_NAME_PRINT_BOTTOM_MARGIN As String = "PrintBottomMargin"
    Public Const GS_I2TL_PROPERTY_NAME_PRINT_ORIENTATION As String = "PrintOrientation"
    Public Const GS_I2TL_PROPERTY_NAME_PRINT_PAPER_SIZE As String = "PrintPaperSize"
    ''' <summary>
    ''' SHIFT_X_VECTOR and X_VECTOR carry the same string, and so do SHIFT_Y_VECTOR and Y_VECTOR.
    ''' Any store keyed by these strings treats each pair as one setting, so writing through one
    ''' name overwrites the value read through the other.
    ''' </summary>
    Public Const GS_I2TL_PROPERTY_NAME_SHIFT_X_VECTOR As String = "XVector"
    Public Const GS_I2TL_PROPERTY_NAME_SHIFT_Y_VECTOR As String = "YVector"
    Public Const GS_I2TL_PROPERTY_NAME_APPLY_TO As String = "ApplyTo"
    Public Const GS_I2TL_PROPERTY_NAME_ENTIRE_CHART As String = "EntireChart"
    Public Const GS_I2TL_PROPERTY_NAME_READER_APPLY_TO As String = "ReaderApplyTo"
    Public Const GS_I2TL_PROPERTY_NAME_SPECIFIED_PERIOD_FROM As String = "SpecifiedPeriodFrom"
    Public Const GS_I2TL_PROPERTY_NAME_SPECIFIED_PERIOD_TO As String = "SpecifiedPeriodTo"
    Public Const GS_I2TL_PROPERTY_NAME_BASELINE As String = "Baseline"
    Public Const GS_I2TL_PROPERTY_NAME_COLUMN_SEPARATION As String = "ColumnSeparation"
    Public Const GS_I2TL_PROPERTY_NAME_KEEP_CONTROLLING_ITEMS_TOGETHER As String = "KeepControllingItemsTogether"
    Public Const GS_I2TL_PROPERTY_NAME_X_VECTOR As String = "XVector"
    Public Const GS_I2TL_PROPERTY_NAME_Y_VECTOR As String = "YVector"
    Public Const GS_I2TL_PROPERTY_NAME_FROM_INDEX As String = "FromIndex"
    Public Const GS_I2TL_PROPERTY_NAME_TO_INDEX As String = "ToIndex"
    Public Const GS_I2TL_PROPERTY_NAME_LAYOUT_WIDTH As String = "LayoutWidth"
    Public Const GS_I2TL_PROPERTY_NAME_EXCLUDE_END_THEMES As String = "ExcludeEndThemes"
    Public Const GS_I2TL_PROPERTY_NAME_MIN_NUM_CONTROLLING_ITEMS As String = "MinNumControllingItems"
    Public Const GS_I2TL_PROPERTY_NAME_AMBIGUOUS_FROM_DATE_ACTION As String = "AmbiguousFromDateAction"
    Public Const GS_I2TL_PROPERTY_NAME_AMBIGUOUS_TO_DATE_ACTION As String = "AmbiguousToDateAction"
    Public Const GS_I2TL_PROPERTY_NAME_ANIMATE As String = "Animate"
    Public Const GS_I2TL_PROPERTY_NAME_ITEM_SEPARATION As String = "ItemSeparation"
    Public Const GS_I2TL_PROPERTY_NAME_LAYOUT_INCREMENTALLY As String = "LayoutIncrementally"
    Public Const GS_I2TL_PROPERTY_NAME_FIRST_IMPORTED_ITEM_ID As String = "FirstImportedItemId"
    Public Const GS_I2TL_PROPERTY_NAME_USE_PROGRESS_BAR As String = "UseProgressBar"
    ''' <summary>
    ''' Keys for the progress bar's end points and the share of it given to each stage. The matching
    ''' default percentages are declared further down.
    ''' </summary>
    Public Const GS_I2TL_PROPERTY_NAME_PROGRESS_ZERO As String = "Progress_Zero"
    Public Const GS_I2TL_PROPERTY_NAME_PROGRESS_COMPLETE As String = "Progress_Complete"
    Public Const GS_I2TL_PROPERTY_NAME_PROGRESS_PCT_READ_CHARTINFO As String = "Progress_ReadChartInfo"
    Public Const GS_I2TL_PROPERTY_NAME_PROGRESS_PCT_READ_CHART As String = "Progress_ReadChart"
    Public Const GS_I2TL_PROPERTY_NAME_PROGRESS_PCT_RUN_LAYOUT As String = "Progress_RunLayout"
    Public Const GS_I2TL_PROPERTY_NAME_PROGRESS_PCT_UNPIN_CONTROLLING_ITEMS As String = "Progress_UnPinControllingItems"
    Public Const GS_I2TL_PROPERTY_NAME_PROGRESS_PCT_WRITE_CHART As String = "Progress_WriteChart"
    Public Const GS_I2TL_PROPERTY_NAME_PROGRESS_PCT_REPIN_CONTROLLING_ITEMS As String = "Progress_RePinControllingItems"
    Public Const GS_I2TL_PROPERTY_NAME_LAY_OUT_SINGLE_ITEM As String = "LayOutSingleItem"

    'Layout Default Values
    Public Const GE_I2TL_ANALYSIS_ATTRIBUTE_NONE As Short = -1
    ''' <summary>
    ''' The enum-typed defaults in this block are public fields, not Const. Unlike the Const
    ''' defaults around them, any code in the project can reassign them at run time.
    ''' </summary>
    Public GE_I2TL_DEFAULT_WIDTH_SETTING As i2TemporalLayoutsEnums.i2tlWidthOptionsEnum = i2TemporalLayoutsEnums.i2tlWidthOptionsEnum.i2tlWidMinimise
    Public Const GL_I2TL_DEFAULT_SPECIFIED_WIDTH As Short = 1
    Public GE_I2TL_DEFAULT_SPECIFIED_TIMESCALE As i2TemporalLayoutsEnums.i2tlTimescaleOptionsEnum = i2TemporalLayoutsEnums.i2tlTimescaleOptionsEnum.i2tlTmsHours
    Public Const GL_I2TL_DEFAULT_GROUP_ITEMS_WITHIN As Short = 1
    Public GE_I2TL_DEFAULT_GROUP_INTERVAL_TIMESCALE As i2TemporalLayoutsEnums.i2tlTimescaleOptionsEnum = i2TemporalLayoutsEnums.i2tlTimescaleOptionsEnum.i2tlTmsHours
    Public Const GD_I2TL_DEFAULT_GROUPED_ITEMS_SEPARATION As Double = 0.2
    Public Const GL_I2TL_DEFAULT_GROUP_SEPARATION As Short = 2
    Public Const GD_I2TL_DEFAULT_ITEM_SEPARATION As Double = 0.2
    Public GE_I2TL_DEFAULT_THEME_SEP_OPTIONS As i2TemporalLayoutsEnums.i2tlThemeSepOptionsEnum = i2TemporalLayoutsEnums.i2tlThemeSepOptionsEnum.i2tlThemeSep
    Public Const GL_I2TL_DEFAULT_THEME_SEP As Double = 0.592
    Public Const GL_I2TL_DEFAULT_THEME_SEP_GRID As Short = 2
    Public Const GL_I2TL_DEFAULT_THEME_SEP_PIXELS As Short = 50
    Public Const GB_I2TL_DEFAULT_THEME_ALIGN As Boolean = True
    Public Const GB_I2TL_DEFAULT_THEME_STRAIGHTEN As Boolean = True
    Public GE_I2TL_DEFAULT_THEME_ORDER As i2TemporalLayoutsEnums.i2tlThemeOrderEnum = i2TemporalLayoutsEnums.i2tlThemeOrderEnum.i2tlThemeOrderNone
    ''' <summary>
    ''' Despite the GS prefix this holds an analysis attribute enum value, not a string. It pairs
    ''' with the OrderAttribute key, while the custom-attribute default just below is a string.
    ''' </summary>
    Public GS_I2TL_DEFAULT_THEME_ORDER_ATTRIBUTE As cyriRo.AnalysisAttributeType = cyriRo.AnalysisAttributeType.AnalysisAttributeEntityConnections
    Public Const GS_I2TL_DEFAULT_THEME_ORDER_CUSTOM_ATTRIBUTE As String = ""
    Public Const GB_I2TL_DEFAULT_THEME_ORDER_DESC As Boolean = True
    Public GE_I2TL_DEFAULT_PRINT_ALIGN As i2TemporalLayoutsEnums.i2tlPrintAlignEnum = i2TemporalLayoutsEnums.i2tlPrintAlignEnum.i2tlPrintAlignNone
    Public GE_I2TL_DEFAULT_PRINT_BOUNDARIES As i2TemporalLayoutsEnums.i2tlPrintBoundariesEnum = i2TemporalLayoutsEnums.i2tlPrintBoundariesEnum.i2tlPrintBoundariesBoth
    Public GE_I2TL_DEFAULT_PRINT_OVERLAPPING As i2TemporalLayoutsEnums.i2tlPrintOverlappingEnum = i2TemporalLayoutsEnums.i2tlPrintOverlappingEnum.i2tlPrintOverlapNone
    Public Const GB_I2TL_DEFAULT_PRINT_PAGES As Boolean = True
    Public Const GL_I2TL_DEFAULT_PRINT_HORZ_PAGES As Short = 1
    Public Const GL_I2TL_DEFAULT_PRINT_VERT_PAGES As Short = 1
    Public Const GL_I2TL_DEFAULT_PRINT_LEFT_MARGIN As Short = 0
    Public Const GL_I2TL_DEFAULT_PRINT_TOP_MARGIN As Short = 0
    Public Const GL_I2TL_DEFAULT_PRINT_RIGHT_MARGIN As Short = 0
    Public Const GL_I2TL_DEFAULT_PRINT_BOTTOM_MARGIN As Short = 0
    Public Const GL_I2TL_DEFAULT_PRINT_ORIENTATION As Short = 0
    Public Const GL_I2TL_DEFAULT_PRINT_PAPER_SIZE As Short = 0
    Public GE_I2TL_DEFAULT_APPLY_TO As i2TemporalLayoutsEnums.i2tlApplyToOptionsEnum = i2TemporalLayoutsEnums.i2tlApplyToOptionsEnum.i2tlAptEntireChart

    Public Const GB_I2TL_PROPERTY_DEFAULT_COLUMN_APPLY_SOFT_LIMIT As Boolean = True
    Public Const GL_I2TL_PROPERTY_DEFAULT_SHIFT_X_VECTOR As Short = 0
    Public Const GL_I2TL_PROPERTY_DEFAULT_SHIFT_Y_VECTOR As Short = 0
    Public Const GB_I2TL_DEFAULT_ENTIRE_CHART As Boolean = False
    Public Const GL_I2TL_DEFAULT_X_VECTOR As Short = 0
    Public Const GL_I2TL_DEFAULT_Y_VECTOR As Short = 0
    Public Const GL_I2TL_DEFAULT_MIN_NUM_CONTROLLING_ITEMS As Short = 0

    Public Const GB_I2TL_DEFAULT_ANIMATE As Boolean = False
    ''' <summary>
    ''' Unspecified means GetUTCDateFromChartDate asks the user when a local date is ambiguous. Once
    ''' the user answers, that routine writes the chosen action back through its ByRef parameter.
    ''' </summary>
    Public GE_I2TL_DEFAULT_AMBIGUOUS_FROM_DATE_ACTION As i2TemporalLayoutsEnums.i2tlAmbiguousDateActionsEnum = i2TemporalLayoutsEnums.i2tlAmbiguousDateActionsEnum.i2tlADAUnspecified
    Public GE_I2TL_DEFAULT_AMBIGUOUS_TO_DATE_ACTION As i2TemporalLayoutsEnums.i2tlAmbiguousDateActionsEnum = i2TemporalLayoutsEnums.i2tlAmbiguousDateActionsEnum.i2tlADAUnspecified

    Public Const GB_I2TL_DEFAULT_LAYOUT_INCREMENTALLY As Boolean = False
    Public Const GL_I2TL_DEFAULT_FIRST_IMPORTED_ITEM_ID As Short = -1
    Public Const GB_I2TL_DEFAULT_USE_PROGRESS_BAR As Boolean = True
    ''' <summary>
    ''' PROGRESS_ZERO and PROGRESS_COMPLETE bound the progress scale. The six default stage
    ''' percentages below add up to exactly 100 (5 + 5 + 6 + 23 + 34 + 27), which is the value of
    ''' PROGRESS_COMPLETE.
    ''' </summary>
    Public Const GL_I2TL_PROGRESS_ZERO As Short = 0
    Public Const GL_I2TL_PROGRESS_COMPLETE As Short = 100
    Public Const GL_I2TL_DEFAULT_PROGRESS_PCT_READ_CHARTINFO As Short = 5
    Public Const GL_I2TL_DEFAULT_PROGRESS_PCT_READ_CHART As Short = 5
    Public Const GL_I2TL_DEFAULT_PROGRESS_PCT_RUN_LAYOUT As Short = 6
    Public Const GL_I2TL_DEFAULT_PROGRESS_PCT_UNPIN_CONTROLLING_ITEMS As Short = 23
    Public Const GL_I2TL_DEFAULT_PROGRESS_PCT_WRITE_CHART As Short = 34
    Public Const GL_I2TL_DEFAULT_PROGRESS_PCT_REPIN_CONTROLLING_ITEMS As Short = 27
    Public Const GB_I2TL_DEFAULT_LAY_OUT_SINGLE_ITEM As Boolean = False

    ''' <summary>
    ''' Limits checked by NumericValueIsInRange. The minima are Double and most maxima are Short,
    ''' but the comparisons there widen both to Double, so the mixed types do not change any result.
    ''' Whether each bound is inclusive is decided per setting in that function, not here.
    ''' </summary>
    Public Const GL_I2TL_MIN_WIDTH_SETTING As Double = 0.01
    Public Const GL_I2TL_MAX_WIDTH_SETTING As Double = 1000000
    Public Const GL_I2TL_MIN_GROUP_ITEMS_WITHIN As Short = 1
    Public Const GL_I2TL_MAX_GROUP_ITEMS_WITHIN As Short = 10000
    Public Const GL_I2TL_MIN_GROUPED_ITEMS_SEPARATION As Double = 0.01
    Public Const GL_I2TL_MAX_GROUPED_ITEMS_SEPARATION As Short = 1000
    Public Const GL_I2TL_MIN_GROUP_SEPARATION As Double = 0.01
    Public Const GL_I2TL_MAX_GROUP_SEPARATION As Short = 1000
    Public Const GL_I2TL_GBT_MIN_NUM_CONTROLLING_ITEMS As Short = 2
    Public Const GL_I2TL_MIN_ITEM_SEPARATION As Double = 0.01
    Public Const GL_I2TL_MAX_ITEM_SEPARATION As Short = 1000
    Public Const GL_I2TL_MIN_THEME_SEP As Double = 0.01
    Public Const GL_I2TL_MAX_THEME_SEP As Short = 1000
    Public Const GL_I2TL_MIN_THEME_SEP_GRID As Double = 1
    Public Const GL_I2TL_MAX_THEME_SEP_GRID As Short = 100

    ''' <summary>
    ''' Locale used to create the plug-in helper when PlugInLibHelper is read before
    ''' InitialisePlugInLibHelper has run.
    ''' </summary>
    Public Const GL_LOCALE_ID_ENGLISH_UK As Short = 2057

    ''' <summary>
    ''' PopulateTimescalesCombo stores one of these in the combo's Tag. It records whether the list
    ''' was filled with plural or singular labels.
    ''' </summary>
    Public Const GS_COMBO_TAG_PLURAL As String = "PLURAL"
    Public Const GS_COMBO_TAG_SINGULAR As String = "SINGULAR"
    ''' <summary>
    ''' Placeholder that Translator.IntlFormat replaces with a number, as in the re-pin failure
    ''' message built by PinControllingItems.
    ''' </summary>
    Public Const GS_PLACEHOLDER_DOUBLE As String = "%d"

    Public Const GS_HELP_FILE_NAME As String = "anbcs.hlp"

    Public Const GS_YES As String = "Yes"
    Public Const GS_NO As String = "No"

    Public Const GL_INVALID_INDEX As Short = -1
    Public Const InvalidIndex As Short = -1

    Public Const CHART_WIDTH_WARNING As Short = 10000
    Public Const CHART_WIDTH_SAFE_LIMIT As Integer = 1000000

    Public Const MAX_DECIMAL_PLACES As Short = 2
    ''' <summary>
    ''' Bounds of a 32-bit signed integer, held as Double. Comparing a Double against them shows
    ''' whether CInt would overflow before the conversion is tried.
    ''' </summary>
    Public Const MIN_LONG As Double = -2147483648.0#
    Public Const MAX_LONG As Double = 2147483647.0#

    Public Const ERR_BASE As Decimal = -2147220992

    Public Const DEFAULT_WORLD_COORDINATES_PER_SECOND As Short = 64

    Public Const ERROR_STYLE_CRITICAL As Boolean = True


    ''' <summary>
    ''' i2ErrLayoutCancelled equals ERR_BASE plus 100 (-2147220992 + 100 = -2147220892).
    ''' CheckChartWidthStatus raises it whenever the width check stops a layout.
    ''' </summary>
    Public Enum i2ErrorCodes
        i2ErrNone = 0

        'Layout cancelled, e.g. by the user or because the chart would be too wide
        i2ErrLayoutCancelled = -2147220892
    End Enum

    ''' <summary>
    ''' Groups an array of item buffers with two position counters, the sort method last recorded
    ''' and the bounding Left, Right, Top and Bottom values of the items.
    ''' </summary>
    Public Structure i2GLGraphData
        Dim Items() As i2GLItemType
        Dim NextItem As Integer
        Dim LastItem As Integer
        Dim SortMethod As i2GLSortMethod
        Dim Left_Renamed As Integer
        Dim Right_Renamed As Integer
        Dim Top As Integer
        Dim Bottom As Integer
    End Structure

    ''' <summary>
    ''' A list of item indices with its count, carried by each item buffer in its Relations field.
    ''' </summary>
    Public Structure i2GLItemRelations
        Dim Index() As Integer
        Dim Count As Integer
    End Structure

    ''' <summary>
    ''' Buffer for one chart item or corner, filled by ReadPositionedItem and copied back by
    ''' WritePositionedItem. X and Y hold the working position, and OX and OY keep the position as
    ''' it was read; links fill only X and OX. Ordered and Controlling come from the item's mask
    ''' bits, and Hidden and Background come from its visibility and style. GenerateGraphOfType
    ''' reuses Tag to carry the item's index in its source graph.
    ''' </summary>
    Public Structure i2GLItemType
        ''' <summary>
        ''' The Type of an item read from a chart item (not a corner).
        ''' </summary>
        Public Const enmItemTypeNode As Integer = cyriRo.PositionedItemType.PositionedItemChartItem
        ''' <summary>
        ''' The chart object this buffer was read from. The pin, show and background routines cast
        ''' it back to a chart item to change the chart, so it must still refer to a live item when
        ''' they run.
        ''' </summary>
        Dim Reference As Object    ' This is a ref to theme/link/corner
        Dim Type As Integer
        Dim Extent As i2GLExtent
        Dim X As Double
        Dim Y As Double
        Dim OX As Double
        Dim OY As Double
        Dim Ordered As Boolean
        Dim Controlling As Boolean
        Dim Selected As Boolean
        Dim Hidden As Boolean
        Dim Background As Boolean
        Dim Order As Integer
        ''' <summary>
        ''' Set from the chart item's DateTime. WriteChartItem converts it with CDate, so any chart
        ''' item buffer that is written back must hold a value CDate accepts.
        ''' </summary>
        Dim DateTime As Object
        Dim XMom As Double
        Dim YMom As Double
        Dim Tag As Object
        ''' <summary>
        ''' Value of the requested analysis attribute or custom attribute. It is Nothing when
        ''' neither was requested or when reading the value raised an error.
        ''' </summary>
        Dim Analysis As Object
        Dim Relations As i2GLItemRelations
    End Structure

    ''' <summary>
    ''' Keys by which a graph's items can be sorted. The names match the buffer fields above.
    ''' </summary>
    Public Enum i2GLSortMethod
        i2GLsmNone = 0
        i2GLsmByOrder
        i2GLsmByDateTime
        i2GLsmByLeft
        i2GLsmByTop
        i2GLsmByRight
        i2GLsmByBottom
        i2GLsmByWidth
        i2GLsmByHeight
        i2GLsmByX
        i2GLsmByY
        i2GLsmByOX
        i2GLsmByOY
        i2GLsmByType
        i2GLsmByTag
        i2GLsmByAnalysis
    End Enum

    Public Enum i2GLSortDirection
        i2GLsdAscending = 0
        i2GLsdDescending
    End Enum

    Public Enum SearchResultType
        srError = -1 ' Value not in sorted array or outside of specifies limits
        srLower = 0  ' No item with specified value :: index to next lowest
        srHigher = 1  ' No item with specified value :: index to next highest
        srFound = 2  ' Item with specified value found :: index to item
    End Enum

    ''' <summary>
    ''' Edges are inclusive. The readers set Right = Left + Width - 1 and Bottom = Top + Height - 1,
    ''' so an item at Left 10 with Width 20 ends at Right 29, and ExtentsIntersection follows the
    ''' same rule.
    ''' </summary>
    Public Structure i2GLExtent
        Dim Left_Renamed As Integer
        Dim Top As Integer
        Dim Right_Renamed As Integer
        Dim Bottom As Integer
        Dim Width As Integer
        Dim Height As Integer
    End Structure


    ''' <summary>
    ''' Summary of a set of items: two counts, the leftmost, rightmost, topmost and bottommost item
    ''' buffers, and their combined extent. WidthOfDateRangeOnChart reads All.RightItem from the
    ''' cached chart info as the rightmost item on the chart.
    ''' </summary>
    Public Structure i2ItemInfoType
        Dim Count As Integer
        Dim CountBetween As Integer
        Dim LeftItem As i2GLItemType
        Dim RightItem As i2GLItemType
        Dim TopItem As i2GLItemType
        Dim BottomItem As i2GLItemType
        Dim Extent As i2GLExtent
    End Structure

    ''' <summary>
    ''' One summary per category of item: every item, ordered items, controlling items and selected
    ''' items.
    ''' </summary>
    Public Structure i2PositionedItemsInfoType
        Dim All As i2ItemInfoType
        Dim Ordered As i2ItemInfoType
        Dim Controlling As i2ItemInfoType
        Dim Selected As i2ItemInfoType
    End Structure
#End Region    'Constants


#Region "Variables"
    ''' <summary>
    ''' Set only by InitialisePlugInLibHelper, which also records the locale and the host
    ''' application's caption alongside the helper.
    ''' </summary>
    Private moPlgInLib As PlginLib.Ci2VBHelper7
    Private mlLocaleId As Integer
    Private msApplicationCaption As String

    ''' <summary>
    ''' Cached chart info and the flag that makes GetChartInfo build a new one on its next call.
    ''' </summary>
    Private mbChartInfoRefreshNeeded As Boolean
    Private moChartInfo As i2ChartInfo


    ''' <summary>
    ''' Created on the first read of ErrorManager, or by Main_Renamed.
    ''' </summary>
    Private moErrorManager As i2ErrorManager

    ''' <summary>
    ''' Width-check state shared by CheckChartWidthStatus and the code that reads these properties:
    ''' the status to act on, whether the wide-chart question was shown, and whether the layout was
    ''' cancelled. Only the property setters clear them; nothing else in this module resets them.
    ''' </summary>
    Private mbWidthMessageDisplayed As Boolean
    Private meChartWidthStatus As i2TemporalLayoutsGlobals.ChartWidthStatusEnum
    Private mbLayoutCancelled As Boolean

#End Region

#Region "Properties"

    Public Property WidthMessageDisplayed() As Boolean
        Get
            WidthMessageDisplayed = mbWidthMessageDisplayed
        End Get
        Set(ByVal Value As Boolean)
            mbWidthMessageDisplayed = Value
        End Set
    End Property

    Public Property ChartWidthStatus() As ChartWidthStatusEnum
        Get
            ChartWidthStatus = meChartWidthStatus
        End Get
        Set(ByVal Value As ChartWidthStatusEnum)
            meChartWidthStatus = Value
        End Set
    End Property
    ''' <summary>
    ''' CheckChartWidthStatus sets this to True when the chart is too wide or the user declines to
    ''' continue. Only this setter can set it back to False.
    ''' </summary>
    Public Property LayoutCancelled() As Boolean
        Get
            LayoutCancelled = mbLayoutCancelled
        End Get
        Set(ByVal Value As Boolean)
            mbLayoutCancelled = Value
        End Set
    End Property

    ''' <summary>
    ''' Creates the manager on first use. This lets every error handler in the module call
    ''' ErrorManager.ReRaise even when Main_Renamed never ran.
    ''' </summary>
    Public ReadOnly Property ErrorManager() As i2ErrorManager
        Get
            If (moErrorManager Is Nothing) Then
                moErrorManager = New i2ErrorManager()
            End If
            ErrorManager = moErrorManager
        End Get
    End Property


    ''' <summary>
    ''' Read-only. It changes only when InitialisePlugInLibHelper runs and stays 0 until then.
    ''' </summary>
    Public ReadOnly Property LocaleId() As Integer
        Get
            On Error GoTo LocaleId_Get_Error

            LocaleId = mlLocaleId

            Exit Property

LocaleId_Get_Error:
            Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.LocaleId (Get)")
        End Get
    End Property

    'Need to initialise plugin lib if it's nothing
    'in PlugInLibHelper, otherwise we will never get translations
    Public ReadOnly Property PlugInLibHelper() As PlginLib.Ci2VBHelper7
        Get
            On Error GoTo PlugInLibHelper_Get_Error

            ' Creating the helper lazily also sets LocaleId to 2057 and reads ApplicationCaption
            ' from the host application. A later call to InitialisePlugInLibHelper replaces all
            ' three.
            If (moPlgInLib Is Nothing) Then
                'Default to English UK - we will try to load the correct language
                'later.
                InitialisePlugInLibHelper(GL_LOCALE_ID_ENGLISH_UK)
            End If

            PlugInLibHelper = moPlgInLib

            Exit Property

PlugInLibHelper_Get_Error:
            Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.PlugInLibHelper (Get)")
        End Get
    End Property

    ''' <summary>
    ''' Filled from the host application's caption by InitialisePlugInLibHelper. The user error,
    ''' information and question boxes below use it as their title.
    ''' </summary>
    Public Property ApplicationCaption() As String
        Get
            On Error GoTo ApplicationCaption_Get_Error

            ApplicationCaption = msApplicationCaption

            Exit Property

ApplicationCaption_Get_Error:
            Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.ApplicationCaption (Get)")
        End Get
        Set(ByVal Value As String)
            On Error GoTo ApplicationCaption_Let_Error

            msApplicationCaption = Value

            Exit Property

ApplicationCaption_Let_Error:
            Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.ApplicationCaption (Let)")
        End Set
    End Property

    ''' <summary>
    ''' Setting this to True makes the next GetChartInfo call build a new chart info object.
    ''' GetChartInfo sets it back to False only after the rebuild succeeds.
    ''' </summary>
    Public Property ChartInfoRefreshNeeded() As Boolean
        Get
            On Error GoTo ChartInfoRefreshNeeded_Get_Error

            ChartInfoRefreshNeeded = mbChartInfoRefreshNeeded

            Exit Property

ChartInfoRefreshNeeded_Get_Error:
            Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.ChartInfoRefreshNeeded (Get)")
        End Get
        Set(ByVal Value As Boolean)
            On Error GoTo ChartInfoRefreshNeeded_Let_Error

            mbChartInfoRefreshNeeded = Value

            Exit Property

ChartInfoRefreshNeeded_Let_Error:
            Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.ChartInfoRefreshNeeded (Let)")
        End Set
    End Property

#End Region    'Properties

#Region "Functions"

    ''' <summary>
    ''' Creates the plug-in library helper for the locale and keeps the locale and the host
    ''' application's caption (message box captions) beside it.
    ''' </summary>
    Public Sub InitialisePlugInLibHelper(ByVal plLocaleId As Integer)
        On Error GoTo InitialisePlugInLibHelper_Error

        ' A new helper is created on every call and replaces any earlier one. The locale is stored
        ' only after InitLibrary returns, so if initialisation raises, moPlgInLib already points
        ' at the new helper while LocaleId keeps its previous value.
        moPlgInLib = New PlginLib.Ci2VBHelper7Class
        moPlgInLib.InitLibrary(plLocaleId)
        mlLocaleId = plLocaleId
        msApplicationCaption = moPlgInLib.Application.Caption

        Exit Sub

InitialisePlugInLibHelper_Error:
        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.InitialisePlugInLibHelper")
    End Sub

    ''' <summary>
    ''' Counts by stepping the iterator from MoveFirst until AtLast and returns 0 when AtLast holds
    ''' straight after MoveFirst. The iterator is left at its end, so code that uses it again must
    ''' call MoveFirst first, as ReadPositionedItems does.
    ''' </summary>
    Public Function CountPositionedItems(ByVal poIterator As cyriRo.LNPositionedItemIterator) As Integer
        On Error GoTo CountPositionedItems_Error

        Dim lNoOfPositionedItems As Integer
        lNoOfPositionedItems = 0

        Call poIterator.MoveFirst()
        If Not poIterator.AtLast Then
            Do
                lNoOfPositionedItems = lNoOfPositionedItems + 1

                Call poIterator.MoveNext()
            Loop Until poIterator.AtLast
        End If

        CountPositionedItems = lNoOfPositionedItems

        Exit Function

CountPositionedItems_Error:

        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.CountPositionedItems")

    End Function
    ''' <summary>
    ''' Only plTotal is reset to 0 here. plSelected is incremented from whatever value the caller
    ''' passed in, so pass 0 to get the number of selected items alone. Both counts use the same
    ''' MoveFirst-until-AtLast walk as CountPositionedItems.
    ''' </summary>
    Public Sub GetChartItemStats(ByVal poIterator As cyriRo.LNChartItemIterator, _
                                 ByRef plSelected As Integer, _
                                 ByRef plTotal As Integer)
        'iterate through and count things

        On Error GoTo GetChartItemStats_Error

        plTotal = 0

        Call poIterator.MoveFirst()
        If Not poIterator.AtLast Then
            Do
                plTotal = plTotal + 1

                If poIterator.Current.Selected Then
                    plSelected = plSelected + 1
                End If

                poIterator.MoveNext()
            Loop Until poIterator.AtLast

        End If

        Exit Sub

GetChartItemStats_Error:

        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.GetChartItemStats")

    End Sub

    ''' <summary>
    ''' Every bit in peItemType must be set on the item, so a combined mask such as End Or Theme
    ''' matches only items that carry both bits. Any error, including one from treating the
    ''' positioned item as a chart item, is swallowed and gives False.
    ''' </summary>
    Public Function ItemTypeIs(ByVal poPositionedItem As cyriRo.LNPositionedItem, _
                   ByRef peItemType As cyriRo.ChartItemTypeMask) As Boolean

        ' Return whether given item is of the type specified in the second parameter

        On Error GoTo ItemTypeIs_Error_Handler

        Dim vChartItem As cyriRo.LNChartItem

        Dim bReturnValue As Boolean

        vChartItem = poPositionedItem
        bReturnValue = ((vChartItem.ItemType And peItemType) = peItemType)

ItemTypeIs_Exit_Point:
        ItemTypeIs = bReturnValue
        Exit Function

ItemTypeIs_Error_Handler:
        Resume ItemTypeIs_Exit_Point

    End Function

    ''' <summary>
    ''' Tests one bit of PositionedItemType. Chart items and corners are told apart this way
    ''' throughout the module, and IsACorner is tested first wherever both checks appear together.
    ''' </summary>
    Public Function IsAChartItem(ByVal poPosItem As cyriRo.LNPositionedItem) As Boolean
        On Error GoTo IsAChartItem_Get_Error

        IsAChartItem = ((poPosItem.PositionedItemType And _
                        cyriRo.PositionedItemTypeMask.i2pitChartItem) = _
                        cyriRo.PositionedItemTypeMask.i2pitChartItem)

        Exit Function

IsAChartItem_Get_Error:
        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.IsAChartItem")
    End Function

    Public Function IsACorner(ByVal poPosItem As cyriRo.LNPositionedItem) As Boolean
        On Error GoTo IsACorner_Get_Error

        IsACorner = ((poPosItem.PositionedItemType And _
                        cyriRo.PositionedItemTypeMask.i2pitCorner) = _
                        cyriRo.PositionedItemTypeMask.i2pitCorner)

        Exit Function

IsACorner_Get_Error:
        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.IsACorner")

    End Function

    ''' <summary>
    ''' The test requires both the kControlling and the kOrdered bits, so an item with only one of
    ''' them counts as not ordered. ReadPositionedItem stores the result in the buffer's Ordered
    ''' field, and PinControllingItems uses that field to choose which items to pin.
    ''' </summary>
    Public Function IsOrdered(ByVal poPosItem As cyriRo.LNPositionedItem) As Boolean
        On Error GoTo IsOrdered_Get_Error

        ' Return whether given item is ordered - corners cannot be ordered
        ' and chart items are ordered if the kOrdered bit setting of their
        ' PositionedItemMask property is TRUE

        IsOrdered = (poPosItem.PositionedItemMask _
                     And _
                     (cyriRo.PositionedItemMaskMask.kControlling _
                      Or _
                      cyriRo.PositionedItemMaskMask.kOrdered)) = _
                    (cyriRo.PositionedItemMaskMask.kControlling _
                     Or _
                     cyriRo.PositionedItemMaskMask.kOrdered)

        Exit Function

IsOrdered_Get_Error:
        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.IsOrdered")

    End Function

    Public Function IsTimed(ByVal poPosItem As cyriRo.LNPositionedItem) As Boolean
        On Error GoTo IsTimed_Get_Error

        ' Return whether given item is timed - corners can never
        ' have time associated with them

        IsTimed = (poPosItem.PositionedItemMask And _
                   cyriRo.PositionedItemMaskMask.kTimed) = _
                  (cyriRo.PositionedItemMaskMask.kTimed)

        Exit Function

IsTimed_Get_Error:
        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.IsTimed")
    End Function

    ''' <summary>
    ''' The bits required here include all of IsOrdered's bits, so every item that is controlling is
    ''' also ordered, but not every ordered item is controlling.
    ''' </summary>
    Public Function IsControlling(ByVal poPosItem As cyriRo.LNPositionedItem) As Boolean
        On Error GoTo IsControlling_Get_Error

        ' Return whether given item is controlling - it must be ordered
        ' and timed as well as having the kControlling bit setting of its
        ' PositionedItemMask property set

        IsControlling = (poPosItem.PositionedItemMask _
                         And _
                         (cyriRo.PositionedItemMaskMask.kControlling _
                          Or _
                          cyriRo.PositionedItemMaskMask.kOrdered _
                          Or _
                          cyriRo.PositionedItemMaskMask.kTimed)) = _
                        (cyriRo.PositionedItemMaskMask.kControlling _
                         Or _
                         cyriRo.PositionedItemMaskMask.kOrdered _
                         Or _
                         cyriRo.PositionedItemMaskMask.kTimed)

        Exit Function

IsControlling_Get_Error:
        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.IsControlling")
    End Function

    ''' <summary>
    ''' An item that is neither a corner nor a chart item matches neither branch and returns False.
    ''' </summary>
    Public Function IsHidden(ByVal poPosItem As cyriRo.LNPositionedItem) As Boolean
        On Error GoTo IsHidden_Get_Error

        ' If the item is a corner, return False else find whether it is a chart
        ' item - if it is, then return whether it is not shown

        Dim oCorner As cyriRo.LNCorner
        Dim oChartItem As cyriRo.LNChartItem

        If IsACorner(poPosItem) Then

            ' Corner
            oCorner = poPosItem
            IsHidden = False

        ElseIf IsAChartItem(poPosItem) Then

            ' Chart Item
            oChartItem = poPosItem
            IsHidden = Not oChartItem.Shown

        End If

        Exit Function

IsHidden_Get_Error:
        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.IsHidden")
    End Function


    ''' <summary>
    ''' If the item cannot be converted to a theme, the error is swallowed and Nothing is returned.
    ''' Callers test the result for Nothing instead of catching an error.
    ''' </summary>
    Public Function CastToTheme(ByVal poPosItem As cyriRo.LNPositionedItem) As cyriRo.LNTheme
        On Error GoTo CastToTheme_Error

        Dim lnt As cyriRo.LNTheme

        lnt = poPosItem

CastToTheme_Exit_Point:
        CastToTheme = lnt

        Exit Function

CastToTheme_Error:
        Resume CastToTheme_Exit_Point

    End Function

    ''' <summary>
    ''' Same pattern as CastToTheme: returns Nothing when the item is not a link.
    ''' </summary>
    Public Function CastToLink(ByVal poPosItem As cyriRo.LNPositionedItem) As cyriRo.LNLink
        On Error GoTo CastToLink_Error

        Dim lnl As cyriRo.LNLink

        lnl = poPosItem

CastToLink_Exit_Point:
        CastToLink = lnl

        Exit Function

CastToLink_Error:
        Resume CastToLink_Exit_Point

    End Function

    ''' <summary>
    ''' Same pattern as CastToTheme: returns Nothing when the item is not an event.
    ''' </summary>
    Public Function CastToEvent(ByVal poPosItem As cyriRo.LNPositionedItem) As cyriRo.LNEvent
        On Error GoTo CastToEvent_Error

        Dim lne As cyriRo.LNEvent

        lne = poPosItem

CastToEvent_Exit_Point:
        CastToEvent = lne

        Exit Function

CastToEvent_Error:
        Resume CastToEvent_Exit_Point

    End Function

    ''' <summary>
    ''' Checks the runtime interface with TypeOf instead of the type mask that ItemTypeIs uses. An
    ''' item of Nothing gives False.
    ''' </summary>
    Public Function IsATheme(ByVal poPosItem As cyriRo.LNPositionedItem) As Boolean

        ' Return whether given item is a theme

        On Error GoTo IsATheme_Error_Handler

        IsATheme = TypeOf poPosItem Is cyriRo.LNTheme
        Exit Function

IsATheme_Error_Handler:
        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.IsATheme")

    End Function

    Public Function IsABox(ByVal poPosItem As cyriRo.LNPositionedItem) As Boolean

        ' Return whether given item is a box

        On Error GoTo IsABox_Error_Handler

        IsABox = TypeOf poPosItem Is cyriRo.LNBox
        Exit Function

IsABox_Error_Handler:
        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.IsABox")

    End Function

    ''' <summary>
    ''' Same pattern as CastToTheme: returns Nothing when the item is not a box.
    ''' </summary>
    Public Function CastToBox(ByVal poPosItem As cyriRo.LNPositionedItem) As cyriRo.LNBox
        On Error GoTo CastToBox_Error

        Dim lnb As cyriRo.LNBox

        lnb = poPosItem

CastToBox_Exit_Point:
        CastToBox = lnb

        Exit Function

CastToBox_Error:
        Resume CastToBox_Exit_Point

    End Function


    Public Function IsALink(ByVal poPosItem As cyriRo.LNPositionedItem) As Boolean

        ' Return whether given item is a link

        On Error GoTo IsALink_Error_Handler

        IsALink = TypeOf poPosItem Is cyriRo.LNLink
        Exit Function

IsALink_Error_Handler:
        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.IsALink")

    End Function

    Public Function IsAnEvent(ByVal poPosItem As cyriRo.LNPositionedItem) As Boolean

        ' Return whether given item is a event

        On Error GoTo IsAnEvent_Error_Handler

        IsAnEvent = TypeOf poPosItem Is cyriRo.LNEvent
        Exit Function

IsAnEvent_Error_Handler:
        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.IsAnEvent")

    End Function

    ''' <summary>
    ''' Corners report their own Selected flag, unlike IsHidden and IsBackground, which return False
    ''' for every corner. An item of neither kind returns False.
    ''' </summary>
    Public Function IsSelected(ByVal poPosItem As cyriRo.LNPositionedItem) As Boolean
        On Error GoTo IsSelected_Get_Error

        ' If the item is a corner, then use the selected property of said corner,
        ' else if the item is a chart item return the value of its selected property.

        Dim oCorner As cyriRo.LNCorner
        Dim oItem As cyriRo.LNChartItem

        If IsACorner(poPosItem) Then

            oCorner = poPosItem
            IsSelected = oCorner.Selected

        ElseIf IsAChartItem(poPosItem) Then

            oItem = poPosItem
            IsSelected = oItem.Selected

        End If

        Exit Function

IsSelected_Get_Error:

        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.IsSelected")
    End Function

    ''' <summary>
    ''' A chart item's background flag is read from its style object. Corners and items of neither
    ''' kind return False.
    ''' </summary>
    Public Function IsBackground(ByVal poPosItem As cyriRo.LNPositionedItem) As Boolean
        On Error GoTo IsBackground_Get_Error

        ' If the item is a corner, then return false
        ' CHART ITEM l - Use the background behaviour specified in LNStyle object.
        ' e.g. "LNItemStyle.Background = True" makes item act as background item
        ' e.g. "LNItemStyle.Background = False" makes item act as foreground item

        Dim oCorner As cyriRo.LNCorner
        Dim oItem As cyriRo.LNChartItem
        Dim eItemStyle As cyriRo.LNCIStyle

        If IsACorner(poPosItem) Then

            oCorner = poPosItem
            IsBackground = False

        ElseIf IsAChartItem(poPosItem) Then

            oItem = poPosItem

            eItemStyle = oItem.Style

            IsBackground = eItemStyle.Background

        End If

        Exit Function

IsBackground_Get_Error:

        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.IsBackground")
    End Function

    ''' <summary>
    ''' Has no error handler, so a failure while reading a chart item's Label reaches the caller.
    ''' </summary>
    Public Function DebugItemLabel(ByVal poPositionedItem As cyriRo.LNPositionedItem) As String
        ' Get the label of the given positioned item - this is corners, chart items only

        If (poPositionedItem Is Nothing) Then
            DebugItemLabel = "<< NOTHING >>"

        ElseIf IsACorner(poPositionedItem) Then
            DebugItemLabel = "<< LNCorner >>"

        ElseIf IsAChartItem(poPositionedItem) Then
            Dim oChartItem As cyriRo.LNChartItem
            oChartItem = poPositionedItem
            DebugItemLabel = oChartItem.Label

        Else
            DebugItemLabel = "<< ????? >>"

        End If

    End Function

    ''' <summary>
    ''' Appends a buffer for each item from poLeftItem through poRightItem, both included, in
    ''' iterator order. Nothing for poLeftItem starts at the first item, and Nothing for poRightItem
    ''' reads to the end; if poLeftItem is never met, nothing is added. tItem is declared once
    ''' outside the loop and each reader overwrites only the fields it sets, so any field a reader
    ''' skips keeps the previous item's value.
    ''' </summary>
    Public Sub ReadPositionedItems(ByVal poGraph As i2GLGraph, _
                                    ByVal poIterator As cyriRo.LNPositionedItemIterator, _
                                    ByVal poLeftItem As cyriRo.LNPositionedItem, _
                                    ByVal poRightItem As cyriRo.LNPositionedItem)
        On Error GoTo ReadPositionedItems_Error


        Dim blnReadingItems As Boolean

        Dim oPositionedItem As cyriRo.LNPositionedItem
        Dim tItem As i2GLItemType

        ' Set to true if there is no leftmost item specified
        blnReadingItems = (poLeftItem Is Nothing)

        ' Do we need to start with this item - if we have reached the target start item then
        ' start reading from this item
        poIterator.MoveFirst()
        If Not (poIterator.AtLast) Then
            Do
                oPositionedItem = poIterator.Current

                ' Once the left item has been met, the flag stays True for the rest of the walk.
                If Not (blnReadingItems) Then
                    blnReadingItems = (oPositionedItem Is poLeftItem)
                End If

                If (blnReadingItems) Then
                    ReadPositionedItem(oPositionedItem, tItem)
                    poGraph.Add(tItem)
                End If

                ' The right item has already been added above before this exit, which makes the
                ' range include its right end.
                If (poRightItem Is Nothing) Then
                    ' Do Nothing
                ElseIf (oPositionedItem Is poRightItem) Then
                    Exit Sub
                End If

                ' Get the next positioned item
                poIterator.MoveNext()
            Loop Until poIterator.AtLast
        End If

        Exit Sub

ReadPositionedItems_Error:

        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.ReadPositionedItems")
    End Sub

    ''' <summary>
    ''' The optional attribute defaults to -1, the same value as GE_I2TL_ANALYSIS_ATTRIBUTE_NONE,
    ''' meaning no analysis attribute. The custom class is used only when no attribute is given.
    ''' Reference, Type, Ordered and Controlling are set for corners and chart items alike before
    ''' the type-specific reader runs. A Nothing item leaves ptItem untouched.
    ''' </summary>
    Public Sub ReadPositionedItem(ByVal poPosItem As cyriRo.LNPositionedItem, _
                                  ByRef ptItem As i2GLItemType, _
                                                    Optional ByVal peAttribute As _
                                                        cyriRo.AnalysisAttributeType = -1, _
                                                    Optional ByVal poCustomAttributeClass As _
                                                        cyriRo.LNAttributeClass = Nothing)
        On Error GoTo ReadPositionedItem_Error

        ' We cannot work with the positioned item object passed in - copy relevant
        ' data into the theme buffer - depending on the type of the positioned
        ' item, the different reader routines are called.

        If Not (poPosItem Is Nothing) Then

            ptItem.Reference = poPosItem
            ptItem.Type = poPosItem.PositionedItemType
            ptItem.Ordered = IsOrdered(poPosItem)
            ptItem.Controlling = IsControlling(poPosItem)

            If IsACorner(poPosItem) Then

                ReadCorner(poPosItem, ptItem)

            ElseIf IsAChartItem(poPosItem) Then

                ReadChartItem(poPosItem, ptItem, peAttribute, poCustomAttributeClass)

            End If

        End If

        Exit Sub

ReadPositionedItem_Error:

        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.ReadPositionedItem")
    End Sub

    ''' <summary>
    ''' Writes only through the type-specific writers, which compare each value with the chart's
    ''' current one first, so items whose values have not changed are left alone. The buffer's
    ''' Reference is not used, so poPosItem must be the object the buffer was read from.
    ''' </summary>
    Public Sub WritePositionedItem(ByVal poPosItem As cyriRo.LNPositionedItem, _
                                   ByRef ptItem As i2GLItemType)
        On Error GoTo WritePositionedItem_Error

        ' Write the buffered data back to the positioned item - depending on the
        ' type of the positioned item, the different writer routines are called.

        If IsACorner(poPosItem) Then

            WriteCorner(poPosItem, ptItem)

        ElseIf IsAChartItem(poPosItem) Then

            WriteChartItem(poPosItem, ptItem)

        End If


        Exit Sub

WritePositionedItem_Error:

        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.WritePositionedItem")
    End Sub

    ''' <summary>
    ''' Fills the buffer from a chart item: date, selection, background flag, optional analysis
    ''' value, visibility, position and extent. Ends supply X and Y. Links supply only XPosition, so
    ''' Y and OY keep their earlier values. Any other chart item type gets no position or extent
    ''' from the chart, so its extent comes out as Left 0, Width 0 and Right -1.
    ''' </summary>
    Public Sub ReadChartItem(ByVal poChartItem As cyriRo.LNChartItem, _
                             ByRef ptItem As i2GLItemType, _
                                Optional ByVal peAttribute As _
                                               cyriRo.AnalysisAttributeType = -1, _
                                Optional ByVal poCustomAttributeClass As _
                                               cyriRo.LNAttributeClass = Nothing)
        On Error GoTo ReadChartItem_Error

        Dim lnXL As Integer
        Dim lnYT As Integer
        Dim lnWD As Integer
        Dim lnHT As Integer
        Dim oStyle As cyriRo.LNCIStyle
        Dim oItem As cyriRo.LNEnd
        Dim oLink As cyriRo.LNLink
        Dim oTheme As cyriRo.LNTheme

        oStyle = poChartItem.Style

        ptItem.DateTime = poChartItem.DateTime
        ptItem.Selected = poChartItem.Selected
        ptItem.Background = oStyle.Background
        ptItem.Analysis = Nothing

        ' Reading the attribute may raise. Errors are ignored only for these lines, so Analysis
        ' stays Nothing on failure, and the normal handler is restored straight after.
        On Error Resume Next


        If peAttribute <> -1 Then
            ptItem.Analysis = poChartItem.AnalysisValue(peAttribute)
        ElseIf Not poCustomAttributeClass Is Nothing Then
            ptItem.Analysis = poChartItem.AttributeValue(poCustomAttributeClass)
        End If

        On Error GoTo ReadChartItem_Error

        ' Background items are never flagged hidden, even when not visible, so ShowHiddenItems
        ' leaves them alone. For example, Visible False with Background False gives Hidden True,
        ' and Visible False with Background True gives Hidden False.
        ptItem.Hidden = Not poChartItem.Visible And Not (ptItem.Background)

        If ItemTypeIs(poChartItem, cyriRo.ChartItemTypeMask.i2citEnd) Then

            oItem = poChartItem
            ptItem.X = oItem.X
            ptItem.Y = oItem.Y
            ' OX and OY start equal to X and Y and record the position as it was read. The layout
            ' changes X and Y.
            ptItem.OX = ptItem.X
            ptItem.OY = ptItem.Y
            oItem.GetExtent(lnXL, lnYT, lnWD, lnHT)

            ' Both the End and Theme bits must be set. For such items the icon extent replaces the
            ' full extent read just above, so a theme's extent covers its icon only.
            If ItemTypeIs(poChartItem, cyriRo.ChartItemTypeMask.i2citEnd _
                                       Or _
                                       cyriRo.ChartItemTypeMask.i2citTheme) Then

                oTheme = oItem
                oTheme.GetIconExtent(lnXL, lnYT, lnWD, lnHT)

            End If

        ElseIf ItemTypeIs(poChartItem, cyriRo.ChartItemTypeMask.i2citLink) Then

            oLink = poChartItem
            ' Links have only a horizontal position, so the buffer gets X and OX here, and the
            ' extent comes from the link's own GetExtent.
            ptItem.X = oLink.XPosition
            ptItem.OX = ptItem.X
            oLink.GetExtent(lnXL, lnYT, lnWD, lnHT)

        End If

        ptItem.Extent.Left_Renamed = lnXL
        ptItem.Extent.Top = lnYT
        ptItem.Extent.Width = lnWD
        ptItem.Extent.Height = lnHT
        ' The edges are inclusive. With Left 10 and Width 20, Right is 10 + 20 - 1 = 29, and the
        ' same rule gives Bottom from Top and Height.
        ptItem.Extent.Right_Renamed = lnXL + lnWD - 1
        ptItem.Extent.Bottom = lnYT + lnHT - 1

        Exit Sub

ReadChartItem_Error:

        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.ReadChartItem")
    End Sub

    ''' <summary>
    ''' Each property is written only when it differs from the chart's current value, so an item the
    ''' layout did not change gets no calls that would change it.
    ''' </summary>
    Public Sub WriteChartItem(ByVal poChartItem As cyriRo.LNChartItem, _
                              ByRef ptItem As i2GLItemType)
        On Error GoTo WriteChartItem_Error

        Dim lnXL As Integer
        Dim lnYT As Integer
        Dim lnWD As Integer
        Dim lnHT As Integer

        Dim oBox As cyriRo.LNBox
        Dim oItem As cyriRo.LNEnd
        Dim oLink As cyriRo.LNLink

        ' The dates are compared through DatesAreEqual, which overwrites the shared DateTimeCache
        ' objects. ptItem.DateTime must hold a value CDate accepts.
        If Not (DatesAreEqual(poChartItem.DateTime, CDate(ptItem.DateTime))) Then
            poChartItem.DateTime = CDate(ptItem.DateTime)
        End If

        ' Do not reset the selected state of a background item
        If Not (ptItem.Background) Then
            If (poChartItem.Selected <> ptItem.Selected) Then
                poChartItem.Selected = ptItem.Selected
            End If
        End If

        If ItemTypeIs(poChartItem, cyriRo.ChartItemTypeMask.i2citEnd) Then

            oItem = poChartItem
            ' Positions are Double in the buffer but Integer on the chart. CInt rounds halves to
            ' the even number, so X = 10.5 moves the end to 10 and X = 11.5 moves it to 12. The
            ' comparison uses the unrounded Double, so any fractional X triggers a Move.
            If (oItem.X <> ptItem.X) Or (oItem.Y <> ptItem.Y) Then
                oItem.Move(CInt(ptItem.X), CInt(ptItem.Y))
            End If

            ' Only boxes have their size written back. Other ends are moved but keep their size.
            If IsABox(oItem) Then

                oItem.GetExtent(lnXL, lnYT, lnWD, lnHT)
                oBox = oItem

                ' Width and Height come from the buffer's extent, so a layout that changed a box's
                ' extent resizes the box here. A size that is unchanged is not written.
                If (lnWD <> ptItem.Extent.Width) Then
                    oBox.Width = ptItem.Extent.Width
                End If

                If (lnHT <> ptItem.Extent.Height) Then
                    oBox.Height = ptItem.Extent.Height
                End If

            End If

        ElseIf ItemTypeIs(poChartItem, cyriRo.ChartItemTypeMask.i2citLink) Then

            oLink = poChartItem
            ' Only XPosition is written back to a link. Y and the extent of a link are never
            ' applied to the chart.
            If (oLink.XPosition <> ptItem.X) Then
                oLink.XPosition = CInt(ptItem.X)
            End If

        End If


        Exit Sub

WriteChartItem_Error:

        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.WriteChartItem")
    End Sub

    ''' <summary>
    ''' Corners have no date, selection or analysis value, so those fields are not set here.
    ''' Background and Hidden are always False for a corner.
    ''' </summary>
    Public Sub ReadCorner(ByVal poCorner As cyriRo.LNCorner, _
                 ByRef ptItem As i2GLItemType)
        On Error GoTo ReadCorner_Error

        ' Read in data from the corner positioned item, and store relevant
        ' data in the appointed i2GLItemType structure.

        ptItem.X = poCorner.X
        ptItem.Y = poCorner.Y
        ptItem.OX = ptItem.X
        ptItem.OY = ptItem.Y

        ' Corners have no size of their own, so the reader uses a fixed 5 by 5 extent centred on
        ' the point. For example, X = 100 and Y = 40 give Left 98, Right 102, Top 38 and Bottom
        ' 42, which fits Right = Left + Width - 1.
        ptItem.Extent.Left_Renamed = CInt(ptItem.X - 2)
        ptItem.Extent.Top = CInt(ptItem.Y - 2)
        ptItem.Extent.Right_Renamed = CInt(ptItem.X + 2)
        ptItem.Extent.Bottom = CInt(ptItem.Y + 2)
        ptItem.Extent.Width = 5
        ptItem.Extent.Height = 5
        ptItem.Background = False
        ptItem.Hidden = False

        Exit Sub

ReadCorner_Error:

        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.ReadCorner")

    End Sub

    Public Sub WriteCorner(ByVal poCorner As cyriRo.LNCorner, _
                 ByRef ptItem As i2GLItemType)
        On Error GoTo WriteCorner_Error

        ' Write to the chart the details that have changed as stored in the appointed
        ' i2GLItemType structure.

        ' Move the corner if its position has changed
        If (poCorner.X <> ptItem.X) Or (poCorner.Y <> ptItem.Y) Then
            ' Only the position is written to a corner. CInt rounds halves to even here too.
            poCorner.Move(CInt(ptItem.X), CInt(ptItem.Y))
        End If

        Exit Sub


WriteCorner_Error:

        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.WriteCorner")
    End Sub

    ''' <summary>
    ''' Sets the Ordered property of each buffer flagged Ordered to pbPin, moving the hourglass from
    ''' plMinProgressPct towards plMaxProgressPct as it goes. A failure does not stop the loop;
    ''' failures are counted, and afterwards a single error is raised with the count and the number,
    ''' description and source of the last failure only.
    ''' </summary>
    Public Sub PinControllingItems(ByVal poGraph As i2GLGraph, _
                                   ByVal pbPin As Boolean, _
                                   ByVal pbUseProgressBar As Boolean, _
                                   ByVal poHourglass As PlginLib.Ci2VBHourGlass7, _
                                   ByVal plMinProgressPct As Integer, _
                                   ByVal plMaxProgressPct As Integer)
        On Error GoTo PinControllingItems_Error

        Dim dProgressPct As Double
        Dim plPrevPct As Integer
        Dim plProgRange As Integer
        Dim plNewPct As Integer

        ' Details of the last item that could not be re-pinned, for the final error message
        Dim lNumFailed As Integer
        Dim sNumber As String = ""
        Dim sDescription As String = ""
        Dim sSource As String = ""
        Dim sMessage As String

        Dim i As Integer
        Dim oChartItem As cyriRo.LNChartItem
        Dim rPositionedItem As i2GLItemType

        plPrevPct = 0

        If (pbUseProgressBar) Then
            ' With the bar turned off, plPrevPct stays 0 and the range is never computed. Every
            ' progress step below checks the same flag.
            plPrevPct = plMinProgressPct
            plProgRange = plMaxProgressPct - plMinProgressPct
        End If

        For i = 0 To poGraph.Count - 1
            rPositionedItem = poGraph(i)

            ' Ordered is the buffer flag set by IsOrdered, which needs both the controlling and
            ' ordered bits. Reference is assigned to an LNChartItem, so it must be a chart item.
            If (rPositionedItem.Ordered) Then
                ' Get the corresponding chart item, and pin or unpin it
                oChartItem = rPositionedItem.Reference

                ' Items that cannot be pinned (normally bad linking or a hidden item)
                ' are counted and reported once all items have been processed
                On Error Resume Next
                oChartItem.Ordered = pbPin

                ' Err.Number is nonzero only when the assignment failed. Err.Clear stops the next
                ' item's check from seeing this error.
                If Err.Number Then
                    sNumber = CStr(Err.Number)
                    sDescription = Err.Description
                    sSource = Err.Source
                    'keep number of items you failed for final error message
                    lNumFailed = lNumFailed + 1
                    Err.Clear()
                End If
                On Error GoTo PinControllingItems_Error

            End If

            If (pbUseProgressBar) Then
                ' Progress for item i is min + CInt((max - min) * i / Count). With min 6, max 29
                ' and 10 items, item 5 gives 6 + CInt(23 * 0.5) = 6 + 12 = 18, because 11.5 rounds
                ' to the even 12. SetProgress is called only when the rounded value changes.
                dProgressPct = CDbl(i) / CDbl(poGraph.Count)
                plNewPct = CInt(plProgRange * dProgressPct)
                plNewPct = plNewPct + plMinProgressPct
                If (plNewPct <> plPrevPct) Then
                    plPrevPct = plNewPct
                    Call poHourglass.SetProgress(plNewPct)
                End If
            End If

        Next i

        ' Show a relevant error message if re-pinning controlling items failed
        If lNumFailed > 0 Then
            If lNumFailed = 1 Then
                sMessage = PlugInLibHelper.Translator.Translate("1 chart item could not be re-pinned by the layout. This item is no longer ordered correctly.")
            Else
                sMessage = PlugInLibHelper.Translator.IntlFormat("%d chart items could not be re-pinned by the layout. These items are no longer ordered correctly.", lNumFailed)
            End If
            ' CInt(sNumber) reuses the number of the last captured failure. The description of
            ' that failure follows the translated count message after a blank line.
            ErrorManager.Raise(CInt(sNumber), sMessage & vbCrLf & vbCrLf & sDescription, sSource)
        End If

        ' The loop's last index is Count - 1, never Count, so its percentage stops short of the
        ' range's end unless rounding reaches it. This call puts the bar exactly at
        ' plMaxProgressPct.
        If (pbUseProgressBar And (plPrevPct <> plMaxProgressPct)) Then
            Call poHourglass.SetProgress(plMaxProgressPct)
        End If

        Exit Sub

PinControllingItems_Error:

        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.PinControllingItems")
    End Sub

    ''' <summary>
    ''' Acts only on buffers whose Hidden flag was set by ReadChartItem (not visible and not
    ''' background) and sets their Shown property to pbShow. The buffer's Hidden flag is not
    ''' changed, so a call with False on the same graph hides again exactly the items a call with
    ''' True showed.
    ''' </summary>
    Public Sub ShowHiddenItems(ByVal poGraph As i2GLGraph, _
                               ByVal pbShow As Boolean)
        On Error GoTo ShowHiddenItems_Error

        Dim i As Integer
        Dim oChartItem As cyriRo.LNChartItem
        Dim rItem As i2GLItemType

        For i = 0 To poGraph.Count - 1

            rItem = poGraph.Item(i)
            If (rItem.Hidden) Then

                oChartItem = rItem.Reference
                oChartItem.Shown = pbShow

            End If

        Next i

        Exit Sub

ShowHiddenItems_Error:

        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.ShowHiddenItems")
    End Sub

    ''' <summary>
    ''' Acts only on buffers read as background: False makes them foreground and True restores them.
    ''' The buffer flag stays as it was read, so both calls touch the same items. The changed style
    ''' is applied by assigning it back to the item.
    ''' </summary>
    Public Sub MakeBackground(ByVal poGraph As i2GLGraph, _
                              ByVal pbMakeBackground As Boolean)
        On Error GoTo MakeBackground_Error

        Dim i As Integer
        Dim oChartItem As cyriRo.LNChartItem
        Dim oCIStyle As cyriRo.LNCIStyle
        Dim rItem As i2GLItemType

        For i = 0 To poGraph.Count - 1

            rItem = poGraph(i)

            If (rItem.Background) Then
                oChartItem = rItem.Reference
                oCIStyle = oChartItem.Style
                oCIStyle.Background = pbMakeBackground
                oChartItem.Style = oCIStyle

            End If

        Next i

        Exit Sub

MakeBackground_Error:

        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.MakeBackground")
    End Sub

    ''' <summary>
    ''' Follows the graph's controlling-item chain from FirstControllingItemIndex through
    ''' NextControllingItemIndex until the index is -1 or lower. Any error gives 0 rather than a
    ''' partial count.
    ''' </summary>
    Public Function CountControllingItemsInGraph(ByVal poGraph As i2GLGraph) As Integer
        On Error GoTo CountControllingItemsInGraph_Error

        Dim lCount As Integer
        Dim lIndex As Integer

        lCount = 0
        lIndex = poGraph.FirstControllingItemIndex

        Do Until lIndex <= -1
            lCount = lCount + 1
            lIndex = poGraph.NextControllingItemIndex(lIndex)
        Loop

CountControllingItemsInGraph_Exit_Point:
        CountControllingItemsInGraph = lCount
        Exit Function

CountControllingItemsInGraph_Error:
        lCount = 0
        Resume CountControllingItemsInGraph_Exit_Point

    End Function

    ''' <summary>
    ''' The text reads "Internal Error: number: description, message". The box uses the given
    ''' caption and is owned by the host application's window, found through its HWnd.
    ''' </summary>
    Public Sub RaiseInternalErrorMessage(ByVal plErrNum As Integer, _
                                         ByVal psErrDesc As String, _
                                         ByVal psMessage As String, _
                                         ByVal psCaption As String)
        Dim woOwner As i2.Notebook.Internal.MessageBoxHelper.Win32Window
        woOwner = New i2.Notebook.Internal.MessageBoxHelper.Win32Window(New System.IntPtr(CInt(PlugInLibHelper.Application.HWnd)))
        i2.Notebook.Internal.MessageBoxHelper.Show(woOwner, _
                                                   "Internal Error: " & CStr(plErrNum) & ": " & psErrDesc & _
                                                   ", " & psMessage, _
                                                   psCaption, _
                                                   System.Windows.Forms.MessageBoxButtons.OK, _
                                                   System.Windows.Forms.MessageBoxIcon.Exclamation)
    End Sub

    ''' <summary>
    ''' Uses the same owner window, with ApplicationCaption as the title and an exclamation icon.
    ''' There is no error handler, so a failure here reaches the caller.
    ''' </summary>
    Public Sub RaiseUserErrorMessage(ByVal psMessage As String)
        Dim woOwner As i2.Notebook.Internal.MessageBoxHelper.Win32Window
        woOwner = New i2.Notebook.Internal.MessageBoxHelper.Win32Window(New System.IntPtr(CInt(PlugInLibHelper.Application.HWnd)))
        i2.Notebook.Internal.MessageBoxHelper.Show(woOwner, _
                                                   psMessage, _
                                                   ApplicationCaption, _
                                                   System.Windows.Forms.MessageBoxButtons.OK, _
                                                   System.Windows.Forms.MessageBoxIcon.Exclamation)
    End Sub

    ''' <summary>
    ''' Same as RaiseUserErrorMessage, except that it shows the information icon.
    ''' </summary>
    Public Sub RaiseUserInfoMessage(ByVal psMessage As String)
        Dim woOwner As i2.Notebook.Internal.MessageBoxHelper.Win32Window
        woOwner = New i2.Notebook.Internal.MessageBoxHelper.Win32Window(New System.IntPtr(CInt(PlugInLibHelper.Application.HWnd)))
        i2.Notebook.Internal.MessageBoxHelper.Show(woOwner, _
                                                   psMessage, _
                                                   ApplicationCaption, _
                                                   System.Windows.Forms.MessageBoxButtons.OK, _
                                                   System.Windows.Forms.MessageBoxIcon.Information)
    End Sub

    Public Function RaiseUserQuestion(ByVal psMessage As String, _
                                      ByVal peFlags As MsgBoxStyle) As MsgBoxResult
        On Error GoTo RaiseUserQuestion_Error

        ' MsgBoxStyle packs the button set into the low four bits and the icon into the next four,
        ' and their values match MessageBoxButtons and MessageBoxIcon. For example, YesNo plus
        ' Question is 4 + 32 = 36: 36 And 15 gives 4 (YesNo) and 36 And 240 gives 32 (Question).
        Dim eWinFormsStyle As System.Windows.Forms.MessageBoxButtons = CType((peFlags And 15), System.Windows.Forms.MessageBoxButtons)
        Dim leWinFormsIcon As System.Windows.Forms.MessageBoxIcon = CType((peFlags And 240), System.Windows.Forms.MessageBoxIcon)
        Dim woOwner As i2.Notebook.Internal.MessageBoxHelper.Win32Window
        woOwner = New i2.Notebook.Internal.MessageBoxHelper.Win32Window(New System.IntPtr(CInt(PlugInLibHelper.Application.HWnd)))
        ' The DialogResult is cast straight to MsgBoxResult. The two enums share values, for
        ' example Yes is 6 and No is 7 in both, so callers can compare the result with
        ' MsgBoxResult.Yes.
        Return CType(i2.Notebook.Internal.MessageBoxHelper.Show(woOwner, _
                                                                psMessage, _
                                                                ApplicationCaption, _
                                                                eWinFormsStyle, _
                                                                leWinFormsIcon), MsgBoxResult)

        Exit Function

RaiseUserQuestion_Error:

        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.RaiseUserQuestion")
    End Function

    ''' <summary>
    ''' Adds Weeks, Days, Hours, Minutes and Seconds in that order, each tagged with its timescale
    ''' enum value. Months and years, which SecondsInTimescale also handles, are not offered. The
    ''' list is cleared first, so calling again replaces the entries instead of adding to them.
    ''' </summary>
    Public Sub PopulateTimescalesCombo(ByRef poCombo As i2.Windows.Forms.ComboBox, ByVal pbUsePlurals As Boolean)
        On Error GoTo PopulateTimescalesCombo_Error

        Dim oLNCBItem As i2.Windows.Forms.ComboBoxItem

        If (PlugInLibHelper Is Nothing) Then
            Exit Sub
        End If

        poCombo.Items.Clear()

        If pbUsePlurals Then

            oLNCBItem = poCombo.Items.Add(New i2.Windows.Forms.ComboBoxItem(PlugInLibHelper.Translator.Translate("Weeks")))
            oLNCBItem.Tag = i2TemporalLayoutsEnums.i2tlTimescaleOptionsEnum.i2tlTmsWeeks

            oLNCBItem = poCombo.Items.Add(New i2.Windows.Forms.ComboBoxItem(PlugInLibHelper.Translator.Translate("Days")))
            oLNCBItem.Tag = i2TemporalLayoutsEnums.i2tlTimescaleOptionsEnum.i2tlTmsDays

            oLNCBItem = poCombo.Items.Add(New i2.Windows.Forms.ComboBoxItem(PlugInLibHelper.Translator.Translate("Hours")))
            oLNCBItem.Tag = i2TemporalLayoutsEnums.i2tlTimescaleOptionsEnum.i2tlTmsHours

            oLNCBItem = poCombo.Items.Add(New i2.Windows.Forms.ComboBoxItem(PlugInLibHelper.Translator.Translate("Minutes")))
            oLNCBItem.Tag = i2TemporalLayoutsEnums.i2tlTimescaleOptionsEnum.i2tlTmsMinutes

            oLNCBItem = poCombo.Items.Add(New i2.Windows.Forms.ComboBoxItem(PlugInLibHelper.Translator.Translate("Seconds")))
            oLNCBItem.Tag = i2TemporalLayoutsEnums.i2tlTimescaleOptionsEnum.i2tlTmsSeconds

            poCombo.Tag = GS_COMBO_TAG_PLURAL

        Else

            oLNCBItem = poCombo.Items.Add(New i2.Windows.Forms.ComboBoxItem(PlugInLibHelper.Translator.Translate("Week")))
            oLNCBItem.Tag = i2TemporalLayoutsEnums.i2tlTimescaleOptionsEnum.i2tlTmsWeeks

            oLNCBItem = poCombo.Items.Add(New i2.Windows.Forms.ComboBoxItem(PlugInLibHelper.Translator.Translate("Day")))
            oLNCBItem.Tag = i2TemporalLayoutsEnums.i2tlTimescaleOptionsEnum.i2tlTmsDays

            oLNCBItem = poCombo.Items.Add(New i2.Windows.Forms.ComboBoxItem(PlugInLibHelper.Translator.Translate("Hour")))
            oLNCBItem.Tag = i2TemporalLayoutsEnums.i2tlTimescaleOptionsEnum.i2tlTmsHours

            oLNCBItem = poCombo.Items.Add(New i2.Windows.Forms.ComboBoxItem(PlugInLibHelper.Translator.Translate("Minute")))
            oLNCBItem.Tag = i2TemporalLayoutsEnums.i2tlTimescaleOptionsEnum.i2tlTmsMinutes

            oLNCBItem = poCombo.Items.Add(New i2.Windows.Forms.ComboBoxItem(PlugInLibHelper.Translator.Translate("Second")))
            oLNCBItem.Tag = i2TemporalLayoutsEnums.i2tlTimescaleOptionsEnum.i2tlTmsSeconds

            poCombo.Tag = GS_COMBO_TAG_SINGULAR

        End If

        Exit Sub

PopulateTimescalesCombo_Error:

        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.PopulateTimescalesCombo")
    End Sub

    ''' <summary>
    ''' Selects the first entry whose Tag equals peTimescale. lIndex starts at 0 and is only ever
    ''' set to a found index, so when nothing matches, the first entry is selected, which is Weeks
    ''' in a list from PopulateTimescalesCombo.
    ''' </summary>
    Public Sub SelectTimescaleInCombo(ByRef poCombo As i2.Windows.Forms.ComboBox, _
                                      ByVal peTimescale As i2TemporalLayoutsEnums.i2tlTimescaleOptionsEnum)
        On Error GoTo SelectTimescaleInCombo_Error

        Dim lIndex As Integer
        Dim i As Integer

        For i = 0 To poCombo.Items.Count - 1

            If (CInt(poCombo.Items.Item(i).Tag) = peTimescale) Then
                lIndex = i
                Exit For
            End If

        Next i

        If (lIndex < 0) Then
            lIndex = 0
        End If

        poCombo.SelectedIndex = lIndex

        Exit Sub

SelectTimescaleInCombo_Error:

        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.SelectTimescaleInCombo")
    End Sub

    ''' <summary>
    ''' Chooses its checks by the text box's Tag, which must hold one of the property name
    ''' constants. Results come back only through rbValueIsValid and rdValue; the function's own
    ''' return value is never assigned. A Tag not listed is accepted as valid with rdValue 0.
    ''' </summary>
    Public Function ValidateTextBoxValue(ByVal poTextBox As i2.Windows.Forms.TextBox, _
                                         ByRef rbValueIsValid As Boolean, _
                                         ByRef rdValue As Double) As Object
        On Error GoTo ValidateTextBoxValue_Error

        Dim bValid As Boolean
        Dim dValue As Double
        Dim sPropertyName As String
        Dim sText As String

        bValid = False
        dValue = 0

        sPropertyName = CStr(poTextBox.Tag)
        sText = poTextBox.Text

        Select Case sPropertyName
            Case GS_I2TL_PROPERTY_NAME_SPECIFIED_WIDTH
                ' The range check uses the value parsed by FromMeasurementString. The text is then
                ' parsed again with CDbl, and that second value is the one tested for precision
                ' and returned in rdValue.
                If PlugInLibHelper.Translator.FromMeasurementString(sText, dValue) Then
                    If NumericValueIsInRange(sPropertyName, dValue) Then
                        On Error Resume Next
                        dValue = CDbl(sText)
                        If (Err.Number = 0) Then
                            ' Formatting with "#.0" rounds to one decimal place, so a value passes
                            ' only if it already has at most one decimal: 12.5 comes back
                            ' unchanged and is accepted, while 12.25 comes back changed and is
                            ' rejected.
                            If CDbl(VB.Format(dValue, "#.0")) = dValue Then
                                bValid = True
                            End If
                        End If
                    End If
                End If

            Case GS_I2TL_PROPERTY_NAME_GROUP_ITEMS_WITHIN, _
                 GS_I2TL_PROPERTY_NAME_GROUPED_ITEMS_SEPARATION, _
                 GS_I2TL_PROPERTY_NAME_GROUP_SEPARATION, _
                 GS_I2TL_PROPERTY_NAME_ITEM_SEPARATION, _
                 GS_I2TL_PROPERTY_NAME_THEME_SEP, _
                 GS_I2TL_PROPERTY_NAME_THEME_SEP_GRID

                If PlugInLibHelper.Translator.FromMeasurementString(sText, dValue) Then
                    If NumericValueIsInRange(sPropertyName, dValue) Then
                        On Error Resume Next
                        dValue = CDbl(sText)
                        If (Err.Number = 0) Then
                            ' The same check with two decimal places: 0.25 passes, while 0.125
                            ' changes when formatted and is rejected.
                            If CDbl(VB.Format(dValue, "#.00")) = dValue Then
                                bValid = True
                            End If
                        End If
                    End If
                End If

            Case Else
                bValid = True
        End Select

        rbValueIsValid = bValid
        rdValue = dValue

        Exit Function

ValidateTextBoxValue_Error:

        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.ValidateTextBoxValue")
    End Function

    ''' <summary>
    ''' Bounds are inclusive except in two cases: grouped-items separation must be below its maximum
    ''' rather than at most that value, and group separation must be above its minimum rather than
    ''' at least that value. Property names not listed always pass.
    ''' </summary>
    Public Function NumericValueIsInRange(ByVal psPropertyName As String, _
                                          ByVal plValue As Double) As Boolean
        On Error GoTo NumericValueIsInRange_Error

        Select Case psPropertyName
            Case GS_I2TL_PROPERTY_NAME_SPECIFIED_WIDTH
                NumericValueIsInRange = ((plValue >= GL_I2TL_MIN_WIDTH_SETTING) And _
                                         (plValue <= GL_I2TL_MAX_WIDTH_SETTING))
            Case GS_I2TL_PROPERTY_NAME_GROUP_ITEMS_WITHIN
                NumericValueIsInRange = ((plValue >= GL_I2TL_MIN_GROUP_ITEMS_WITHIN) And _
                                         (plValue <= GL_I2TL_MAX_GROUP_ITEMS_WITHIN))
            Case GS_I2TL_PROPERTY_NAME_GROUPED_ITEMS_SEPARATION
                NumericValueIsInRange = ((plValue >= GL_I2TL_MIN_GROUPED_ITEMS_SEPARATION) And _
                                         (plValue < GL_I2TL_MAX_GROUPED_ITEMS_SEPARATION))
            Case GS_I2TL_PROPERTY_NAME_GROUP_SEPARATION
                NumericValueIsInRange = ((plValue > GL_I2TL_MIN_GROUP_SEPARATION) And _
                                         (plValue <= GL_I2TL_MAX_GROUP_SEPARATION))
            Case GS_I2TL_PROPERTY_NAME_ITEM_SEPARATION
                NumericValueIsInRange = ((plValue >= GL_I2TL_MIN_ITEM_SEPARATION) And _
                                         (plValue <= GL_I2TL_MAX_ITEM_SEPARATION))
            Case GS_I2TL_PROPERTY_NAME_THEME_SEP
                NumericValueIsInRange = ((plValue >= GL_I2TL_MIN_THEME_SEP) And _
                                         (plValue <= GL_I2TL_MAX_THEME_SEP))
            Case GS_I2TL_PROPERTY_NAME_THEME_SEP_GRID
                NumericValueIsInRange = ((plValue >= GL_I2TL_MIN_THEME_SEP_GRID) And _
                                         (plValue <= GL_I2TL_MAX_THEME_SEP_GRID))
            Case Else
                NumericValueIsInRange = True
        End Select

        Exit Function

NumericValueIsInRange_Error:

        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.NumericValueIsInRange")
    End Function

    ''' <summary>
    ''' Valid only when From is strictly earlier than To, so equal dates fail. The comparison uses
    ''' i2DateTime objects, and the ByRef arguments are never changed. pbSuppressMessage only stops
    ''' the message; the result is the same.
    ''' </summary>
    Public Function ValidateDateRangeWithMessage(ByRef poFromDate As Date, _
                                                 ByRef poToDate As Date, _
                                                 Optional ByVal pbSuppressMessage As Boolean = False) As Boolean
        On Error GoTo ValidateDateRange_Error

        Dim bReturnValue As Boolean

        Dim oFromDate As i2DateTime.CDateTime
        Dim oToDate As i2DateTime.CDateTime
        Dim sMessage As String

        oFromDate = New i2DateTime.CDateTimeClass
        oToDate = New i2DateTime.CDateTimeClass
        bReturnValue = True

        oFromDate.Date = poFromDate
        oToDate.Date = poToDate

        If Not oFromDate.LessThan(oToDate) Then
            bReturnValue = False
            If Not (pbSuppressMessage) Then
                sMessage = PlugInLibHelper.Translator.Translate("From date and time must be before To date and time.")
                Call RaiseUserErrorMessage(sMessage)
            End If
        End If

        ValidateDateRangeWithMessage = bReturnValue

        Exit Function

ValidateDateRange_Error:

        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.ValidateDateRangeWithMessage")
    End Function

    ''' <summary>
    ''' Converts with the time zone's UTCToLocalTime. The argument must be a value CDate accepts.
    ''' </summary>
    Public Function GetChartDateFromUTCDate(ByVal poChartTimeZone As cyriRo.LNTimeZone, _
                                    ByVal pvUTCDateTime As Object) As Object
        'pvUTCDateTime    -  the UTC DateTime to be converted
        'poChartTimeZone  -  the time zone to be converted to

        On Error GoTo GetChartDateFromUTCDate_Error

        Dim vDate As Object
        vDate = poChartTimeZone.UTCToLocalTime(CDate(pvUTCDateTime))

        GetChartDateFromUTCDate = vDate

        Exit Function

GetChartDateFromUTCDate_Error:

        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.GetChartDateFromUTCDate")
    End Function

    ''' <summary>
    ''' Converts a chart-local date to UTC according to the zone's status for that date. Valid dates
    ''' and dates adjusted for daylight saving convert directly. Ambiguous dates are converted and
    ''' then, if standard time is chosen, shifted. Any other status marks the date invalid, shows an
    ''' error, and returns Nothing as the UTC date.
    ''' </summary>
    Public Sub GetUTCDateFromChartDate(ByVal poChartTimeZone As cyriRo.LNTimeZone, _
                                       ByVal pvChartDateTime As Object, _
                                       ByRef peAmbiguousDateAction As i2TemporalLayoutsEnums.i2tlAmbiguousDateActionsEnum, _
                                       ByRef pvUTCDateTime As Object, _
                                       ByRef pbDateTimeIsValid As Boolean)
        On Error GoTo GetUTCDateFromChartDate_Error

        Dim bDateTimeIsValid As Boolean
        Dim eAmbiguousDateAction As i2TemporalLayoutsEnums.i2tlAmbiguousDateActionsEnum
        Dim eLocalTimeStatus As cyriRo.LocalTimeStatusType
        Dim eMsgBoxResult As MsgBoxResult
        Dim oDaylightSavingAdjustment As i2DateTime.CDateTimeSpan
        Dim oDateTime As i2DateTime.CDateTime
        Dim sPrompt As String
        Dim vUTCDateTime As Object

        ' Convert a (chart) local-time-as-stored-in-SOE to UTC.

        vUTCDateTime = Nothing
        bDateTimeIsValid = True
        eAmbiguousDateAction = peAmbiguousDateAction
        eLocalTimeStatus = poChartTimeZone.LocalTimeStatus(CDate(pvChartDateTime))

        Select Case eLocalTimeStatus

                ' Date is valid as-is.

            Case cyriRo.LocalTimeStatusType.i2lstsAdjustedForDaylightSavingTime, _
                 cyriRo.LocalTimeStatusType.i2lstsValid
                vUTCDateTime = poChartTimeZone.LocalTimeToUTC(CDate(pvChartDateTime))

                ' Ambiguous date. If not already resolved, ask the user.

            Case cyriRo.LocalTimeStatusType.i2lstsAmbiguous
                vUTCDateTime = poChartTimeZone.LocalTimeToUTC(CDate(pvChartDateTime))

                ' The user is asked only while the action is Unspecified. The answer is written
                ' back through peAmbiguousDateAction at the end, so a caller that passes the same
                ' variable again is not asked a second time.
                If (eAmbiguousDateAction = i2TemporalLayoutsEnums.i2tlAmbiguousDateActionsEnum.i2tlADAUnspecified) Then

                    sPrompt = PlugInLibHelper.Translator.Translate("The specified date and time is ambiguous.  Do you wish to use daylight saving time?")
                    eMsgBoxResult = RaiseUserQuestion(sPrompt, MsgBoxStyle.YesNo)

                    If (eMsgBoxResult = MsgBoxResult.Yes) Then
                        eAmbiguousDateAction = i2TemporalLayoutsEnums.i2tlAmbiguousDateActionsEnum.i2tlADAUseDaylightSavingTime
                    Else
                        eAmbiguousDateAction = i2TemporalLayoutsEnums.i2tlAmbiguousDateActionsEnum.i2tlADAUseStandardTime
                    End If

                End If

                ' The plain LocalTimeToUTC result is treated as the daylight-time answer. Only the
                ' standard-time choice shifts it, by a span whose third component is StandardBias
                ' minus DaylightBias.
                If (eAmbiguousDateAction = i2TemporalLayoutsEnums.i2tlAmbiguousDateActionsEnum.i2tlADAUseStandardTime) Then

                    oDateTime = New i2DateTime.CDateTimeClass
                    oDateTime.Date = CDate(vUTCDateTime)

                    oDaylightSavingAdjustment = New i2DateTime.CDateTimeSpanClass
                    oDaylightSavingAdjustment.SetSpan(0, _
                                                      0, _
                                                      (poChartTimeZone.StandardBias - poChartTimeZone.DaylightBias), _
                                                      0, _
                                                      0)

                    oDateTime.Add(oDaylightSavingAdjustment)
                    vUTCDateTime = oDateTime.Date

                End If

                ' Desired local time not valid in this timezone.

            Case Else
                bDateTimeIsValid = False
                sPrompt = PlugInLibHelper.Translator.Translate("The specified date and time is not valid for this time zone.")
                Call RaiseUserErrorMessage(sPrompt)
        End Select

        pvUTCDateTime = vUTCDateTime
        pbDateTimeIsValid = bDateTimeIsValid
        peAmbiguousDateAction = eAmbiguousDateAction

        Exit Sub

GetUTCDateFromChartDate_Error:

        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.GetUTCDateFromChartDate")
    End Sub

    ''' <summary>
    ''' Scans the chart items only when the chart has a "Has Date" analysis attribute class, and
    ''' counts an item only when that attribute is present and its value is true. The first such
    ''' item sets both ends and later ones widen them. With no such item, pbValidDatesFound is False
    ''' and both dates hold the default Date value.
    ''' </summary>
    Public Sub GetFirstAndLastDatesFromChart(ByVal poChart As cyriRo.LNChart, _
                                             ByRef pvFirstDate As Object, _
                                             ByRef pvLastDate As Object, _
                                             ByRef pbValidDatesFound As Boolean)
        ' Find the first and last dates of the items that have a date
        On Error GoTo GetFirstAndLastDatesFromChart_Error

        Dim oChartItem As cyriRo.LNChartItem
        Dim dtFirst As Date
        Dim dtLast As Date
        Dim oCDateTime As i2DateTime.CDateTime
        Dim oFirst As i2DateTime.CDateTime
        Dim oAttribute As cyriRo.LNAnalysisAttributeClass
        Dim bFound As Boolean

        oCDateTime = New i2DateTime.CDateTimeClass
        oFirst = New i2DateTime.CDateTimeClass

        bFound = False
        oAttribute = poChart.AnalysisAttributeClasses.Find("Has Date")
        If Not (oAttribute Is Nothing) Then

            For Each oChartItem In poChart.ChartItems(0)
                If (oChartItem.AnalysisAttributePresent(oAttribute)) Then

                    If CBool(oChartItem.AnalysisValue(cyriRo.AnalysisAttributeType.aatHasDate)) Then
                        If (Not bFound) Then
                            dtFirst = oChartItem.DateTime
                            dtLast = oChartItem.DateTime
                            bFound = True
                        Else
                            oCDateTime.Date = oChartItem.DateTime
                            ' oFirst serves both tests: it holds the current first date for
                            ' LessThan, then the current last date for GreaterThan. An item
                            ' between the two ends changes neither.
                            oFirst.Date = dtFirst
                            If (oCDateTime.LessThan(oFirst)) Then
                                dtFirst = oChartItem.DateTime
                            End If
                            oFirst.Date = dtLast
                            If (oCDateTime.GreaterThan(oFirst)) Then
                                dtLast = oChartItem.DateTime
                            End If
                        End If
                    End If
                End If
            Next

        End If

        pvFirstDate = dtFirst
        pvLastDate = dtLast
        pbValidDatesFound = bFound

        Exit Sub

GetFirstAndLastDatesFromChart_Error:

        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.GetFirstAndLastDatesFromChart")
    End Sub

    ''' <summary>
    ''' Returns the item itself when it is not a corner; otherwise it follows Next until it reaches
    ''' one. Returns Nothing when the chain ends first or the input is Nothing.
    ''' </summary>
    Public Function GetNextNonCorner(ByVal poPositionedItem As cyriRo.LNPositionedItem) As cyriRo.LNPositionedItem
        On Error GoTo GetNextNonCorner_Error

        Dim oPositionedItem As cyriRo.LNPositionedItem

        oPositionedItem = poPositionedItem
        Do While Not (oPositionedItem Is Nothing)
            If Not IsACorner(oPositionedItem) Then
                Exit Do
            Else
                oPositionedItem = oPositionedItem.Next
            End If
        Loop

        GetNextNonCorner = oPositionedItem

        Exit Function

GetNextNonCorner_Error:

        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.GetNextNonCorner")

    End Function

    ''' <summary>
    ''' Mirror of GetNextNonCorner, following Previous instead of Next.
    ''' </summary>
    Public Function GetPreviousNonCorner(ByVal poPositionedItem As cyriRo.LNPositionedItem) As cyriRo.LNPositionedItem
        On Error GoTo GetPreviousNonCorner_Error

        Dim oPositionedItem As cyriRo.LNPositionedItem

        oPositionedItem = poPositionedItem
        Do While Not (oPositionedItem Is Nothing)
            If Not IsACorner(oPositionedItem) Then
                Exit Do
            Else
                oPositionedItem = oPositionedItem.Previous
            End If
        Loop

        GetPreviousNonCorner = oPositionedItem

        Exit Function

GetPreviousNonCorner_Error:

        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.GetPreviousNonCorner")

    End Function

    ''' <summary>
    ''' Rebuilds when ChartInfoRefreshNeeded is True or nothing is cached; otherwise it returns the
    ''' cached object even when poChart is a different chart. The jumps give three cases: flagged,
    ''' fall through to Refresh; not flagged and cached, go to No_Refresh; not flagged and empty, go
    ''' to Refresh.
    ''' </summary>
    Public Function GetChartInfo(ByVal poChart As cyriRo.LNChart) As i2ChartInfo
        On Error GoTo GetChartInfo_Error

        ' Call routine to refresh or not a global chart info object

        If Not (ChartInfoRefreshNeeded) Then
            If (moChartInfo Is Nothing) Then
                GoTo Refresh
            Else
                GoTo No_Refresh
            End If
        End If

Refresh:

        ' The flag is cleared only after the Chart assignment succeeds, so a failure there leaves
        ' a rebuild pending for the next call.
        moChartInfo = New i2ChartInfo
        moChartInfo.Chart = poChart
        mbChartInfoRefreshNeeded = False

No_Refresh:

        GetChartInfo = moChartInfo

        Exit Function

GetChartInfo_Error:

        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.GetChartInfo")

    End Function

    ''' <summary>
    ''' Returns the X distance from the leftmost to the rightmost non-corner item in the date range.
    ''' It returns 0 when there is no chart, when the range holds no items, when the distance is
    ''' negative, and on any error.
    ''' </summary>
    Public Function WidthOfDateRangeOnChart(ByVal poChart As cyriRo.LNChart, _
                                        ByVal pvFromDate As Object, _
                                        ByVal pvToDate As Object) As Double
        ' A function that returns the width of a consecutive group
        ' of positioned items depending on the entire chart or the
        ' selected region of the chart
        On Error GoTo WidthOfDateRangeOnChart_Error

        Dim leftParam As Integer
        Dim rightParam As Integer

        Dim lDifference As Double

        Dim leftItem As cyriRo.LNPositionedItem
        Dim rightItem As cyriRo.LNPositionedItem
        Dim tLeftItem As i2GLItemType
        Dim tRightItem As i2GLItemType


        'Initialise
        lDifference = 0.0#


        If (poChart Is Nothing) Then

            GoTo Function_Exit
        Else
            ' These calls use the chart's own PositionAtDateTime, not SafePositionAtDateTime, so a
            ' date the chart cannot position raises an error and the handler returns 0.
            leftParam = poChart.PositionAtDateTime(CDate(pvFromDate))
            rightParam = poChart.PositionAtDateTime(CDate(pvToDate))

        End If

        ' The left end is the first item at the From position, or else the first item to its
        ' right, skipping corners.
        leftItem = poChart.FirstItemAtPosition(leftParam)
        If (leftItem Is Nothing) Then
            leftItem = poChart.FirstItemRightOfPosition(leftParam)
        End If
        leftItem = GetNextNonCorner(leftItem)
        ' The right end is the last non-corner item before the first item right of the To position, so items
        ' exactly at To are included. When nothing lies right of To, the rightmost item from the
        ' cached chart info is used. GetChartInfo must therefore have run before this call.
        rightItem = poChart.FirstItemRightOfPosition(rightParam)
        If (rightItem Is Nothing) Then
            rightItem = moChartInfo.Items.All.RightItem.Reference
        Else
            rightItem = GetPreviousNonCorner(rightItem.Previous)
        End If

        'the following is required to handle the case where the user specifies an empty
        'period... ie no items in the period

        If leftItem Is Nothing Or rightItem Is Nothing Then
            GoTo Function_Exit
        End If


        ' Find the width of requested region
        ReadChartItem(leftItem, tLeftItem)
        ReadChartItem(rightItem, tRightItem)
        lDifference = tRightItem.X - tLeftItem.X

        If lDifference < 0 Then
            lDifference = 0
        End If

Function_Exit:
        WidthOfDateRangeOnChart = lDifference

        Exit Function

WidthOfDateRangeOnChart_Error:
        lDifference = 0.0#
        Resume Function_Exit

    End Function


#Region "Calculations"
    ''' <summary>
    ''' Months and years use average lengths: 2629800 seconds is 30.4375 days (365.25 / 12), and
    ''' 31557600 seconds is 365.25 days. Any other value returns 0.
    ''' </summary>
    Public Function SecondsInTimescale(ByVal peTimescale As i2TemporalLayoutsEnums.i2tlTimescaleOptionsEnum) As Integer
        On Error GoTo SecondsInTimescale_Error

        Dim lSeconds As Integer

        Select Case peTimescale
            Case i2TemporalLayoutsEnums.i2tlTimescaleOptionsEnum.i2tlTmsSeconds
                lSeconds = 1

            Case i2TemporalLayoutsEnums.i2tlTimescaleOptionsEnum.i2tlTmsMinutes
                lSeconds = 60

            Case i2TemporalLayoutsEnums.i2tlTimescaleOptionsEnum.i2tlTmsHours
                lSeconds = 3600

            Case i2TemporalLayoutsEnums.i2tlTimescaleOptionsEnum.i2tlTmsDays
                lSeconds = 86400

            Case i2TemporalLayoutsEnums.i2tlTimescaleOptionsEnum.i2tlTmsWeeks
                lSeconds = 604800

            Case i2TemporalLayoutsEnums.i2tlTimescaleOptionsEnum.i2tlTmsMonths
                lSeconds = 2629800

            Case i2TemporalLayoutsEnums.i2tlTimescaleOptionsEnum.i2tlTmsYears
                lSeconds = 31557600

        End Select

        SecondsInTimescale = lSeconds

        Exit Function

SecondsInTimescale_Error:

        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutsGlobals.SecondsInTimescale")
    End Function

    ''' <summary>
    ''' Selects the first item whose Tag, converted with CInt, equals plItemData. With no match the
    ''' selection stays as it was. Errors, such as a Tag that CInt cannot convert, are swallowed.
    ''' </summary>
    Public Sub SelectComboItemByItemData(ByVal poCombo As i2.Windows.Forms.ComboBox, _
                                         ByVal plItemData As Integer)
        On Error GoTo SelectComboItemByItemData_Error_Handler

        Dim i As Integer

        If Not poCombo Is Nothing Then
            For i = 0 To poCombo.Items.Count - 1

                If CInt(poCombo.Items(i).Tag) = plItemData Then
                    poCombo.SelectedIndex = i
                    Exit For
                End If

            Next
        End If

SelectComboItemByItemData_Exit_Point:
        Exit Sub

SelectComboItemByItemData_Error_Handler:
        Resume SelectComboItemByItemData_Exit_Point

    End Sub

    ''' <summary>
    ''' Both the Tag and the displayed Text must match, which tells apart entries that share a Tag.
    ''' With no match the selection stays as it was, and errors are swallowed.
    ''' </summary>
    Public Sub SelectComboItemByItemDataAndText(ByVal poCombo As i2.Windows.Forms.ComboBox, _
                                                ByVal plItemData As Integer, _
                                                ByVal psItemText As String)
        On Error GoTo SelectComboItemByItemDataAndText_Error_Handler

        Dim i As Integer

        If Not poCombo Is Nothing Then
            For i = 0 To poCombo.Items.Count - 1

                If (CInt(poCombo.Items(i).Tag) = plItemData) Then
                    If (poCombo.Items(i).Text = psItemText) Then

                        poCombo.SelectedIndex = i
                        Exit For

                    End If
                End If

            Next
        End If


SelectComboItemByItemDataAndText_Exit_Point:
        Exit Sub

SelectComboItemByItemDataAndText_Error_Handler:
        Resume SelectComboItemByItemDataAndText_Exit_Point

    End Sub

    ''' <summary>
    ''' Sorts the items in place by their text. An empty combo is left alone, because the quicksort
    ''' needs at least one index.
    ''' </summary>
    Public Sub ComboBoxSortAsc(ByVal poListBox As i2.Windows.Forms.ComboBox)
        'sort the items by their text
        On Error GoTo ComboBoxSortAsc_Error

        If poListBox.Items.Count > 0 Then Call QuickSortComboBoxAsc(poListBox, 0, poListBox.Items.Count - 1)

        Exit Sub

ComboBoxSortAsc_Error:

        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutGlobals.ComboBoxSortAsc")

    End Sub

    ''' <summary>
    ''' Splits around the text of the middle entry, scanning inward from both ends and swapping
    ''' entries on the wrong side, then sorts each side by recursion. Only Text and Tag are
    ''' exchanged between ComboBoxItem objects, so any other property of an item stays at its
    ''' position. Tags pass through CInt, so they must be integers.
    ''' </summary>
    Private Sub QuickSortComboBoxAsc(ByVal poComboBox As i2.Windows.Forms.ComboBox, _
                                     ByVal plLeftIndex As Integer, _
                                     ByVal plRightIndex As Object)

        On Error GoTo QuickSortComboBoxAsc_Error

        Dim lLeft As Integer
        Dim lRight As Integer
        Dim sMiddle As String
        Dim sTemp As String
        Dim lTemp As Integer

        lLeft = plLeftIndex
        ' The middle index is computed with / and then CInt, which rounds halves to even: (0 + 3)
        ' / 2 = 1.5 gives 2, and (1 + 4) / 2 = 2.5 also gives 2.
        lRight = CInt(plRightIndex)

        'find middle
        sMiddle = poComboBox.Items(CInt((lLeft + lRight) / 2)).Text
        'search
        Do
            ' Each scan stops at the subrange bounds as well as at the pivot text, so neither
            ' index leaves the range being sorted.
            Do While (poComboBox.Items(lLeft).Text < sMiddle And lLeft < CInt(plRightIndex))
                lLeft = lLeft + 1
            Loop
            Do While (poComboBox.Items(lRight).Text > sMiddle And lRight > plLeftIndex)
                lRight = lRight - 1
            Loop
            If lLeft <= lRight Then
                'get current values
                sTemp = poComboBox.Items(lLeft).Text
                lTemp = CInt(poComboBox.Items(lLeft).Tag)
                'swap
                poComboBox.Items(lLeft).Text = poComboBox.Items(lRight).Text
                poComboBox.Items(lLeft).Tag = CInt(poComboBox.Items(lRight).Tag)
                poComboBox.Items(lRight).Text = sTemp
                poComboBox.Items(lRight).Tag = lTemp
                'next pair
                lLeft = lLeft + 1
                lRight = lRight - 1
            End If
        Loop While lLeft <= lRight

        ' Recurse only into sides that still hold at least two entries. The loop has already
        ' pushed lRight below lLeft, so the two ranges do not overlap.
        If (plLeftIndex < lRight) Then
            Call QuickSortComboBoxAsc(poComboBox, plLeftIndex, lRight)
        End If
        If (lLeft < CInt(plRightIndex)) Then
            Call QuickSortComboBoxAsc(poComboBox, lLeft, plRightIndex)
        End If

        Exit Sub

QuickSortComboBoxAsc_Error:

        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutGlobals.QuickSortComboBoxAsc")
    End Sub

    Public Function SafePositionAtDateTime(ByVal poChart As cyriRo.LNChart, _
                                       ByVal paDate As Date) As Double
        ' This function is used instead of the "poChart.PositionAtDateTime"
        ' method as in case of a very wide chart, the ["ChartMinX + ChartWidth"]
        ' exceeds the value Integer and the method crashes.
        On Error Resume Next
        Dim dPosition As Double
        dPosition = poChart.PositionAtDateTime(paDate)
        ' On failure the date is clamped to an edge of the chart: a date earlier than the date at
        ' ChartMinX gives ChartMinX, and any other date gives ChartMinX + ChartWidth. The result
        ' is Double, so that sum can exceed the Integer range.
        If Err.Number <> 0 Then
            Err.Clear()
            On Error GoTo SafePositionAtDateTime_Error
            Dim oDate1 As Date
            Dim oDate2 As Date
            Dim oStartDateTime As i2DateTime.CDateTime
            Dim oEndDateTime As i2DateTime.CDateTime
            oStartDateTime = New i2DateTime.CDateTimeClass
            oEndDateTime = New i2DateTime.CDateTimeClass
            oDate1 = poChart.DateTimeAtPosition(poChart.ChartMinX)
            oDate2 = poChart.DateTimeAtPosition(poChart.ChartMinX + poChart.ChartWidth)
            oStartDateTime.Date = paDate
            oEndDateTime.Date = oDate1
            If oStartDateTime.LessThan(oEndDateTime) Then
                dPosition = poChart.ChartMinX
            Else
                dPosition = poChart.ChartMinX + poChart.ChartWidth
            End If
        End If
        SafePositionAtDateTime = dPosition
        Exit Function

SafePositionAtDateTime_Error:
        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutGlobals.SafePositionAtDateTime")
        Exit Function

    End Function

    ''' <summary>
    ''' A Width or Height of 0 also counts as intersecting. With inclusive edges, that happens when
    ''' two extents only touch, for example Right 9 against Left 10.
    ''' </summary>
    Public Function ExtentsIntersect(ByRef ptExtent1 As i2GLExtent, _
                                     ByRef ptExtent2 As i2GLExtent) As Boolean

        ' Return whether the given two extents intersect (in whole or in part)

        On Error GoTo ExtentsIntersect_Error_Handler

        Dim tExtent As i2GLExtent

        tExtent = ExtentsIntersection(ptExtent1, ptExtent2)
        ExtentsIntersect = ((tExtent.Width >= 0) And (tExtent.Height >= 0))

        Exit Function

ExtentsIntersect_Error_Handler:

        Call ErrorManager.ReRaise(Err, _
                                  "i2TemporalLayoutGlobals.ExtentsIntersect")

    End Function

    ''' <summary>
    ''' Takes the larger Left and Top and the smaller Right and Bottom. For example, 0..9 and 5..20
    ''' give 5..9 with Width 5, while 0..9 and 12..20 give Left 12, Right 9 and Width -2.
    ''' </summary>
    Public Function ExtentsIntersection(ByRef ptExtent1 As i2GLExtent, _
                                        ByRef ptExtent2 As i2GLExtent) As i2GLExtent

        ' Return the extent of intersection of the two given extents - this could have
        ' a negative width or height, in which case there is no intersection.
        ' IMPORTANT: the extent returned contains values for width and height that
        '            are also negative if the extents do not intersect - to get the
        '            actual width or height of the intersection, the minimum value
        '            of the extent width or height should be zero

        On Error GoTo ExtentsIntersection_Error_Handler

        Dim tExtent As i2GLExtent

        tExtent.Top = CInt(HigherOf(ptExtent1.Top, ptExtent2.Top))
        tExtent.Left_Renamed = CInt(HigherOf(ptExtent1.Left_Renamed, ptExtent2.Left_Renamed))
        tExtent.Right_Renamed = CInt(LowerOf(ptExtent1.Right_Renamed, ptExtent2.Right_Renamed))
        tExtent.Bottom = CInt(LowerOf(ptExtent1.Bottom, ptExtent2.Bottom))
        tExtent.Width = tExtent.Right_Renamed - tExtent.Left_Renamed + 1
        tExtent.Height = tExtent.Bottom - tExtent.Top + 1

        ExtentsIntersection = tExtent
        Exit Function

ExtentsIntersection_Error_Handler:

        Call ErrorManager.ReRaise(Err, _
                                  "i2TemporalLayoutGlobals.ExtentsIntersection")

        ExtentsIntersection = tExtent

    End Function

    ''' <summary>
    ''' No return type is declared, so the result is an Object; ExtentsIntersection converts it back
    ''' with CInt. When the values are equal, the second is returned.
    ''' </summary>
    Public Function HigherOf(ByVal plValue1 As Integer, _
                             ByVal plValue2 As Integer)
        ' Return the higher of the two given values

        On Error GoTo HigherOf_Error_Handler

        If (plValue1 > plValue2) Then
            HigherOf = plValue1
        Else
            HigherOf = plValue2
        End If

        Exit Function

HigherOf_Error_Handler:

        Call ErrorManager.ReRaise(Err, _
                                  "i2TemporalLayoutGlobals.HigherOf")

    End Function

    ''' <summary>
    ''' Returns an Object like HigherOf. When the values are equal, the second is returned.
    ''' </summary>
    Public Function LowerOf(ByVal plValue1 As Integer, _
                            ByVal plValue2 As Integer)
        ' Return the lower of the two given values

        On Error GoTo LowerOf_Error_Handler

        If (plValue1 < plValue2) Then
            LowerOf = plValue1
        Else
            LowerOf = plValue2
        End If

        Exit Function

LowerOf_Error_Handler:

        Call ErrorManager.ReRaise(Err, _
                                  "i2TemporalLayoutGlobals.LowerOf")

    End Function


    ''' <summary>
    ''' Copies every buffer whose chart item has all the bits of peItemType into a new graph and
    ''' sets each copy's Tag to its index in poGraph. UpdateGraphByTag uses that Tag to copy the
    ''' buffers back, so the Tag must not change in between. i2GLItemType is a structure, so setting
    ''' Tag on the local copy leaves the source graph's Tag unchanged.
    ''' </summary>
    Public Function GenerateGraphOfType(ByVal poGraph As i2GLGraph, _
                                        ByVal peItemType As cyriRo.ChartItemTypeMask) As i2GLGraph
        ' Generate a graph from the given graph containing only positioned items of the given type

        On Error GoTo GenerateGraphOfType_Error_Handler

        Dim oGraph As i2GLGraph
        Dim lIndex As Integer
        Dim tPositionedItem As i2GLItemType

        oGraph = New i2GLGraph

        For lIndex = 0 To poGraph.Count - 1
            tPositionedItem = poGraph.Item(lIndex)
            If ItemTypeIs(CType(tPositionedItem.Reference, cyriRo.LNPositionedItem), peItemType) Then
                tPositionedItem.Tag = lIndex
                Call oGraph.Add(tPositionedItem)
            End If
        Next lIndex

        GenerateGraphOfType = oGraph
        Exit Function

GenerateGraphOfType_Error_Handler:

        Call ErrorManager.ReRaise(Err, _
                                  "i2TemporalLayoutGlobals.GenerateGraphOfType")

    End Function

    ''' <summary>
    ''' Replaces the destination entry at each source buffer's Tag index with the whole buffer, Tag
    ''' included. A Tag that is not a valid index into poDestGraph raises an error, which is
    ''' reraised.
    ''' </summary>
    Public Sub UpdateGraphByTag(ByVal poSrcGraph As i2GLGraph, _
                                ByVal poDestGraph As i2GLGraph)
        ' Update items in the destination graph using the tags returned by the source graph
        On Error GoTo UpdateGraphByTag_Error_Handler

        Dim lIndex As Integer
        Dim tItem As i2GLItemType

        For lIndex = 0 To poSrcGraph.Count - 1
            tItem = poSrcGraph.Item(lIndex)
            poDestGraph.Item(CInt(tItem.Tag)) = tItem
        Next lIndex

        Exit Sub

UpdateGraphByTag_Error_Handler:

        Call ErrorManager.ReRaise(Err, _
                                  "i2TemporalLayoutGlobals.UpdateGraphByTag")

    End Sub


    ''' <summary>
    ''' Uses the two shared cached date objects, so each call overwrites DateTime1 and DateTime2.
    ''' DatesAreEqual and Date1Earlier do the same, so none of these functions leaves a value there
    ''' that lasts beyond its own call.
    ''' </summary>
    Public Function DateDiffSecs(ByVal paDate1 As Date, _
                                 ByVal paDate2 As Date) As Double
        ' Get the difference between the two given dates in seconds - accurate
        ' to less than one second.

        On Error GoTo DateDiffSecs_Error_Handler

        Dim oDateTime1 As i2DateTime.CDateTime
        Dim oDateTime2 As i2DateTime.CDateTime
        Dim oDateTimeSpan As i2DateTime.CDateTimeSpan

        ' Use the shared date/time objects rather than creating new ones each time
        oDateTime1 = i2TemporalLayoutsGlobals.DateTimeCache.DateTime1
        oDateTime2 = i2TemporalLayoutsGlobals.DateTimeCache.DateTime2

        oDateTime1.Date = paDate1
        oDateTime2.Date = paDate2

        oDateTimeSpan = oDateTime2.Difference(oDateTime1)
        DateDiffSecs = oDateTimeSpan.TotalSeconds

        Exit Function

DateDiffSecs_Error_Handler:

        Call ErrorManager.ReRaise(Err, _
                                  "i2TemporalLayoutGlobals.DateDiffSecs")

    End Function
#End Region    'Calculations

    ''' <summary>
    ''' Joins the translator's numeric date and time patterns with a space, then extends the pattern
    ''' with milliseconds and an AM/PM marker through the shared format helpers.
    ''' </summary>
    Public Function GetDateTimeFormat() As String
        On Error GoTo GetDateTimeFormat_Error

        GetDateTimeFormat = PlugInLibHelper.Translator.NumericDatePicture & _
                      " " & _
                          PlugInLibHelper.Translator.NumericTimePicture

        'add milliseconds and 12 hour mods
        GetDateTimeFormat = i2.Notebook.Internal.CommonFunctions.AddMillisecondsToFormat(GetDateTimeFormat)
        GetDateTimeFormat = i2.Notebook.Internal.CommonFunctions.AddAmPmToFormat(GetDateTimeFormat)

        Exit Function

GetDateTimeFormat_Error:

        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutGlobals.GetDateTimeFormat")

    End Function

    ''' <summary>
    ''' Checks a Date by turning it into text with CStr and parsing that text back with the
    ''' translator's date-time pattern. A date whose text does not fit that pattern is reported as
    ''' not valid.
    ''' </summary>
    Public Function DateIsValid(ByVal paDate As Date) As Boolean
        On Error GoTo DateIsValid_Error

        Dim bReturnValue As Boolean
        Dim iEndIndex As Integer
        Dim oDateTime As i2DateTime.CDateTime
        Dim oDateTimeParser As i2DateTime.CDateTimeParser
        Dim sDateTimeFormat As String
        Dim sDateTimeText As String
        Dim bParsedOK As Boolean


        oDateTimeParser = New i2DateTime.CDateTimeParserClass
        oDateTime = New i2DateTime.CDateTimeClass

        bReturnValue = False
        oDateTimeParser.MatchLiterals = True

        sDateTimeFormat = GetDateTimeFormat()

        sDateTimeText = CStr(paDate)

        bParsedOK = oDateTimeParser.ParseDateTime(sDateTimeText, _
                                                  sDateTimeFormat, _
                                                  iEndIndex)
        ' And binds tighter than Or, so a date is accepted when parsing succeeded, when the parser
        ' consumed the whole text, or when it consumed some text and the pattern contains a "t".
        ' In every case SetDateTimeFromParser must also succeed.
        If bParsedOK Or _
           iEndIndex = Len(sDateTimeText) Or _
           iEndIndex > 0 And InStr(sDateTimeFormat, "t") > 0 Then

            If oDateTime.SetDateTimeFromParser(oDateTimeParser, False) Then
                bReturnValue = True
            End If
        End If

        DateIsValid = bReturnValue

        Exit Function

DateIsValid_Error:

        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutGlobals.DateIsValid")

    End Function

    ''' <summary>
    ''' Compares with the i2DateTime Equal method on the shared cached objects. Both cached values
    ''' are overwritten by each call.
    ''' </summary>
    Public Function DatesAreEqual(ByVal paDate1 As Date, _
                                  ByVal paDate2 As Date) As Boolean

        On Error GoTo DateIsEqual_Error

        Dim oDateTime1 As i2DateTime.CDateTime
        Dim oDateTime2 As i2DateTime.CDateTime

        oDateTime1 = i2TemporalLayoutsGlobals.DateTimeCache.DateTime1
        oDateTime2 = i2TemporalLayoutsGlobals.DateTimeCache.DateTime2

        oDateTime1.Date = paDate1
        oDateTime2.Date = paDate2

        DatesAreEqual = oDateTime1.Equal(oDateTime2)

        Exit Function

DateIsEqual_Error:

        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutGlobals.DatesAreEqual")

    End Function

    ''' <summary>
    ''' pbEarlierIfEqual chooses between LessThanOrEqualTo and LessThan, so equal dates give True
    ''' only when it is set.
    ''' </summary>
    Public Function Date1Earlier(ByVal paDate1 As Date, _
                                 ByVal paDate2 As Date, _
                                 ByVal pbEarlierIfEqual As Boolean) As Boolean
        On Error GoTo Date1Earlier_Error

        Dim oDateTime1 As i2DateTime.CDateTime
        Dim oDateTime2 As i2DateTime.CDateTime

        oDateTime1 = i2TemporalLayoutsGlobals.DateTimeCache.DateTime1
        oDateTime2 = i2TemporalLayoutsGlobals.DateTimeCache.DateTime2

        oDateTime1.Date = paDate1
        oDateTime2.Date = paDate2

        If (pbEarlierIfEqual) Then
            Date1Earlier = oDateTime1.LessThanOrEqualTo(oDateTime2)
        Else
            Date1Earlier = oDateTime1.LessThan(oDateTime2)
        End If

        Exit Function

Date1Earlier_Error:

        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutGlobals.Date1Earlier")
    End Function

    Public Sub CheckChartWidthStatus(ByVal pbIgnoreWarningWidth As Boolean)
        'ensure that layout is run for valid chart width
        'chart width status is cached in ChartWidthStatus
        'Called also when requested from menu.  In this case the flag ignore_warning is true

        On Error GoTo CheckChartWidthStatus_Error

        Dim liReply As Integer
        Dim sMessage As String
        Dim sText As String

        ' Acts on the status already stored in ChartWidthStatus and never computes it; cwsOK does
        ' nothing. Too wide: sets LayoutCancelled, tells the user, and raises
        ' i2ErrLayoutCancelled. Warning: unless pbIgnoreWarningWidth is set, records that the
        ' message was shown, asks the user, and cancels the same way for any answer except Yes.
        Select Case ChartWidthStatus

            Case i2TemporalLayoutsGlobals.ChartWidthStatusEnum.cwsMaximumWidthExceeded
                'chart cannot be laid out

                LayoutCancelled = True
                sText = PlugInLibHelper.Translator.IntlFormat("The resulting chart would be too wide.")
                Call RaiseUserErrorMessage(sText)

                sMessage = PlugInLibHelper.Translator.Translate("The layout was cancelled.")
                Call ErrorManager.Raise(i2ErrorCodes.i2ErrLayoutCancelled, sMessage, "i2TemporalLayoutGlobals.CheckChartWidthStatus")

            Case i2TemporalLayoutsGlobals.ChartWidthStatusEnum.cwsWarningWidthExceeded
                If Not (pbIgnoreWarningWidth) Then
                    'ask for confirmation that user wants to lay out chart
                    WidthMessageDisplayed = True
                    sText = PlugInLibHelper.Translator.Translate("The resulting chart will be very wide. If you continue the application may not be able to complete the operation.")
                    sText = sText & vbCrLf & vbCrLf
                    sText = sText & PlugInLibHelper.Translator.Translate("Would you like to continue?")
                    liReply = RaiseUserQuestion(sText, vbYesNo)
                    If liReply <> vbYes Then
                        'user does not want to continue
                        LayoutCancelled = True
                        sMessage = PlugInLibHelper.Translator.Translate("The layout was cancelled.")
                        Call ErrorManager.Raise(i2ErrorCodes.i2ErrLayoutCancelled, sMessage, "i2TemporalLayoutGlobals.CheckChartWidthStatus")
                    End If
                End If
        End Select

        Exit Sub

CheckChartWidthStatus_Error:

        Call ErrorManager.ReRaise(Err, "i2TemporalLayoutGlobals.CheckChartWidthStatus")

    End Sub

#End Region

    ''' <summary>
    ''' Creates the error manager eagerly. The ErrorManager property also creates one on demand, so
    ''' either path leaves a manager in place.
    ''' </summary>
    Private Sub Main_Renamed()
        moErrorManager = New i2ErrorManager
    End Sub

    ' Shared date/time objects, kept for the whole layout so that they do not
    ' have to be created again every time they are needed.
    Private NotInheritable Class DateTimeCache
        ''' <summary>
        ''' Each field holds one CDateTime, created once when the class is first used. The private
        ''' constructor prevents instances, so the two objects are reached only through the shared
        ''' properties below.
        ''' </summary>
        Private Shared ReadOnly s_dateTime1 As i2DateTime.CDateTime = New i2DateTime.CDateTimeClass

        Private Shared ReadOnly s_dateTime2 As i2DateTime.CDateTime = New i2DateTime.CDateTimeClass

        Private Sub New()
        End Sub

        Public Shared ReadOnly Property DateTime1() As i2DateTime.CDateTime
            Get
                Return s_dateTime1
            End Get
        End Property

        Public Shared ReadOnly Property DateTime2() As i2DateTime.CDateTime
            Get
                Return s_dateTime2
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Stored in ChartWidthStatus and read by CheckChartWidthStatus: OK lets the layout go ahead, a
    ''' warning asks the user, and the maximum cancels the layout.
    ''' </summary>
    Public Enum ChartWidthStatusEnum
        cwsOK = 0
        cwsWarningWidthExceeded = 1
        cwsMaximumWidthExceeded = 2
    End Enum

End Module
