/*
 * Each value has two names, a Style form and a JunctionOption form, so Enum.ToString on 0, 1 or 2
 * may return either name.
 */
namespace Interop.cyriRo {
    using System;
    using System.Runtime.InteropServices;
    
    [Guid("29C44F52-28D6-4C95-8DEF-A666763F5B70")]
    public enum JunctionOption {
        StyleCustom = 2,
        StyleFromPrevious = 1,
        StyleFromTheme = 0,
        JunctionOptionCustom = 2,
        JunctionOptionFromPrevious = 1,
        JunctionOptionFromTheme = 0,
    }
}
