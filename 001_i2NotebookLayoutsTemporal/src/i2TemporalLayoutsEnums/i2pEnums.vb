' Defines the COM-visible enums behind the temporal layout settings interfaces: width mode and
' timescale for proportional layouts, scope and ambiguous-date handling shared by several layouts,
' print boundary, overlap and alignment choices, and theme separation and ordering. Every value is
' set explicitly, so reordering members leaves their numbers unchanged, while editing a value
' changes what COM clients receive.
Option Explicit

Imports System.Runtime.InteropServices

Namespace i2TemporalLayoutsEnums

    '===============================================================
    '===============================================================
    'Enums

    '---------------------------------------------------------------
    'Proportional Layout
    <ComVisible(True)> _
    Public Enum i2tlWidthOptionsEnum
        ''' <summary>
        ''' Numbering starts at &amp;H1, so a zero value matches no member of this enum.
        ''' </summary>
        i2tlWidMinimise = &H1
        i2tlWidSpecifyWidth = &H2
        i2tlWidSpecifyTimescale = &H3
    End Enum

    <ComVisible(True)> _
    Public Enum i2tlTimescaleOptionsEnum
        ''' <summary>
        ''' The timescale, apply-to and ambiguous-date enums use separate ranges (&amp;H28 to
        ''' &amp;H2E, &amp;H14 to &amp;H16, &amp;H7 to &amp;H9), so a value from one of them never
        ''' equals a member of the other two.
        ''' </summary>
        i2tlTmsSeconds = &H28
        i2tlTmsMinutes = &H29
        i2tlTmsHours = &H2A
        i2tlTmsDays = &H2B
        i2tlTmsWeeks = &H2C
        i2tlTmsMonths = &H2D
        i2tlTmsYears = &H2E
    End Enum

    <ComVisible(True)> _
    Public Enum i2tlApplyToOptionsEnum
        i2tlAptEntireChart = &H14
        i2tlAptSelection = &H15
        i2tlAptSpecifiedPeriod = &H16
    End Enum

    <ComVisible(True)> _
    Public Enum i2tlAmbiguousDateActionsEnum
        i2tlADAUnspecified = &H7
        i2tlADAUseStandardTime = &H8
        i2tlADAUseDaylightSavingTime = &H9
    End Enum

    '---------------------------------------------------------------
    'Print Layout
    <ComVisible(True)> _
    Public Enum i2tlPrintBoundariesEnum
        ''' <summary>
        ''' The print enums start at &amp;H0, so a field left at its default value holds the first
        ''' member, unlike the layout enums above.
        ''' </summary>
        i2tlPrintBoundariesHorizontal = &H0
        i2tlPrintBoundariesVertical = &H1
        i2tlPrintBoundariesBoth = &H2
    End Enum

    <ComVisible(True)> _
    Public Enum i2tlPrintOverlappingEnum
        i2tlPrintOverlapNone = &H0
        i2tlPrintOverlapScale = &H1
        i2tlPrintOverlapShuffle = &H2
        i2tlPrintOverlapBoth = &H3
    End Enum

    <ComVisible(True)> _
    Public Enum i2tlPrintAlignEnum
        i2tlPrintAlignNone = &H0
        i2tlPrintAlignFirst = &H1
        i2tlPrintAlignCentre = &H2
        i2tlPrintAlignSelection = &H3
    End Enum

    '---------------------------------------------------------------
    'Theme Layout

    <ComVisible(True)> _
    Public Enum i2tlThemeSepOptionsEnum
        i2tlThemeAvg = &H0        'as-now layout
        i2tlThemeSep = &H1        'equalise post-layout gap between themes
        i2tlThemeSepGrid = &H2    'specified gap between themes
    End Enum

    <ComVisible(True)> _
    Public Enum i2tlThemeOrderEnum
        ''' <summary>
        ''' As with separation, the zero member is the as-now choice, so a default-valued field of
        ''' either theme enum keeps the existing behaviour.
        ''' </summary>
        i2tlThemeOrderNone = &H0         'as-now ordering - no special ordering
        i2tlThemeOrderReverse = &H1      'reverse date order
        i2tlThemeOrderAttribute = &H2    'order by date attribute
    End Enum

End Namespace
