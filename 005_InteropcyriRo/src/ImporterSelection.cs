/*
 * default(ImporterSelection) is Add, not None, because Add has the value 0 here.
 */
namespace Interop.cyriRo {
    using System;
    using System.Runtime.InteropServices;
    
    [Guid("29C44F9B-28D6-4C95-8DEF-A666763F5B70")]
    public enum ImporterSelection {
        ImporterSelectionAdd = 0,
        ImporterSelectionNone = 1,
        ImporterSelectionReplace = 2,
    }
}
