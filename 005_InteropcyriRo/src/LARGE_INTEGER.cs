/*
 * Holds a single 64-bit QuadPart, eight bytes laid out sequentially for interop.
 */
namespace Interop.cyriRo {
    using System.Runtime.InteropServices;
    
    [StructLayout(LayoutKind.Sequential, Pack=8)]
    public struct LARGE_INTEGER {
        public long QuadPart;
    }
}
