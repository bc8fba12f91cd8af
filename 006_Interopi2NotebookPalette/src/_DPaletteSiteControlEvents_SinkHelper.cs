/*
 * Holds the connection cookie for one event sink registered with the palette control.
 */
using System.Runtime.InteropServices;

namespace Interop.i2NotebookPalette {
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class _DPaletteSiteControlEvents_SinkHelper : _DPaletteSiteControlEvents {
        /// <summary>
        /// Read by the provider's Release and passed to Unadvise.
        /// </summary>
        public int m_dwCookie;

        internal _DPaletteSiteControlEvents_SinkHelper() {
            m_dwCookie = 0;
        }
    }
}
