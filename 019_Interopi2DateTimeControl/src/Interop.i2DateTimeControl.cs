/*
 * Declares the COM surface of a date-time picker control: a dispatch interface for its properties,
 * an event interface, and a class that binds both. It also supplies the plumbing that turns the
 * control's connection-point callbacks into .NET delegate calls. Subscribing to DateTimeChanged
 * goes through the event provider, which finds the control's connection point on first use and
 * registers a fresh sink helper for each handler, keeping it with its cookie. When the control
 * raises the event, the matching sink helper invokes the stored delegate. Unsubscribing unadvises
 * that sink, and once none remain the connection point is released, so a later subscription starts
 * over.
 */
#pragma warning disable CS1591

namespace Interop.i2DateTimeControl
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class _DateTimeEvents_SinkHelper : _DateTimeEvents
    {
        
        /// <summary>
        /// When this is null, incoming callbacks are silently ignored rather than throwing.
        /// </summary>
        public _DateTimeEvents_DateTimeChangedEventHandler m_DateTimeChangedDelegate;

        /// <summary>
        /// Holds the value returned by Advise, which is the only key Unadvise accepts to disconnect
        /// this sink later.
        /// </summary>
        public int m_dwCookie;

        public void DateTimeChanged()
        {
            if ((this.m_DateTimeChangedDelegate != null))
            {
                this.m_DateTimeChangedDelegate();
            }
        }
        
        internal _DateTimeEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_DateTimeChangedDelegate = null;
        }
    }
    
    internal sealed partial class _DateTimeEvents_EventProvider : _DateTimeEvents_Event, IDisposable
    {
        
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;

        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Runs lazily under the lock from add_DateTimeChanged. It sets the connection point and a
        /// new sink list together, and remove_DateTimeChanged clears both together again.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint tmp;
            System.Guid tmpGuid = new System.Guid(new byte[] {
                    54,
                    79,
                    196,
                    41,
                    214,
                    40,
                    149,
                    76,
                    141,
                    239,
                    166,
                    102,
                    118,
                    63,
                    91,
                    112});
            this.m_ConnectionPointContainer.FindConnectionPoint(ref tmpGuid, out tmp);
            this.m_ConnectionPoint = ((System.Runtime.InteropServices.ComTypes.IConnectionPoint)(tmp));
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        public void add_DateTimeChanged(_DateTimeEvents_DateTimeChangedEventHandler eventHandler)
        {
            // Locking on the provider serialises add and remove, which share the sink list and the
            // connection point.
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((this.m_ConnectionPoint == null))
                {
                    this.Init();
                }
                // Each subscription gets its own sink, so adding the same delegate twice advises
                // twice and needs two removals.
                _DateTimeEvents_SinkHelper sinkHelper = new _DateTimeEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_DateTimeChangedDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        public void remove_DateTimeChanged(_DateTimeEvents_DateTimeChangedEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                // The list is null if nothing was ever added or after the last sink was removed,
                // and in that case removal does nothing.
                if ((this.m_aEventSinkHelpers != null))
                {
                    // The count is read before removal, so a value of 1 below means the list held
                    // only this sink and is now empty.
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; (i < count); i = (i + 1))
                    {
                        _DateTimeEvents_SinkHelper sinkHelper = ((_DateTimeEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        // Matching uses delegate equality and stops at the first hit, so removing
                        // an element never disturbs the loop's indexing.
                        if (((sinkHelper.m_DateTimeChangedDelegate != null) 
                                    && sinkHelper.m_DateTimeChangedDelegate.Equals(eventHandler)))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // For example, with two handlers, removing one sees a count of 2 and
                            // keeps the connection point. Removing the second sees a count of 1,
                            // releases the point and nulls the list, so the next add calls Init
                            // again.
                            if ((count == 1))
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// The container must implement IConnectionPointContainer or the cast throws. No
        /// connection-point work happens until the first handler is added.
        /// </summary>
        public _DateTimeEvents_EventProvider(object container)
        {
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(container));
        }
        
        public void Dispose()
        {
            this.Release();
            GC.SuppressFinalize(this);
        }
    }
    
    /// <summary>
    /// The handler takes no arguments, matching the argument-less DateTimeChanged callback.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DateTimeEvents_DateTimeChangedEventHandler();
    
    [ComImport()]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
    [Guid("29C44F35-28D6-4C95-8DEF-A666763F5B70")]
    public interface _DateTime
    {
        
        [DispId(1)]
        string Format { get; set; }

        [DispId(2)]
        bool ShowDropDownCalendar { get; set; }

        [DispId(3)]
        System.DateTime DateTime { get; set; }

        [DispId(4)]
        bool FastEdit { get; set; }

        [DispId(5)]
        string FormattedDateTime { get; set; }

        /// <summary>
        /// Negative dispatch IDs are the reserved stock IDs for Enabled, Font and AboutBox, and
        /// they are used here instead of control-specific numbers.
        /// </summary>
        [DispId(-514)]
        bool Enabled { get; set; }

        [DispId(-512)]
        stdole.StdFont Font { get; set; }

        [DispId(-552)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AboutBox();
    }
    
    [ComImport()]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [Guid("29C44F36-28D6-4C95-8DEF-A666763F5B70")]
    public interface _DateTimeEvents
    {
        
        /// <summary>
        /// This is the only event the control raises through this interface, and the sink helper
        /// implements it.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void DateTimeChanged();
    }
    
    /// <summary>
    /// The class's extern members carry no bodies; the runtime forwards each call to the underlying
    /// COM object by dispatch ID. The string in ComSourceInterfaces lists the source interfaces
    /// separated by nulls and ends with a double null.
    /// </summary>
    [ComImport()]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FControl)]
    [Guid("29C44F34-28D6-4C95-8DEF-A666763F5B70")]
    [ComSourceInterfaces("Interop.i2DateTimeControl._DateTimeEvents\0\0")]
    public class i2DateTimePickerClass : _DateTime, i2DateTimePicker, _DateTimeEvents_Event
    {
        
        [DispId(1)]
        public virtual extern string Format { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(2)]
        public virtual extern bool ShowDropDownCalendar { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(3)]
        public virtual extern System.DateTime DateTime { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(4)]
        public virtual extern bool FastEdit { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(5)]
        public virtual extern string FormattedDateTime { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(-514)]
        public virtual extern bool Enabled { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(-512)]
        public virtual extern stdole.StdFont Font { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// Handlers attached here receive the control's DateTimeChanged notifications raised
        /// through _DateTimeEvents.
        /// </summary>
        public virtual extern event _DateTimeEvents_DateTimeChangedEventHandler DateTimeChanged;

        [DispId(-552)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void AboutBox();
    }
}
#pragma warning restore CS1591
