using System;
using System.Drawing;
using System.Runtime.InteropServices;

using i2.Notebook.Internal;
using i2.Notebook.Internal.Models;
using i2.Notebook.Internal.Models.Editable;
using Interop.cyriRo;

/// <summary>
/// Implements chart-specific image logic that is used to generate images associated with palette details.
/// </summary>
class ChartImageService : ImageService
{
    /// <summary>
    /// Initializes a new instance of the ImageService class.
    /// </summary>
    public ChartImageService() : base()
    {
    }

    /// <summary>
    /// Gets an image for a given palette item.
    /// </summary>
    /// <param name="item">A palette detail item.</param>
    /// <returns>An image rendering of the palette item</returns>
    public override Image GetImageForItem(AttributeClassModel item)
    {
        if (item == null)
            return null;

        // A null reference yields no image.
        LNAttributeClass attributeClass = ChartObject(item) as LNAttributeClass;
        if (attributeClass != null)
        {
            return RenderToImage(attributeClass[BackColour]);
        }
        return null;
    }

    /// <summary>
    /// Gets the image of an end: the picture of its type. An end without a type, a label, has none.
    /// </summary>
    public override Image GetImageForItem(EndModel item)
    {
        if (item == null)
            return null;

        return GetImageForItem(item.Type as EndTypeModel);
    }

    /// <summary>
    /// Gets the image of an end type: its icon.
    /// </summary>
    public override Image GetImageForItem(EndTypeModel item)
    {
        if (item == null)
            return null;

        LNEntityType entityType = ChartObject(item) as LNEntityType;
        if (entityType != null)
        {
            return RenderToImage(entityType[BackColour]);
        }
        return null;
    }

    // Pictures are drawn on magenta, the colour the image lists make transparent.
    private static readonly int BackColour = ColorTranslator.ToWin32(Color.Magenta);

    /// <summary>
    /// The chart object a palette model stands for: its unsafe reference is the address of a
    /// handle to it (see ChartModel.Reference).
    /// </summary>
    private static object ChartObject(object item)
    {
        IntPtr reference = ((IUnsafeInterface)item).UnsafeReference;
        return reference == IntPtr.Zero ? null : GCHandle.FromIntPtr(reference).Target;
    }

    /// <summary>
    /// Copies a picture of the chart engine, an OLE picture, into an image of its own.
    /// </summary>
    private static Image RenderToImage(object picture)
    {
        Image image = AxHostHelper.GetPicture((stdole.IPicture)picture);
        return image != null ? new Bitmap(image) : null;
    }
}
