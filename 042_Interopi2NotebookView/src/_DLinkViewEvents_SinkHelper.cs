/*
 * Receives callbacks from the COM event source and passes each one to the delegate stored for that
 * event. A single helper serves the one subscription that _DLinkViewEvents_EventProvider created
 * it for.
 */
namespace Interop.i2NotebookView
{
    /// <summary>
    /// ClassInterfaceType.None means COM sees this object only through _DLinkViewEvents, the
    /// interface the event source calls.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)))]
    public sealed class _DLinkViewEvents_SinkHelper : _DLinkViewEvents
    {
        public _DLinkViewEvents_ViewportAreaChangeAfterEventHandler m_ViewportAreaChangeAfterDelegate;
        
        public _DLinkViewEvents_CommandStateChangeAfterEventHandler m_CommandStateChangeAfterDelegate;
        
        /// <summary>
        /// Holds the cookie returned by Advise, so that the provider can Unadvise this exact sink.
        /// </summary>
        public int m_dwCookie;
        
        public void ViewportAreaChangeAfter()
        {
            // A helper created for the other event holds null here, so the callback is ignored.
            if ((this.m_ViewportAreaChangeAfterDelegate != null))
            {
                this.m_ViewportAreaChangeAfterDelegate();
            }
        }
        
        public void CommandStateChangeAfter(int a, int b)
        {
            if ((this.m_CommandStateChangeAfterDelegate != null))
            {
                this.m_CommandStateChangeAfterDelegate(a, b);
            }
        }
        
        /// <summary>
        /// The constructor is internal, so only code in this assembly, such as the provider, can
        /// create sinks. The delegates start null until the provider sets one.
        /// </summary>
        internal _DLinkViewEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_ViewportAreaChangeAfterDelegate = null;
            this.m_CommandStateChangeAfterDelegate = null;
        }
    }
}
