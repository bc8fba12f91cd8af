/*
 * Declares managed bindings for a COM chart reader control, so C# code can create it, call its
 * methods and handle its events as if it were a normal .NET class. Because the i2ChartReader
 * interface is marked with CoClass, writing `new i2ChartReader()` creates an i2ChartReaderClass
 * through COM. Each member of that class is extern, so the runtime routes every property access
 * and call to the COM object. Events raised through _DChartReaderEvents reach managed handlers
 * through the _DChartReaderEvents_Event interface.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Interop.i2ChartReader
{
    /// <summary>
    /// The coclass interface: `new i2ChartReader()` creates i2ChartReaderClass. It carries the
    /// default interface's Guid.
    /// </summary>
    [ComImport, Guid("29C44EAA-28D6-4C95-8DEF-A666763F5B70"), CoClass(typeof(i2ChartReaderClass))]
    public interface i2ChartReader : _DChartReader, _DChartReaderEvents_Event
    {
    }

    /// <summary>
    /// Has no managed bodies. ComImport makes the runtime create the COM object by this Guid, and
    /// ComSourceInterfaces names the event source interface in the null-terminated list form that
    /// attribute expects.
    /// </summary>
    [ComImport, Guid("29C44E95-28D6-4C95-8DEF-A666763F5B70"), TypeLibType(34), ClassInterface(ClassInterfaceType.None), ComSourceInterfaces("Interop.i2ChartReader._DChartReaderEvents\0\0")]
    public class i2ChartReaderClass : _DChartReader, i2ChartReader, _DChartReaderEvents_Event
    {
        /// <summary>
        /// The DispId values from 1 to 4 give the dispatch numbers that late-bound callers use for
        /// these properties.
        /// </summary>
        [DispId(1)]
        public virtual extern object Application { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(2)]
        public virtual extern string HelpFilePath { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(3)]
        public virtual extern int LocaleId { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(4)]
        public virtual extern bool ToolbarVisible { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        /// <summary>
        /// -518 is the standard OLE dispatch id for a control's caption, so generic containers can
        /// find this property without the type library.
        /// </summary>
        [DispId(-518)]
        public virtual extern string Caption { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: MarshalAs(UnmanagedType.BStr)] set; }

        /// <summary>
        /// Adding or removing a handler here subscribes through a COM connection point. Handlers
        /// run only while the object stays alive.
        /// </summary>
        public virtual extern event _DChartReaderEvents_DataCommandStateChangeAfterEventHandler DataCommandStateChangeAfter;
        public virtual extern event _DChartReaderEvents_OnChartLoadCompletedEventHandler OnChartLoadCompleted;
        public virtual extern event _DChartReaderEvents_ViewCommandStateChangeAfterEventHandler ViewCommandStateChangeAfter;
        public virtual extern event _DChartReaderEvents_MouseDragFinishDoEventHandler MouseDragFinishDo;

        /// <summary>
        /// The integer is passed to the control unchanged. It returns no status, so a caller cannot
        /// tell from the result whether the command ran.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(5)]
        public virtual extern void CallCommand(int Command);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(6)]
        public virtual extern int GetDataCommandState();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(7)]
        public virtual extern int GetVersion();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(8)]
        public virtual extern int GetViewCommandState();
        /// <summary>
        /// The path is marshalled as a BSTR. A true or false result reports the control's own
        /// outcome instead of throwing.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(9)]
        public virtual extern bool Load([MarshalAs(UnmanagedType.BStr)] string PathName);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(10)]
        public virtual extern bool LoadURL([MarshalAs(UnmanagedType.BStr)] string URL);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(11)]
        public virtual extern bool RestoreSnapshot([MarshalAs(UnmanagedType.BStr)] string SnapshotName);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(12)]
        public virtual extern bool Search([MarshalAs(UnmanagedType.BStr)] string Text, SearchAreaOption Area, bool SearchLabel, bool SearchIdentity, SearchActionOption Action);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(13)]
        public virtual extern void SelectionGroup(int Selection, bool Toggle, bool SelOnly);
        /// <summary>
        /// The return is marshalled as IDispatch, so callers get an untyped object and must use
        /// late binding or a cast.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(14)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        public virtual extern object GetOnlineiLink();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15)]
        public virtual extern bool Save([MarshalAs(UnmanagedType.BStr)] string PathName);
        /// <summary>
        /// 0x10 and 0x11 are 16 and 17, which continue the dispatch numbering after Save's 15.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x10)]
        public virtual extern bool Is6Point0Format();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x11)]
        public virtual extern bool SaveIn6Point0Format([MarshalAs(UnmanagedType.BStr)] string PathName);
        /// <summary>
        /// -552 is the standard OLE dispatch id for a control's About box.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(-552)]
        public virtual extern void AboutBox();
    }
}
