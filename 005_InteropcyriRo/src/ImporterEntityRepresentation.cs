/*
 * Lists seven entity representations with values 0 to 6, declared out of numeric order. Usual is
 * 0, so an uninitialised field holds Usual.
 */
namespace Interop.cyriRo {
    using System;
    using System.Runtime.InteropServices;
    
    [Guid("29C44EFA-28D6-4C95-8DEF-A666763F5B70")]
    public enum ImporterEntityRepresentation {
        EntityRepresentationBox = 4,
        EntityRepresentationCircle = 2,
        EntityRepresentationEvent = 5,
        EntityRepresentationIcon = 1,
        EntityRepresentationTextBlock = 3,
        EntityRepresentationTheme = 6,
        EntityRepresentationUsual = 0,
    }
}
