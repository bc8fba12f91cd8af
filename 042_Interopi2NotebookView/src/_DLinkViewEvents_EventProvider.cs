/*
 * Connects .NET event subscriptions to a COM object's connection point. The constructor stores the
 * object as an IConnectionPointContainer. When no connection point is held, an add_ call runs Init
 * to look one up. Every add_ call then creates a new _DLinkViewEvents_SinkHelper, advises it, and
 * keeps it with its cookie in m_aEventSinkHelpers. Each remove_ call unadvises the first helper
 * with an equal delegate. Removing the last helper releases the connection point and resets both
 * fields, so a later add_ starts again with Init.
 */
namespace Interop.i2NotebookView
{
    using System.Runtime.InteropServices;
    using System.Collections;

    internal sealed partial class _DLinkViewEvents_EventProvider : _DLinkViewEvents_Event, System.IDisposable
    {
        /// <summary>
        /// Set by the constructor and never cleared. Init depends on it to find the connection
        /// point again after a release.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;

        /// <summary>
        /// Holds one sink per subscription across both events. It is null until the first add_ and
        /// again after the last remove_.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;

        /// <summary>
        /// Null means not connected, and the add_ methods test it to decide whether Init must run.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Called only from the add_ methods, and only while they hold the lock on this instance.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint pConnectionPoint = null;
            // The 16 bytes form the fixed identifier the container is asked for. If the lookup
            // fails, the exception leaves both fields unset and propagates out of the add_ call.
            System.Guid tmp_g = new System.Guid(new byte[16] {191, 78, 196, 41, 214, 40, 149, 76, 141, 239, 166, 102, 118, 63, 91, 112});
            this.m_ConnectionPointContainer.FindConnectionPoint(ref tmp_g, out pConnectionPoint);
            this.m_ConnectionPoint = ((System.Runtime.InteropServices.ComTypes.IConnectionPoint)(pConnectionPoint));
            // A fresh, empty list is made each time Init runs, which happens only when
            // m_ConnectionPoint is null.
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        public void add_ViewportAreaChangeAfter(_DLinkViewEvents_ViewportAreaChangeAfterEventHandler handler)
        {
            // Locking on the provider itself serializes every add_ and remove_ call for both
            // events, because they all share one connection point and one list.
            System.Object tmp_object = this;
            System.Threading.Monitor.Enter(tmp_object);

            try
            {
                if ((this.m_ConnectionPoint == null))
                {
                    this.Init();
                }

                // Every subscription gets its own sink, even a second handler on the same event,
                // so the COM source calls each advised sink separately.
                _DLinkViewEvents_SinkHelper helper = new _DLinkViewEvents_SinkHelper();
                int cookie = 0;
                // Advise gives the sink to the COM source and returns the cookie that Unadvise
                // needs later. The helper is stored only after Advise succeeds, so a failed Advise
                // leaves no entry in the list.
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_ViewportAreaChangeAfterDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                System.Threading.Monitor.Exit(tmp_object);
            }
        }
        
        /// <summary>
        /// Searches from the front and stops at the first sink whose delegate equals handler, so a
        /// handler added twice needs two removals. Removing a handler that was never added, or
        /// removing before any add_, does nothing.
        /// </summary>
        public void remove_ViewportAreaChangeAfter(_DLinkViewEvents_ViewportAreaChangeAfterEventHandler handler)
        {
            System.Object tmp_object = this;
            System.Threading.Monitor.Enter(tmp_object);

            try
            {
                if ((this.m_aEventSinkHelpers != null))
                {
                    // count is read once, and the break right after RemoveAt means the loop never
                    // indexes the shortened list.
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count))
                    {
                        for (
                        ; (index < count); 
                        index = (index + 1))
                        {
                            _DLinkViewEvents_SinkHelper helper = ((_DLinkViewEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            // Sinks made for the other event hold null here and are skipped,
                            // because each helper carries only the delegate it was created for.
                            if (((helper.m_ViewportAreaChangeAfterDelegate != null) 
                                        && (helper.m_ViewportAreaChangeAfterDelegate.Equals(handler) == true)))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                // count is the length before removal, so a value of 1 means the
                                // list is now empty. The connection point is released and both
                                // fields set to null, so the next add_ calls Init again.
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
            }
            finally
            {
                System.Threading.Monitor.Exit(tmp_object);
            }
        }
        
        /// <summary>
        /// Follows the same steps as add_ViewportAreaChangeAfter, but stores the delegate in the
        /// CommandStateChangeAfter slot.
        /// </summary>
        public void add_CommandStateChangeAfter(_DLinkViewEvents_CommandStateChangeAfterEventHandler handler)
        {
            System.Object tmp_object = this;
            System.Threading.Monitor.Enter(tmp_object);

            try
            {
                if ((this.m_ConnectionPoint == null))
                {
                    this.Init();
                }

                _DLinkViewEvents_SinkHelper helper = new _DLinkViewEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_CommandStateChangeAfterDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                System.Threading.Monitor.Exit(tmp_object);
            }
        }
        
        /// <summary>
        /// Mirrors remove_ViewportAreaChangeAfter but matches on the CommandStateChangeAfter
        /// delegate. The list is shared, so disconnecting happens only when this removal empties it
        /// for both events.
        /// </summary>
        public void remove_CommandStateChangeAfter(_DLinkViewEvents_CommandStateChangeAfterEventHandler handler)
        {
            System.Object tmp_object = this;
            System.Threading.Monitor.Enter(tmp_object);

            try
            {
                if ((this.m_aEventSinkHelpers != null))
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count))
                    {
                        for (
                        ; (index < count); 
                        index = (index + 1))
                        {
                            _DLinkViewEvents_SinkHelper helper = ((_DLinkViewEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((helper.m_CommandStateChangeAfterDelegate != null) 
                                        && (helper.m_CommandStateChangeAfterDelegate.Equals(handler) == true)))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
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
            }
            finally
            {
                System.Threading.Monitor.Exit(tmp_object);
            }
        }
        
        /// <summary>
        /// The cast throws InvalidCastException at once if container does not support
        /// IConnectionPointContainer. No connection is made until the first add_.
        /// </summary>
        public _DLinkViewEvents_EventProvider(object container)
        {
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(container));
        }
        
        /// <summary>
        /// Calls Release, then tells the runtime to skip any finalizer for this instance so the
        /// clean-up does not run twice.
        /// </summary>
        public void Dispose()
        {
            this.Release();
            System.GC.SuppressFinalize(this);
        }
    }
}
