namespace Interop.i2GraphLayouts
{
    using System;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Class interface of the control: _DPeacockLayout plus its events; "new i2LinkPeacockLayout()" creates i2LinkPeacockLayoutClass.
    /// </summary>
    [ComImport]
    [Guid("29C44EB2-28D6-4C95-8DEF-A666763F5B70")]
    [CoClass(typeof(i2LinkPeacockLayoutClass))]
    public interface i2LinkPeacockLayout : _DPeacockLayout, _DPeacockLayoutEvents_Event
    {
    }

    /// <summary>
    /// The .NET event side of _DPeacockLayoutEvents, wired by the runtime through _DPeacockLayoutEvents_EventProvider.
    /// </summary>
    [ComVisible(false)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComEventInterface(typeof(_DPeacockLayoutEvents), typeof(_DPeacockLayoutEvents_EventProvider))]
    public interface _DPeacockLayoutEvents_Event
    {
        event _DPeacockLayoutEvents_CommandStateChangeAfterEventHandler CommandStateChangeAfter;
    }

    internal sealed partial class _DPeacockLayoutEvents_EventProvider
    {
        event _DPeacockLayoutEvents_CommandStateChangeAfterEventHandler _DPeacockLayoutEvents_Event.CommandStateChangeAfter
        {
            add { this.add_CommandStateChangeAfter(value); }
            remove { this.remove_CommandStateChangeAfter(value); }
        }

        ~_DPeacockLayoutEvents_EventProvider()
        {
            this.Release();
        }

