/*
 * Both is 3, which equals ToDestination 1 plus ToSource 2, though the enum carries no Flags
 * attribute.
 */
namespace Interop.cyriRo {
    using System;
    using System.Runtime.InteropServices;
    
    [Guid("29C44EFD-28D6-4C95-8DEF-A666763F5B70")]
    public enum ImporterLinkDirection {
        LinkDirectionBoth = 3,
        LinkDirectionNone = 0,
        LinkDirectionToDestination = 1,
        LinkDirectionToSource = 2,
    }
}
