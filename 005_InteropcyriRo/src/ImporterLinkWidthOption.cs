/*
 * Link width choices: Value 0, Field 1, Linear 2 and Logarithmic 3. Zero, the default, is Value.
 */
namespace Interop.cyriRo {
    using System;
    using System.Runtime.InteropServices;
    
    [Guid("29C44F00-28D6-4C95-8DEF-A666763F5B70")]
    public enum ImporterLinkWidthOption {
        LinkWidthField = 1,
        LinkWidthLinear = 2,
        LinkWidthLogarithmic = 3,
        LinkWidthValue = 0,
    }
}
