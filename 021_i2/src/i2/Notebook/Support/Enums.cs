using System;

namespace i2.Notebook.Support
{
    #region Enumerations
    /// <summary>
    /// Defines the paint behaviour of the control.
    /// </summary>
    public enum PaintType
    {
        /// <summary>
        /// Chromed raised button appearance.
        /// </summary>
        Chromed = 0x0,
        /// <summary>
        /// Chromed lowered button appearance.
        /// </summary>
        Selected = 0x1,
        /// <summary>
        /// Chromed raised button appearance appropriate for mouse over.
        /// </summary>
        MouseOver = 0x2,
        /// <summary>
        /// Chromed button appearance appropriate for button presses.
        /// </summary>
        Pressed = 0x3,
        /// <summary>
        /// Chromed appearance appropriate for drop button default state.
        /// </summary>
        Dropped = 0x4,
        /// <summary>
        /// Flat background with highlighting tab.
        /// </summary>
        FlatTab = 0x5,
        /// <summary>
        /// Flat background appearance.
        /// </summary>
        FlatBackground = 0x6,
        /// <summary>
        /// Flat background appearance with a raised 3d chromed edge.
        /// </summary>
        FlatEdge = 0x7,
        /// <summary>
        /// Button appropriate for use on system windows such as the background of a search form.
        /// </summary>
        SystemWindow = 0x8,
        /// <summary>
        /// Resting appearance of a button that is not flat: a plain fill in the chromed top colour,
        /// without a border.
        /// </summary>
        Default = 0x9
    }

    /// <summary>
    /// The visual theme the themed controls follow.
    /// </summary>
    public enum ThemeType
    {
        WindowsClassic,
        XPBlue,
        XPGreen,
        XPSilver,
        Vista
    }

    /// <summary>
    /// How a themed label draws its text.
    /// </summary>
    public enum TextType
    {
        /// <summary>
        /// Drawn as a plain label, in its fore colour.
        /// </summary>
        Normal,
        /// <summary>
        /// Drawn in the theme's text colour, grey when disabled.
        /// </summary>
        Themed
    }

    /// <summary>
    /// Identifies the modes of operation for the dropdown menu component. The 
    /// dropdown menu is a multi-functional control that can be used in various ways.
    /// </summary>
    public enum FilterMode
    {
        /// <summary>
        /// Values run from 0 to 10 with no gaps and are not flags, so a control is in one mode at a
        /// time.
        /// </summary>
        None = 0x00,
        Search = 0x01,
        Local = 0x02,
        Workgroup = 0x03,
        AllTypes = 0x04,
        Palette = 0x05,
        RecentlyUsed = 0x06,
        MostPopular = 0x07,
        PresentOnChart = 0x08,
        RelevantToSelection = 0x09,
        RelevantToChart = 0x0A,
    }

    /// <summary>
    /// Bits follow the Windows suite mask and combine with |; for example, Enterprise | Terminal is
    /// 0x12. Test them with &amp;, not ==.
    /// </summary>
    [System.Flags]
    public enum OSSuites
    {
        /// <summary>
        /// Because None is zero, HasFlag(None) is always true.
        /// </summary>
        None = 0x00000000,
        // Microsoft Windows 2000 and later. Indicates that Microsoft Small Business Server 
        // was once installed on the computer, but may have been upgraded to another version 
        // of Windows. 
        SmallBusiness = 0x00000001,
        // Microsoft Windows 2000 Advanced Server, Windows XP Professional and later. 
        // Microsoft Windows 2000 Datacenter Server Indicates that Windows XP Professional,
        // Windows 2000 Advanced Server or Windows 2000 Datacenter Server are installed.
        Enterprise = 0x00000002,
        // Microsoft Windows 2000 and later. 
        // Indicates that Microsoft BackOffice components are installed.
        BackOffice = 0x00000004,
        // Microsoft Windows Dual Channel (Whistler). 
        // Indicates that Windows Dual Channel is installed.
        Communications = 0x00000008,
        // Microsoft Windows 2000 Terminal Services 
        // Windows XP Professional and later. 
        // Indicates that Terminal Services is installed.
        Terminal = 0x00000010,
        // Microsoft Windows 2000 Advanced Server, Windows 2000 Server
        // Microsoft Windows XP Professional and later. 
        // Indicates that Microsoft Small Business Server is installed, 
        // with the restriction of 10 users.
        SmallBusinessRestricted = 0x00000020,
        // Windows XP Embedded and later versions. 
        EmbeddedNT = 0x00000040,
        // Microsoft Windows 2000 Datacenter Server. 
        // Indicates that Windows 2000 Datacenter Server is installed.
        Datacenter = 0x00000080,
        // Microsoft Windows XP Professional and later.
        // Indicates that Remote Desktop is supported, but only one interactive
        // session is supported. This value is unavailable in Windows
        // XP with Service Pack 1 (SP1), Windows XP with SP2, and Windows XP
        // Professional x64 Edition.
        SingleUserTS = 0x00000100,
        // Microsoft Windows Millennium Edition 
        // Windows 95 and later. 
        // Indicates that Windows Me Home is installed.
        Personal = 0x00000200,
        // Microsoft Windows XP Professional and later.
        // Indicates that the computer is a blade server.
        Blade = 0x00000400,
        // Microsoft Windows XP Embedded and later versions. 
        // Indicates that the computer supports only one active client
        // connection at a time for accessing applications remotely.
        EmbeddedRestricted = 0x00000800,
    }

    /// <summary>
    /// Values follow the Windows product type codes, where 0 is not a valid type.
    /// </summary>
    public enum OSProductType
    {
        Invalid = 0x000000000,
        Workstation = 0x000000001,
        DomainController = 0x000000002,
        Server = 0x000000003,
    }

    /// <summary>
    /// Values are plain numbers, so casting any other build number gives an unnamed value.
    /// </summary>
    public enum OSBuildNumber
    {
        None = 0,
        Win2000SP4 = 2195,
        WinXPSP2 = 2600,
        Win2003SP1 = 3790,
    }

    /// <summary>
    /// Uses the same numbering as System.PlatformID, so values cast directly between the two.
    /// </summary>
    public enum OSPlatformId
    {
        Win32s = 0,
        Win32Windows = 1,
        Win32NT = 2,
        WinCE = 3
    }

    /// <summary>
    /// Values are implicit, 0 to 10 in the declared order. Inserting a name renumbers every name
    /// after it, which matters if values are stored or compared with &lt; or &gt;.
    /// </summary>
    public enum OSVersion
    {
        Win32s,
        Win95,
        Win98,
        WinME,
        WinNT351,
        WinNT4,
        Win2000,
        WinXP,
        Win2003,
        WinCE,
        Vista,
    }
    #endregion
}
