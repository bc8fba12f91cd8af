/*
 * Link label choices: Value 0, Field 1 and ConnectionCount 2. Zero, and so the default, is Value.
 */
namespace Interop.cyriRo {
    using System;
    using System.Runtime.InteropServices;
    
    [Guid("29C44EFE-28D6-4C95-8DEF-A666763F5B70")]
    public enum ImporterLinkLabelOption {
        LinkLabelConnectionCount = 2,
        LinkLabelField = 1,
        LinkLabelValue = 0,
    }
}
