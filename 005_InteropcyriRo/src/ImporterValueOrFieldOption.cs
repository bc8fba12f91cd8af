/*
 * Two-way choice between ValueOption 0 and FieldOption 1. Zero is the default.
 */
namespace Interop.cyriRo {
    using System;
    using System.Runtime.InteropServices;
    
    [Guid("29C44F01-28D6-4C95-8DEF-A666763F5B70")]
    public enum ImporterValueOrFieldOption {
        FieldOption = 1,
        ValueOption = 0,
    }
}
