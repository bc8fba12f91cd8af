/*
 * Internal writable palette: a settable name, its end type, link type, attribute class and
 * attribute instance collections, and a read-only IntPtr id.
 */
using System;
using i2.Notebook.Internal.Collections.Mutable;
using i2.Notebook.Internal.Collections;

namespace i2.Notebook.Internal.Models.Mutable
{
    interface IMutablePaletteModel
    {
        string Name { get; set; }
        IMutableEndTypeCollection EndTypes { get; }
        IMutableLinkTypeCollection LinkTypes { get; }
        IMutableAttributeClassCollection AttributeClasses { get; }
        IMutableAttributeInstanceCollection AttributeInstances { get; }
        IntPtr PaletteId { get; }
    }
}
