/*
 * Four junction kinds with values 0 to 3. JunctionAtLeftMost is 0 and so is the default.
 */
namespace Interop.cyriRo {
    using System;
    using System.Runtime.InteropServices;
    
    [Guid("29C44F53-28D6-4C95-8DEF-A666763F5B70")]
    public enum JunctionType {
        JunctionAtLeftMost = 0,
        JunctionConnection = 2,
        JunctionLink = 3,
        JunctionThemeIcon = 1,
    }
}
