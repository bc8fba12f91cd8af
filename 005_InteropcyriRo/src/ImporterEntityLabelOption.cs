/*
 * Three entity label choices: Value 0, Field 1 and SameAsIdentity 2. The default is Value.
 */
namespace Interop.cyriRo {
    using System;
    using System.Runtime.InteropServices;
    
    [Guid("29C44EF9-28D6-4C95-8DEF-A666763F5B70")]
    public enum ImporterEntityLabelOption {
        EntityLabelField = 1,
        EntityLabelSameAsIdentity = 2,
        EntityLabelValue = 0,
    }
}
