/*
 * Case translation choices: None 0, Upper 1 and Lower 2. The zero default means no translation.
 */
namespace Interop.cyriRo {
    using System;
    using System.Runtime.InteropServices;
    
    [Guid("29C44EFB-28D6-4C95-8DEF-A666763F5B70")]
    public enum ImporterIdentityCaseTranslation {
        CaseTranslationLower = 2,
        CaseTranslationNone = 0,
        CaseTranslationUpper = 1,
    }
}
