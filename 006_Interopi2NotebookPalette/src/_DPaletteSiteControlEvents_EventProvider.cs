/*
 * Connects managed code to the palette control's event connection point. The constructor keeps the
 * source's IConnectionPointContainer, Init looks up the connection point and creates the sink
 * list, and Release unadvises each listed sink's cookie and releases the point. Dispose and the
 * finalizer both end in Release.
 */
using System;
using System.Collections;
using System.Runtime.InteropServices.ComTypes;

namespace Interop.i2NotebookPalette {

    internal sealed partial class _DPaletteSiteControlEvents_EventProvider : _DPaletteSiteControlEvents_Event, IDisposable {
        private IConnectionPointContainer m_ConnectionPointContainer;
        private ArrayList m_aEventSinkHelpers;
        private IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// The cast throws InvalidCastException when the source does not implement
        /// IConnectionPointContainer.
        /// </summary>
        public _DPaletteSiteControlEvents_EventProvider(object eventSource) {
            m_ConnectionPointContainer = (IConnectionPointContainer)eventSource;
        }

        public void Dispose() {
            Release();
            // Release has already run, so the finalizer is suppressed to avoid a second pass.
            System.GC.SuppressFinalize(this);
        }

        ~_DPaletteSiteControlEvents_EventProvider() {
            Release();
        }

        /// <summary>
        /// Unadvises every sink still connected and releases the connection point.
        /// </summary>
        private void Release() {
            System.Threading.Monitor.Enter(this);
            try {
                // Null until Init runs, so disposing a provider that was never initialized does
                // nothing.
                if (m_ConnectionPoint != null) {
                    foreach (_DPaletteSiteControlEvents_SinkHelper sinkHelper in m_aEventSinkHelpers) {
                        m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                    }
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                }
            }
            catch (Exception) {
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }

        private void Init() {
            IConnectionPoint pCP = null;

            // The outgoing interface ID passed to FindConnectionPoint.
            Guid iid = new Guid(new byte[] {
                0xC1, 0x4E, 0xC4, 0x29, 0xD6, 0x28, 0x95, 0x4C, 0x8D, 0xEF, 0xA6, 0x66,
                0x76, 0x3F, 0x5B, 0x70
            });

            m_ConnectionPointContainer.FindConnectionPoint(ref iid, out pCP);

            m_ConnectionPoint = pCP;

            m_aEventSinkHelpers = new ArrayList();
        }
    }
}
