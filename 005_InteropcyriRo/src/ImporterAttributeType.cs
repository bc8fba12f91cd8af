/*
 * Lists four attribute types, flag, number, text and time, with consecutive values 0 to 3.
 */
namespace Interop.cyriRo {
    using System;
    using System.Runtime.InteropServices;
    
    [Guid("29C44EF5-28D6-4C95-8DEF-A666763F5B70")]
    public enum ImporterAttributeType {
        AttributeTypeFlag = 0,
        AttributeTypeNumber = 1,
        AttributeTypeText = 2,
        AttributeTypeTime = 3,
    }
}
