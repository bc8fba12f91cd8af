/*
 * Two entity key choices: Value is 0 and is therefore the default, and Field is 1.
 */
namespace Interop.cyriRo {
    using System;
    using System.Runtime.InteropServices;
    
    [Guid("29C44EF8-28D6-4C95-8DEF-A666763F5B70")]
    public enum ImporterEntityKeyOption {
        EntityKeyField = 1,
        EntityKeyValue = 0,
    }
}
