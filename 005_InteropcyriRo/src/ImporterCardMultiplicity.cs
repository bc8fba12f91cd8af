/*
 * The members are declared out of order, but None is 0, so default(ImporterCardMultiplicity) is
 * None.
 */
namespace Interop.cyriRo {
    using System;
    using System.Runtime.InteropServices;
    
    [Guid("29C44EF6-28D6-4C95-8DEF-A666763F5B70")]
    public enum ImporterCardMultiplicity {
        CardMultiplicityMany = 2,
        CardMultiplicityNone = 0,
        CardMultiplicityOne = 1,
    }
}
