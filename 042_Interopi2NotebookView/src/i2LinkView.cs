namespace Interop.i2NotebookView
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Class interface of the view control: _DLinkView plus its events, so that "new i2LinkView()"
    /// creates i2LinkViewClass.
    /// </summary>
    [ComImport]
    [Guid("29C44EBE-28D6-4C95-8DEF-A666763F5B70")]
    [CoClass(typeof(i2LinkViewClass))]
    public interface i2LinkView : _DLinkView, _DLinkViewEvents_Event
    {
    }

    /// <summary>
    /// The .NET event side of _DLinkViewEvents; the runtime wires it through the event provider.
    /// </summary>
    [ComVisible(false)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComEventInterface(typeof(_DLinkViewEvents), typeof(_DLinkViewEvents_EventProvider))]
    public interface _DLinkViewEvents_Event
    {
        event _DLinkViewEvents_ViewportAreaChangeAfterEventHandler ViewportAreaChangeAfter;
        event _DLinkViewEvents_CommandStateChangeAfterEventHandler CommandStateChangeAfter;
    }

    public partial class i2LinkViewClass
    {
        public virtual extern event _DLinkViewEvents_ViewportAreaChangeAfterEventHandler ViewportAreaChangeAfter;
        public virtual extern event _DLinkViewEvents_CommandStateChangeAfterEventHandler CommandStateChangeAfter;
    }

    internal sealed partial class _DLinkViewEvents_EventProvider
    {
        event _DLinkViewEvents_ViewportAreaChangeAfterEventHandler _DLinkViewEvents_Event.ViewportAreaChangeAfter
        {
            add { this.add_ViewportAreaChangeAfter(value); }
            remove { this.remove_ViewportAreaChangeAfter(value); }
        }

        event _DLinkViewEvents_CommandStateChangeAfterEventHandler _DLinkViewEvents_Event.CommandStateChangeAfter
        {
            add { this.add_CommandStateChangeAfter(value); }
            remove { this.remove_CommandStateChangeAfter(value); }
        }

        ~_DLinkViewEvents_EventProvider()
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
                if (this.m_ConnectionPoint != null)
                {
                    foreach (_DLinkViewEvents_SinkHelper sinkHelper in this.m_aEventSinkHelpers)
                    {
                        this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                    }
                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                }
            }
            catch (Exception)
            {
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
    }
}
