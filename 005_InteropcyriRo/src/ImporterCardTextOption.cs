/*
 * Lists five card text choices with values 0 to 4. The zero value, and so the default, is
 * CardTextValue.
 */
namespace Interop.cyriRo {
    using System;
    using System.Runtime.InteropServices;
    
    [Guid("29C44EF7-28D6-4C95-8DEF-A666763F5B70")]
    public enum ImporterCardTextOption {
        CardTextAllFields = 3,
        CardTextBlank = 2,
        CardTextField = 1,
        CardTextOtherFields = 4,
        CardTextValue = 0,
    }
}
