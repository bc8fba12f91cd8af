/*
 * Input sources: UseDefaultFile 0, which is the default, PromptForFile 1 and FromClipboard 2.
 */
namespace Interop.cyriRo {
    using System;
    using System.Runtime.InteropServices;
    
    [Guid("29C44EFC-28D6-4C95-8DEF-A666763F5B70")]
    public enum ImporterInputMode {
        InputModeFromClipboard = 2,
        InputModePromptForFile = 1,
        InputModeUseDefaultFile = 0,
    }
}
