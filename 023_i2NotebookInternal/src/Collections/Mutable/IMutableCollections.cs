using System;
using i2.Notebook.Internal.Models;

namespace i2.Notebook.Internal.Collections.Mutable
{
    /// <summary>
    /// Write sides of the model collections, each keyed by the IntPtr handle of its models.
    /// Batching calls reach the collection behind them; PaletteCollection also passes them on to
    /// its palettes.
    /// </summary>
    interface IMutableEndTypeCollection : IMutableKeyedCollection<IntPtr, EndTypeModel>, IBatchedNotification
    {
    }
    interface IMutableLinkTypeCollection : IMutableKeyedCollection<IntPtr, LinkTypeModel>, IBatchedNotification
    {
    }
    interface IMutableAttributeClassCollection : IMutableKeyedCollection<IntPtr, AttributeClassModel>, IBatchedNotification
    {
    }
    interface IMutableAttributeInstanceCollection : IMutableKeyedCollection<IntPtr, AttributeInstanceModel>, IBatchedNotification
    {
    }
    interface IMutablePaletteCollection : IMutableKeyedCollection<IntPtr, PaletteModel>, IBatchedNotification
    {
    }
    interface IMutableChartItemCollection : IMutableKeyedCollection<IntPtr, ChartItemModel>, IBatchedNotification
    {
    }
}
