/*
 * Chooses value 0, field 1 or blank 2. The zero default is GeneralValueOption.
 */
namespace Interop.cyriRo {
    using System;
    using System.Runtime.InteropServices;
    
    [Guid("29C44F9C-28D6-4C95-8DEF-A666763F5B70")]
    public enum ImporterValueFieldOrBlankOption {
        GeneralBlankOption = 2,
        GeneralFieldOption = 1,
        GeneralValueOption = 0,
    }
}
