/*
 * Exposes COM graph layout and clustering controls to .NET. The coclass wrappers have extern
 * members that forward to the COM object through dispatch interfaces. Outgoing event interfaces,
 * matching delegates and option enums complete the set. Events reach managed code through a
 * provider and sink pattern: adding a handler finds the source's connection point on first use,
 * advises a new sink helper to get a cookie, and keeps the sink in a list. When the COM object
 * raises the event, the sink calls its stored delegate with the two command masks. Removing a
 * handler unadvises the first sink whose delegate equals it, and removing the last one releases
 * the connection point so the next add looks it up again.
 */
namespace Interop.i2GraphLayouts
{
    using System;
    using System.Diagnostics.CodeAnalysis;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;

    /// <summary>
    /// Managed sink that the COM source calls through _DLinkConnectivityClusterEvents. It holds one
    /// delegate and the cookie of its own connection. FHidden keeps it out of type library
    /// browsers, and ClassInterfaceType.None means COM sees only the implemented event interface.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _DLinkConnectivityClusterEvents_SinkHelper : _DLinkConnectivityClusterEvents
    {
        /// <summary>
        /// The handler this sink forwards to. A sink holds exactly one delegate, so each add on the
        /// provider creates a separate sink.
        /// </summary>
        public _DLinkConnectivityClusterEvents_CommandStateChangeAfterEventHandler m_CommandStateChangeAfterDelegate = null;
        /// <summary>
        /// Cookie returned by IConnectionPoint.Advise for this sink; the provider hands it back to
        /// Unadvise on removal. It stays 0 until Advise has returned.
        /// </summary>
        public int m_dwCookie = 0;

        /// <summary>
        /// Called by the COM source when it raises the event, and passes both masks through
        /// unchanged. While no delegate is set, for instance between Advise and the delegate
        /// assignment in the provider, the call does nothing.
        /// </summary>
        public void CommandStateChangeAfter(int a, int b)
        {
            if (m_CommandStateChangeAfterDelegate != null)
            {
                m_CommandStateChangeAfterDelegate(a, b);
                return;
            }
        }

        /// <summary>
        /// Internal, so only code in this assembly, such as the event provider, creates sinks.
        /// </summary>
        internal _DLinkConnectivityClusterEvents_SinkHelper()
        {
        }
    }

    internal sealed partial class _DLinkConnectivityClusterEvents_EventProvider : _DLinkConnectivityClusterEvents_Event, IDisposable
    {
        /// <summary>
        /// Event source object given at construction; the provider only asks it for a connection
        /// point.
        /// </summary>
        private IConnectionPointContainer m_ConnectionPointContainer = null;
        /// <summary>
        /// Advised sinks in add order. It is null before the first add and again after the last
        /// remove, which is how remove knows there is nothing to search.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers = null;
        /// <summary>
        /// Connection point for the event interface. Null doubles as the signal that Init must run
        /// before the next Advise.
        /// </summary>
        private IConnectionPoint m_ConnectionPoint = null;

        /// <summary>
        /// Looks up the connection point and starts an empty sink list. Add calls it only while
        /// m_ConnectionPoint is null, which holds before the first add and after the last remove,
        /// when the list is null as well.
        /// </summary>
        private void Init()
        {
            IConnectionPoint tmp = null;
            // The id of this provider's outgoing event interface, built from a fixed 16-byte
            // array; FindConnectionPoint takes it by reference.
            Guid IID_Event = new Guid(new byte[] { 0xB7, 0x4E, 0xC4, 0x29, 0xD6, 0x28, 0x95, 0x4C, 0x8D, 0xEF, 0xA6, 0x66, 0x76, 0x3F, 0x5B, 0x70 });
            m_ConnectionPointContainer.FindConnectionPoint(ref IID_Event, out tmp); 
            m_ConnectionPoint = (IConnectionPoint)tmp;
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        /// <summary>
        /// Add accessor for the event. Under the lock it finds the connection point if needed,
        /// advises a fresh sink, and stores the cookie and delegate on the sink before listing it.
        /// Adding the same handler twice advises two sinks, so it then runs twice per event. If
        /// Advise throws, the sink is never listed and the finally block still releases the lock.
        /// </summary>
        public void add_CommandStateChangeAfter(_DLinkConnectivityClusterEvents_CommandStateChangeAfterEventHandler handler)
        {
            // Locks on the provider instance, so add and remove on one provider never interleave
            // over the list and connection point.
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null) Init();
                _DLinkConnectivityClusterEvents_SinkHelper eventSink = new _DLinkConnectivityClusterEvents_SinkHelper();
                int cookie = 0;
                // Advise hands the sink to the COM source and returns the cookie for this
                // connection; from here on the source may call the sink.
                m_ConnectionPoint.Advise(eventSink, out cookie);
                eventSink.m_dwCookie = cookie;
                eventSink.m_CommandStateChangeAfterDelegate = handler;
                // Listing the sink keeps it reachable from managed code and lets remove find it by
                // delegate.
                m_aEventSinkHelpers.Add(eventSink);
            }
            finally
            { System.Threading.Monitor.Exit(this); }
        }

