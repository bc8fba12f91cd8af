namespace Interop.i2DateTimeControl
{
    using System;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Class interface of the picker control: its dispatch interface plus its events, so that
    /// "new i2DateTimePicker()" creates i2DateTimePickerClass.
    /// </summary>
    [ComImport()]
    [Guid("29C44F35-28D6-4C95-8DEF-A666763F5B70")]
    [CoClass(typeof(i2DateTimePickerClass))]
    public interface i2DateTimePicker : _DateTime, _DateTimeEvents_Event
    {
    }

    /// <summary>
    /// The .NET event side of _DateTimeEvents; the runtime wires it through the event provider.
    /// </summary>
    [ComVisible(false)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComEventInterface(typeof(_DateTimeEvents), typeof(_DateTimeEvents_EventProvider))]
    public interface _DateTimeEvents_Event
    {
        event _DateTimeEvents_DateTimeChangedEventHandler DateTimeChanged;
    }

    internal sealed partial class _DateTimeEvents_EventProvider
    {
        event _DateTimeEvents_DateTimeChangedEventHandler _DateTimeEvents_Event.DateTimeChanged
        {
            add { this.add_DateTimeChanged(value); }
            remove { this.remove_DateTimeChanged(value); }
        }

        ~_DateTimeEvents_EventProvider()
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
                    foreach (_DateTimeEvents_SinkHelper sinkHelper in this.m_aEventSinkHelpers)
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
