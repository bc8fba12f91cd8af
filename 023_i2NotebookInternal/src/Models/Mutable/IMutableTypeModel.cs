/*
 * Internal writable type: name, semantic type, its chart items and palettes, and a fixed IntPtr
 * id.
 */
using System;
using i2.Notebook.Internal.Collections.Mutable;

namespace i2.Notebook.Internal.Models.Mutable
{
    interface IMutableTypeModel
    {
        string Name { get; set; }
        string SemanticTypeName { get; set; }
        Guid SemanticTypeGuid { get; set; }
        IMutableChartItemCollection ChartItems { get;}
        IMutablePaletteCollection Palettes { get;}
        IntPtr TypeId { get; }
    }
}