        /// <summary>
        /// Remove accessor: finds the first sink whose delegate equals the handler, drops it from
        /// the list and unadvises it by its cookie. Delegate equality compares target and method,
        /// so a new delegate built over the same object and method still matches. An unknown
        /// handler, or a call before any add, changes nothing.
        /// </summary>
        public void remove_CommandStateChangeAfter(_DLinkConnectivityClusterEvents_CommandStateChangeAfterEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    // The count is read once. That is enough because the loop breaks right after
                    // its only RemoveAt, so shifted indices are never visited.
                    int cnt = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < cnt; index++)
                    {
                        _DLinkConnectivityClusterEvents_SinkHelper eventSink = (_DLinkConnectivityClusterEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if ((eventSink.m_CommandStateChangeAfterDelegate != null) && (eventSink.m_CommandStateChangeAfterDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                            // cnt is the count before removal, so 1 means the list is now empty.
                            // The connection point is released and both fields reset, so the next
                            // add runs Init again. Example: two adds then two removes give cnt 2
                            // and then 1, and only the second remove releases.
                            if (cnt == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            { System.Threading.Monitor.Exit(this); }
        }

        /// <summary>
        /// Stores the event source; the cast throws at once if the object does not implement
        /// IConnectionPointContainer. No connection point is looked up until the first handler is
        /// added.
        /// </summary>
        public _DLinkConnectivityClusterEvents_EventProvider(Object container)
        {
            m_ConnectionPointContainer = (IConnectionPointContainer)container;
        }
        #region IDisposable Members

        /// <summary>
        /// Hands teardown to Release, then tells the garbage collector not to run a finalizer for
        /// this instance.
        /// </summary>
        public void Dispose()
        {
            this.Release();
            GC.SuppressFinalize(this);
        }

        #endregion
    }

    /// <summary>
    /// Sink for the circle layout's event. It has the same shape as the other sinks, but this event
    /// interface names its method CommandStateChange, without the After suffix.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _DCircleLayoutEvents_SinkHelper : _DCircleLayoutEvents
    {
        /// <summary>
        /// The single forwarded delegate, which the provider sets right after Advise.
        /// </summary>
        public _DCircleLayoutEvents_CommandStateChangeEventHandler m_CommandStateChangeDelegate = null;
        /// <summary>
        /// Advise cookie, kept so that remove can Unadvise exactly this sink.
        /// </summary>
        public int m_dwCookie = 0;

        /// <summary>
        /// Forwards newCmdMask and oldCmdMask to the delegate in that order; does nothing while the
        /// delegate is null.
        /// </summary>
        public void CommandStateChange(int a, int b)
        {
            if (m_CommandStateChangeDelegate != null)
            {
                m_CommandStateChangeDelegate(a, b);
                return;
            }
        }

        internal _DCircleLayoutEvents_SinkHelper()
        {
        }
    }

    internal sealed partial class _DCircleLayoutEvents_EventProvider : _DCircleLayoutEvents_Event, IDisposable
    {
        /// <summary>
        /// Source object whose connection point this provider subscribes to.
        /// </summary>
        private IConnectionPointContainer m_ConnectionPointContainer = null;
        /// <summary>
        /// Null until the first add and after the last remove; remove returns at once while it is
        /// null.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers = null;
        private IConnectionPoint m_ConnectionPoint = null;

        /// <summary>
        /// Same lazy lookup as the cluster provider, but with the id of the circle layout event
        /// interface.
        /// </summary>
        private void Init()
        {
            IConnectionPoint tmp = null;
            // Each provider builds the id of its own event interface here, so this array belongs
            // only to the circle layout events.
            Guid IID_Event = new Guid(new byte[] { 0xB5, 0x4E, 0xC4, 0x29, 0xD6, 0x28, 0x95, 0x4C, 0x8D, 0xEF, 0xA6, 0x66, 0x76, 0x3F, 0x5B, 0x70 });
            m_ConnectionPointContainer.FindConnectionPoint(ref IID_Event, out tmp); 
            m_ConnectionPoint = (IConnectionPoint)tmp;
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        /// <summary>
        /// Adds a handler: the connection point is found on first use, then one new sink is advised
        /// per call.
        /// </summary>
        public void add_CommandStateChange(_DCircleLayoutEvents_CommandStateChangeEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                // Init runs only when no connection point is held, so a later add reuses the
                // existing connection point and list.
                if (m_ConnectionPoint == null) Init();
                _DCircleLayoutEvents_SinkHelper eventSink = new _DCircleLayoutEvents_SinkHelper();
                int cookie = 0;
                // The cookie comes back from the COM source and is the only key Unadvise accepts
                // later.
                m_ConnectionPoint.Advise(eventSink, out cookie);
                eventSink.m_dwCookie = cookie;
                eventSink.m_CommandStateChangeDelegate = handler;
                m_aEventSinkHelpers.Add(eventSink);
            }
            finally
            { System.Threading.Monitor.Exit(this); }
        }

        /// <summary>
        /// Removes at most one sink per call, the earliest added one whose delegate equals the
        /// handler.
        /// </summary>
        public void remove_CommandStateChange(_DCircleLayoutEvents_CommandStateChangeEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int cnt = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < cnt; index++)
                    {
                        _DCircleLayoutEvents_SinkHelper eventSink = (_DCircleLayoutEvents_SinkHelper)m_aEventSinkHelpers[index];
                        // The null check skips a sink whose delegate was never assigned.
                        if ((eventSink.m_CommandStateChangeDelegate != null) && (eventSink.m_CommandStateChangeDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                            // The list held exactly one sink before this removal, so the
                            // connection point is released and the provider returns to its
                            // starting state.
                            if (cnt == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            { System.Threading.Monitor.Exit(this); }
        }

        /// <summary>
        /// Only stores the container; nothing is advised until a handler is added.
        /// </summary>
        public _DCircleLayoutEvents_EventProvider(Object container)
        {
            m_ConnectionPointContainer = (IConnectionPointContainer)container;
        }
        #region IDisposable Members

        /// <summary>
        /// Release does the teardown; finalization is then suppressed for this instance.
        /// </summary>
        public void Dispose()
        {
            this.Release();
            GC.SuppressFinalize(this);
        }

        #endregion
    }

    /// <summary>
    /// Runtime callable wrapper for the circle layout COM class. Every member is extern with
    /// InternalCall, so the runtime forwards each call to the COM object. FLicensed marks a class
    /// that needs a license to create, and FControl marks a control. ComSourceInterfaces names
    /// _DCircleLayoutEvents as the outgoing interface, in a list ended by null characters.
    /// </summary>
    [ComImport]
    [Guid("29C44E9C-28D6-4C95-8DEF-A666763F5B70")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FControl)]
    [ClassInterface(ClassInterfaceType.None)]
    [ComSourceInterfaces("Interop.i2GraphLayouts._DCircleLayoutEvents\0\0")]
    public class i2LinkCircleLayoutClass : _DCircleLayout, i2LinkCircleLayout, _DCircleLayoutEvents_Event
    {
        /// <summary>
        /// These properties carry no DispId, the same as the _DCircleLayout interface they
        /// implement.
        /// </summary>
        public virtual extern double MajorAxis { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }

        public virtual extern string LinkWeightAttribute { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// Takes its values from the LinkWeightType enum.
        /// </summary>
        public virtual extern LinkWeightType LinkWeightOption { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }

        public virtual extern string TopLevelOptionsKey { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// Typed as object, so the compiler accepts any value and the COM side decides at run time
        /// what it takes.
        /// </summary>
        public virtual extern object Chart { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// The handler type is the one held by _DCircleLayoutEvents_SinkHelper and taken by the add
        /// and remove accessors of _DCircleLayoutEvents_EventProvider.
        /// </summary>
        public virtual extern event _DCircleLayoutEvents_CommandStateChangeEventHandler CommandStateChange;

        /// <summary>
        /// DispId 12 matches DoLayout on _DCircleLayout.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(12)]
        public virtual extern void DoLayout();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(13)]
        public virtual extern void PropertySheetHelp();

        /// <summary>
        /// -552 is the standard ActiveX dispatch id for showing an About box; every class here uses
        /// it.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(-552)]
        public virtual extern void AboutBox();
    }

    /// <summary>
    /// Sink for the peacock layout events. It works like the other sinks: one delegate, one cookie,
    /// and calls forwarded only while the delegate is set.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _DPeacockLayoutEvents_SinkHelper : _DPeacockLayoutEvents
    {
        /// <summary>
        /// Set by the provider after Advise and compared by remove to find this sink.
        /// </summary>
        public _DPeacockLayoutEvents_CommandStateChangeAfterEventHandler m_CommandStateChangeAfterDelegate = null;
        public int m_dwCookie = 0;

        /// <summary>
        /// Implements the DispId 1 member of _DPeacockLayoutEvents; both masks are passed on
        /// unchanged.
        /// </summary>
        public void CommandStateChangeAfter(int a, int b)
        {
            if (m_CommandStateChangeAfterDelegate != null)
            {
                m_CommandStateChangeAfterDelegate(a, b);
                return;
            }
        }

        internal _DPeacockLayoutEvents_SinkHelper()
        {
        }
    }

    internal sealed partial class _DPeacockLayoutEvents_EventProvider : _DPeacockLayoutEvents_Event, IDisposable
    {
        /// <summary>
        /// The peacock layout object serving as event source.
        /// </summary>
        private IConnectionPointContainer m_ConnectionPointContainer = null;
        private System.Collections.ArrayList m_aEventSinkHelpers = null;
        private IConnectionPoint m_ConnectionPoint = null;

        /// <summary>
        /// Finds the connection point for the peacock event interface and resets the sink list to
        /// empty.
        /// </summary>
        private void Init()
        {
            IConnectionPoint tmp = null;
            // The id of the peacock event interface, built from a fixed 16-byte array.
            Guid IID_Event = new Guid(new byte[] { 0xB3, 0x4E, 0xC4, 0x29, 0xD6, 0x28, 0x95, 0x4C, 0x8D, 0xEF, 0xA6, 0x66, 0x76, 0x3F, 0x5B, 0x70 });
            m_ConnectionPointContainer.FindConnectionPoint(ref IID_Event, out tmp); 
            m_ConnectionPoint = (IConnectionPoint)tmp;
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        /// <summary>
        /// Advises a new sink per call under the provider lock; the connection point is looked up
        /// only when none is held.
        /// </summary>
        public void add_CommandStateChangeAfter(_DPeacockLayoutEvents_CommandStateChangeAfterEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null) Init();
                _DPeacockLayoutEvents_SinkHelper eventSink = new _DPeacockLayoutEvents_SinkHelper();
                int cookie = 0;
                // From this call on, the COM source can invoke the sink, even before the delegate
                // below is assigned.
                m_ConnectionPoint.Advise(eventSink, out cookie);
                eventSink.m_dwCookie = cookie;
                eventSink.m_CommandStateChangeAfterDelegate = handler;
                m_aEventSinkHelpers.Add(eventSink);
            }
            finally
            { System.Threading.Monitor.Exit(this); }
        }

        /// <summary>
        /// Unadvises the first matching sink and, when it was the last one, releases the connection
        /// point.
        /// </summary>
        public void remove_CommandStateChangeAfter(_DPeacockLayoutEvents_CommandStateChangeAfterEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int cnt = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < cnt; index++)
                    {
                        _DPeacockLayoutEvents_SinkHelper eventSink = (_DPeacockLayoutEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if ((eventSink.m_CommandStateChangeAfterDelegate != null) && (eventSink.m_CommandStateChangeAfterDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            // Unadvise uses the cookie saved at add time; the sink has already
                            // left the list by this point.
                            m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                            if (cnt == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            // Leaving after the first match keeps the cnt snapshot and the indices
                            // valid.
                            break;
                        }
                    }
                }
            }
            finally
            { System.Threading.Monitor.Exit(this); }
        }

        /// <summary>
        /// The container cast happens here, so an object without connection points fails at
        /// construction rather than at the first add.
        /// </summary>
        public _DPeacockLayoutEvents_EventProvider(Object container)
        {
            m_ConnectionPointContainer = (IConnectionPointContainer)container;
        }
        #region IDisposable Members

        /// <summary>
        /// Release performs the teardown before finalization is suppressed.
        /// </summary>
        public void Dispose()
        {
            this.Release();
            GC.SuppressFinalize(this);
        }

        #endregion
    }

    /// <summary>
    /// Wrapper for the link connectivity cluster COM class. Its properties carry DispIds 1 to 11
    /// and DoCluster carries 12, matching _DLinkConnectivityCluster member for member.
    /// ComSourceInterfaces points to _DLinkConnectivityClusterEvents.
    /// </summary>
    [ComImport]
    [Guid("29C44E9E-28D6-4C95-8DEF-A666763F5B70")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FControl)]
    [ClassInterface(ClassInterfaceType.None)]
    [ComSourceInterfaces("Interop.i2GraphLayouts._DLinkConnectivityClusterEvents\0\0")]
    public class i2LinkConnectivityClusterClass : _DLinkConnectivityCluster, i2LinkConnectivityCluster, _DLinkConnectivityClusterEvents_Event
    {
        /// <summary>
        /// Each DispId here must equal the one on _DLinkConnectivityCluster, because calls reach
        /// the COM object through that dispatch interface.
        /// </summary>
        [DispId(1)]
        public virtual extern string TopLevelOptionsKey { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(2)]
        public virtual extern object Chart { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(3)]
        public virtual extern bool SelectClusters { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(4)]
        public virtual extern bool HideNonClusters { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(5)]
        public virtual extern string BindingStrengthAttribute { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(6)]
        public virtual extern string ClusterAttribute { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(7)]
        public virtual extern bool BindingStrengthFlag { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(8)]
        public virtual extern bool ClusterFlag { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// A double passed straight through to the COM object; no range is checked on this side.
        /// </summary>
        [DispId(9)]
        public virtual extern double BindingStrengthThreshold { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// Takes its values from the LinkWeightType enum, as on the circle layout class.
        /// </summary>
        [DispId(10)]
        public virtual extern LinkWeightType LinkWeightOption { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(11)]
        public virtual extern string LinkWeightAttribute { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// Uses the handler type of _DLinkConnectivityClusterEvents_SinkHelper and of the cluster
        /// event provider.
        /// </summary>
        public virtual extern event _DLinkConnectivityClusterEvents_CommandStateChangeAfterEventHandler CommandStateChangeAfter;

        /// <summary>
        /// DispId 12 follows the eleven property ids.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(12)]
        public virtual extern void DoCluster();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(13)]
        public virtual extern void PropertySheetHelp();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(-552)]
        public virtual extern void AboutBox();
    }

    /// <summary>
    /// Sink for the group layout events; one delegate and one cookie per advised connection.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _DGroupLayoutEvents_SinkHelper : _DGroupLayoutEvents
    {
        /// <summary>
        /// The delegate that remove matches by equality.
        /// </summary>
        public _DGroupLayoutEvents_CommandStateChangeAfterEventHandler m_CommandStateChangeAfterDelegate = null;
        public int m_dwCookie = 0;

        /// <summary>
        /// Forwards the DispId 1 event of _DGroupLayoutEvents when a delegate is set.
        /// </summary>
        public void CommandStateChangeAfter(int a, int b)
        {
            if (m_CommandStateChangeAfterDelegate != null)
            {
                m_CommandStateChangeAfterDelegate(a, b);
                return;
            }
        }

        internal _DGroupLayoutEvents_SinkHelper()
        {
        }
    }

    internal sealed partial class _DGroupLayoutEvents_EventProvider : _DGroupLayoutEvents_Event, IDisposable
    {
        /// <summary>
        /// The group layout object used as event source.
        /// </summary>
        private IConnectionPointContainer m_ConnectionPointContainer = null;
        private System.Collections.ArrayList m_aEventSinkHelpers = null;
        private IConnectionPoint m_ConnectionPoint = null;

        /// <summary>
        /// Same lazy connection point lookup as the other providers, but for the group layout event
        /// interface.
        /// </summary>
        private void Init()
        {
            IConnectionPoint tmp = null;
            // The id of the group layout event interface, built from a fixed 16-byte array.
            Guid IID_Event = new Guid(new byte[] { 0xB1, 0x4E, 0xC4, 0x29, 0xD6, 0x28, 0x95, 0x4C, 0x8D, 0xEF, 0xA6, 0x66, 0x76, 0x3F, 0x5B, 0x70 });
            m_ConnectionPointContainer.FindConnectionPoint(ref IID_Event, out tmp); 
            m_ConnectionPoint = (IConnectionPoint)tmp;
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        /// <summary>
        /// One new sink is advised for every call, including repeated calls with the same handler.
        /// </summary>
        public void add_CommandStateChangeAfter(_DGroupLayoutEvents_CommandStateChangeAfterEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null) Init();
                _DGroupLayoutEvents_SinkHelper eventSink = new _DGroupLayoutEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(eventSink, out cookie);
                eventSink.m_dwCookie = cookie;
                eventSink.m_CommandStateChangeAfterDelegate = handler;
                m_aEventSinkHelpers.Add(eventSink);
            }
            finally
            { System.Threading.Monitor.Exit(this); }
        }

        /// <summary>
        /// Removes the earliest sink whose delegate equals the handler; other sinks with equal
        /// delegates stay advised.
        /// </summary>
        public void remove_CommandStateChangeAfter(_DGroupLayoutEvents_CommandStateChangeAfterEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int cnt = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < cnt; index++)
                    {
                        _DGroupLayoutEvents_SinkHelper eventSink = (_DGroupLayoutEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if ((eventSink.m_CommandStateChangeAfterDelegate != null) && (eventSink.m_CommandStateChangeAfterDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                            // cnt was 1 before removal, so no sinks remain: the connection point
                            // is released and the fields are reset for a later Init.
                            if (cnt == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            { System.Threading.Monitor.Exit(this); }
        }

        /// <summary>
        /// Stores the source; the subscription work waits until the first add.
        /// </summary>
        public _DGroupLayoutEvents_EventProvider(Object container)
        {
            m_ConnectionPointContainer = (IConnectionPointContainer)container;
        }
        #region IDisposable Members

        /// <summary>
        /// Release handles the teardown, after which finalization is suppressed.
        /// </summary>
        public void Dispose()
        {
            this.Release();
            GC.SuppressFinalize(this);
        }

        #endregion
    }

    /// <summary>
    /// Wrapper for the group layout COM class. Its extern members forward to the COM object through
    /// _DGroupLayout, and ComSourceInterfaces names _DGroupLayoutEvents as the outgoing interface.
    /// </summary>
    [ComImport]
    [Guid("29C44E98-28D6-4C95-8DEF-A666763F5B70")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FControl)]
    [ClassInterface(ClassInterfaceType.None)]
    [ComSourceInterfaces("Interop.i2GraphLayouts._DGroupLayoutEvents\0\0")]
    public class i2LinkGroupLayoutClass : _DGroupLayout, i2LinkGroupLayout, _DGroupLayoutEvents_Event
    {
        [DispId(1)]
        public virtual extern string UsedLinkWeightAttribute { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(2)]
        public virtual extern object Chart { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(3)]
        public virtual extern bool SkipNegativeLinks { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// A bool set or read directly on the COM object.
        /// </summary>
        [DispId(4)]
        public virtual extern bool UpsideDown { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// A double passed straight through; no bounds are applied on this side.
        /// </summary>
        [DispId(5)]
        public virtual extern double EnsureDist { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(6)]
        public virtual extern double MinSliceAngle { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(7)]
        public virtual extern string TopLevelOptionsKey { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// Uses the handler type held by _DGroupLayoutEvents_SinkHelper.
        /// </summary>
        public virtual extern event _DGroupLayoutEvents_CommandStateChangeAfterEventHandler CommandStateChangeAfter;

        /// <summary>
        /// DispId 9 matches _DGroupLayout.DoLayout; no member here uses 8.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(9)]
        public virtual extern void DoLayout();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(10)]
        public virtual extern void PropertySheetHelp();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(-552)]
        public virtual extern void AboutBox();
    }

    /// <summary>
    /// Dispatch interface of the circle layout class. InterfaceIsIDispatch routes calls through
    /// IDispatch::Invoke.
    /// </summary>
    [ComImport]
    [Guid("29C44EB4-28D6-4C95-8DEF-A666763F5B70")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _DCircleLayout
    {
        // The wrapper gives these properties no DispIds, so a call looks them up by name.
        double MajorAxis { get; set; }

        string LinkWeightAttribute { get; set; }

        LinkWeightType LinkWeightOption { get; set; }

        string TopLevelOptionsKey { get; set; }

        object Chart { get; set; }

        /// <summary>
        /// Calls through this interface use DispId 12 for DoLayout.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(12)]
        void DoLayout();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(13)]
        void PropertySheetHelp();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(-552)]
        void AboutBox();
    }

    /// <summary>
    /// Outgoing interface that circle layout sinks implement and the COM source calls.
    /// </summary>
    [ComImport]
    [Guid("29C44EB5-28D6-4C95-8DEF-A666763F5B70")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _DCircleLayoutEvents
    {
        /// <summary>
        /// Called by DispId 1; the sink helper's CommandStateChange implements it.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(1)]
        void CommandStateChange(int newCmdMask, int oldCmdMask);
    }

    /// <summary>
    /// ComVisible(false) keeps this delegate out of what COM sees; only managed code, through the
    /// sink, invokes it.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DCircleLayoutEvents_CommandStateChangeEventHandler(int newCmdMask, int oldCmdMask);

    /// <summary>
    /// Dispatch interface of the group layout class, with DispIds 1 to 7, 9, 10 and -552.
    /// </summary>
    [ComImport]
    [Guid("29C44EB0-28D6-4C95-8DEF-A666763F5B70")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _DGroupLayout
    {
        [DispId(1)]
        string UsedLinkWeightAttribute { get; set; }

        [DispId(2)]
        object Chart { get; set; }

        [DispId(3)]
        bool SkipNegativeLinks { get; set; }

        [DispId(4)]
        bool UpsideDown { get; set; }

        [DispId(5)]
        double EnsureDist { get; set; }

        [DispId(6)]
        double MinSliceAngle { get; set; }

        [DispId(7)]
        string TopLevelOptionsKey { get; set; }

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(9)]
        void DoLayout();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(10)]
        void PropertySheetHelp();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(-552)]
        void AboutBox();
    }

    /// <summary>
    /// Outgoing interface that group layout sinks implement.
    /// </summary>
    [ComImport]
    [Guid("29C44EB1-28D6-4C95-8DEF-A666763F5B70")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _DGroupLayoutEvents
    {
        /// <summary>
        /// DispId 1 is the id the COM source uses when it raises this event.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(1)]
        void CommandStateChangeAfter(int newCmdMask, int oldCmdMask);
    }

    /// <summary>
    /// Handler type for the group layout event; not exposed to COM.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DGroupLayoutEvents_CommandStateChangeAfterEventHandler(int newCmdMask, int oldCmdMask);

    /// <summary>
    /// Dispatch interface of the cluster class; each member's DispId matches the one on
    /// i2LinkConnectivityClusterClass.
    /// </summary>
    [ComImport]
    [Guid("29C44EB6-28D6-4C95-8DEF-A666763F5B70")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _DLinkConnectivityCluster
    {
        [DispId(1)]
        string TopLevelOptionsKey { get; set; }

        [DispId(2)]
        object Chart { get; set; }

        [DispId(3)]
        bool SelectClusters { get; set; }

        [DispId(4)]
        bool HideNonClusters { get; set; }

        [DispId(5)]
        string BindingStrengthAttribute { get; set; }

        [DispId(6)]
        string ClusterAttribute { get; set; }

        [DispId(7)]
        bool BindingStrengthFlag { get; set; }

        [DispId(8)]
        bool ClusterFlag { get; set; }

        [DispId(9)]
        double BindingStrengthThreshold { get; set; }

        [DispId(10)]
        LinkWeightType LinkWeightOption { get; set; }

        [DispId(11)]
        string LinkWeightAttribute { get; set; }

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(12)]
        void DoCluster();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(13)]
        void PropertySheetHelp();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(-552)]
        void AboutBox();
    }

    /// <summary>
    /// Outgoing interface that cluster sinks implement; it has the same single member as the group
    /// and peacock event interfaces.
    /// </summary>
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [Guid("29C44EB7-28D6-4C95-8DEF-A666763F5B70")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _DLinkConnectivityClusterEvents
    {
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(1)]
        void CommandStateChangeAfter(int newCmdMask, int oldCmdMask);
    }

    /// <summary>
    /// Handler type for the cluster event; not exposed to COM.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DLinkConnectivityClusterEvents_CommandStateChangeAfterEventHandler(int newCmdMask, int oldCmdMask);

    /// <summary>
    /// Peacock layout dispatch interface with methods only, using DispIds 7, 8 and -552.
    /// </summary>
    [ComImport]
    [Guid("29C44EB2-28D6-4C95-8DEF-A666763F5B70")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _DPeacockLayout
    {
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(7)]
        void DoLayout();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(8)]
        void PropertySheetHelp();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(-552)]
        void AboutBox();
    }

    /// <summary>
    /// Outgoing interface that peacock layout sinks implement.
    /// </summary>
    [ComImport]
    [Guid("29C44EB3-28D6-4C95-8DEF-A666763F5B70")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _DPeacockLayoutEvents
    {
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(1)]
        void CommandStateChangeAfter(int newCmdMask, int oldCmdMask);
    }

    /// <summary>
    /// Handler type for the peacock event; not exposed to COM.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DPeacockLayoutEvents_CommandStateChangeAfterEventHandler(int newCmdMask, int oldCmdMask);

    /// <summary>
    /// The Guid identifies the enum in the type library. Values are 0 and then 1 in declaration
    /// order.
    /// </summary>
    [Guid("29C44EE4-28D6-4C95-8DEF-A666763F5B70")]
    public enum CircleLayoutSizeOption
    {
        CircleLayoutWidthHeight = 0,
        CircleLayoutMinimumSeparation
    }

    /// <summary>
    /// Values run from 0 to 3 in declaration order.
    /// </summary>
    [Guid("29C44EE6-28D6-4C95-8DEF-A666763F5B70")]
    public enum ConstraintType
    {
        NoConstraints = 0,
        FixSelected,
        FixUnselected,
        EntityAttribute
    }

    /// <summary>
    /// Values are 0 and then 1, in the same layout as CircleLayoutSizeOption.
    /// </summary>
    [Guid("29C44EE5-28D6-4C95-8DEF-A666763F5B70")]
    public enum GroupLayoutSizeOption
    {
        GroupLayoutWidthHeight = 0,
        GroupLayoutMinimumSeparation
    }

    /// <summary>
    /// The value type of the LinkWeightOption properties. ConnectionsOnly is 0, so it is also the
    /// default of an unset LinkWeightType field.
    /// </summary>
    [Guid("29C44EE7-28D6-4C95-8DEF-A666763F5B70")]
    public enum LinkWeightType
    {
        ConnectionsOnly = 0,
        LinkAttribute,
        ConnectionLinks,
        ConnectionSumLinks
    }
}