        /// <summary>
        /// Unadvises every sink still connected and releases the connection point; run by Dispose
        /// or, when Dispose was never called, by the finalizer.
        /// </summary>
        private void Release()
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint != null)
                {
                    foreach (_DPeacockLayoutEvents_SinkHelper eventSink in m_aEventSinkHelpers)
                    {
                        m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                    }
                    Marshal.ReleaseComObject(m_ConnectionPoint);
                }
            }
            catch (Exception)
            {
            }
            finally
            { System.Threading.Monitor.Exit(this); }
        }
    }

    /// <summary>
    /// Class interface of the control: _DCircleLayout plus its events; "new i2LinkCircleLayout()" creates i2LinkCircleLayoutClass.
    /// </summary>
    [ComImport]
    [Guid("29C44EB4-28D6-4C95-8DEF-A666763F5B70")]
    [CoClass(typeof(i2LinkCircleLayoutClass))]
    public interface i2LinkCircleLayout : _DCircleLayout, _DCircleLayoutEvents_Event
    {
    }

    /// <summary>
    /// The .NET event side of _DCircleLayoutEvents, wired by the runtime through _DCircleLayoutEvents_EventProvider.
    /// </summary>
    [ComVisible(false)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComEventInterface(typeof(_DCircleLayoutEvents), typeof(_DCircleLayoutEvents_EventProvider))]
    public interface _DCircleLayoutEvents_Event
    {
        event _DCircleLayoutEvents_CommandStateChangeEventHandler CommandStateChange;
    }

    internal sealed partial class _DCircleLayoutEvents_EventProvider
    {
        event _DCircleLayoutEvents_CommandStateChangeEventHandler _DCircleLayoutEvents_Event.CommandStateChange
        {
            add { this.add_CommandStateChange(value); }
            remove { this.remove_CommandStateChange(value); }
        }

        ~_DCircleLayoutEvents_EventProvider()
        {
            this.Release();
        }

        /// <summary>
        /// Unadvises every sink still connected and releases the connection point; run by Dispose
        /// or, when Dispose was never called, by the finalizer.
        /// </summary>
        private void Release()
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint != null)
                {
                    foreach (_DCircleLayoutEvents_SinkHelper eventSink in m_aEventSinkHelpers)
                    {
                        m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                    }
                    Marshal.ReleaseComObject(m_ConnectionPoint);
                }
            }
            catch (Exception)
            {
            }
            finally
            { System.Threading.Monitor.Exit(this); }
        }
    }

    /// <summary>
    /// Class interface of the control: _DGroupLayout plus its events; "new i2LinkGroupLayout()" creates i2LinkGroupLayoutClass.
    /// </summary>
    [ComImport]
    [Guid("29C44EB0-28D6-4C95-8DEF-A666763F5B70")]
    [CoClass(typeof(i2LinkGroupLayoutClass))]
    public interface i2LinkGroupLayout : _DGroupLayout, _DGroupLayoutEvents_Event
    {
    }

    /// <summary>
    /// The .NET event side of _DGroupLayoutEvents, wired by the runtime through _DGroupLayoutEvents_EventProvider.
    /// </summary>
    [ComVisible(false)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComEventInterface(typeof(_DGroupLayoutEvents), typeof(_DGroupLayoutEvents_EventProvider))]
    public interface _DGroupLayoutEvents_Event
    {
        event _DGroupLayoutEvents_CommandStateChangeAfterEventHandler CommandStateChangeAfter;
    }

    internal sealed partial class _DGroupLayoutEvents_EventProvider
    {
        event _DGroupLayoutEvents_CommandStateChangeAfterEventHandler _DGroupLayoutEvents_Event.CommandStateChangeAfter
        {
            add { this.add_CommandStateChangeAfter(value); }
            remove { this.remove_CommandStateChangeAfter(value); }
        }

        ~_DGroupLayoutEvents_EventProvider()
        {
            this.Release();
        }

        /// <summary>
        /// Unadvises every sink still connected and releases the connection point; run by Dispose
        /// or, when Dispose was never called, by the finalizer.
        /// </summary>
        private void Release()
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint != null)
                {
                    foreach (_DGroupLayoutEvents_SinkHelper eventSink in m_aEventSinkHelpers)
                    {
                        m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                    }
                    Marshal.ReleaseComObject(m_ConnectionPoint);
                }
            }
            catch (Exception)
            {
            }
            finally
            { System.Threading.Monitor.Exit(this); }
        }
    }

    /// <summary>
    /// Class interface of the control: _DLinkConnectivityCluster plus its events; "new i2LinkConnectivityCluster()" creates i2LinkConnectivityClusterClass.
    /// </summary>
    [ComImport]
    [Guid("29C44EB6-28D6-4C95-8DEF-A666763F5B70")]
    [CoClass(typeof(i2LinkConnectivityClusterClass))]
    public interface i2LinkConnectivityCluster : _DLinkConnectivityCluster, _DLinkConnectivityClusterEvents_Event
    {
    }

    /// <summary>
    /// The .NET event side of _DLinkConnectivityClusterEvents, wired by the runtime through _DLinkConnectivityClusterEvents_EventProvider.
    /// </summary>
    [ComVisible(false)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComEventInterface(typeof(_DLinkConnectivityClusterEvents), typeof(_DLinkConnectivityClusterEvents_EventProvider))]
    public interface _DLinkConnectivityClusterEvents_Event
    {
        event _DLinkConnectivityClusterEvents_CommandStateChangeAfterEventHandler CommandStateChangeAfter;
    }

    internal sealed partial class _DLinkConnectivityClusterEvents_EventProvider
    {
        event _DLinkConnectivityClusterEvents_CommandStateChangeAfterEventHandler _DLinkConnectivityClusterEvents_Event.CommandStateChangeAfter
        {
            add { this.add_CommandStateChangeAfter(value); }
            remove { this.remove_CommandStateChangeAfter(value); }
        }

        ~_DLinkConnectivityClusterEvents_EventProvider()
        {
            this.Release();
        }

        /// <summary>
        /// Unadvises every sink still connected and releases the connection point; run by Dispose
        /// or, when Dispose was never called, by the finalizer.
        /// </summary>
        private void Release()
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint != null)
                {
                    foreach (_DLinkConnectivityClusterEvents_SinkHelper eventSink in m_aEventSinkHelpers)
                    {
                        m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                    }
                    Marshal.ReleaseComObject(m_ConnectionPoint);
                }
            }
            catch (Exception)
            {
            }
            finally
            { System.Threading.Monitor.Exit(this); }
        }
    }
}
