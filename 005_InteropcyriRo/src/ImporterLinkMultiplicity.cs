/*
 * Link multiplicity values: Single 0, Directed 1 and Multiple 2. Single is the default even though
 * it is declared last.
 */
namespace Interop.cyriRo {
    using System;
    using System.Runtime.InteropServices;
    
    [Guid("29C44EFF-28D6-4C95-8DEF-A666763F5B70")]
    public enum ImporterLinkMultiplicity {
        LinkMultiplicityDirected = 1,
        LinkMultiplicityMultiple = 2,
        LinkMultiplicitySingle = 0,
    }
}
