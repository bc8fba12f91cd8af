/*
 * Internal writable view of an attribute class: name, creatability, semantic type and value Type,
 * plus its attribute instances, palettes and a read-only IntPtr class id.
 */
using System;
using i2.Notebook.Internal.Collections.Mutable;

namespace i2.Notebook.Internal.Models.Mutable
{
    interface IMutableAttributeClassModel
    {
        string Name { get; set; }
        Boolean Creatable { get; set; }
        String SemanticTypeName { get;set; }
        Guid SemanticTypeGuid { get; set; }
        Type ValueType { get; set; }
        IMutableAttributeInstanceCollection AttributeInstances { get; }
        IMutablePaletteCollection Palettes { get; }
        IntPtr ClassId { get; }
    }
}
