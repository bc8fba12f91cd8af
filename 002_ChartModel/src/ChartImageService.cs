using System.Drawing;

using i2.Notebook.Internal;
using i2.Notebook.Internal.Models;
using i2.Notebook.Internal.Models.Editable;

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

        unsafe
        {
            // A null native reference yields no image.
            NB_AttributeClass* attributeClass = (NB_AttributeClass*)((IUnsafeInterface)item).UnsafeReference;
            if (attributeClass != null)
            {
                // The image pointer is read at a fixed byte offset, so this depends on the native
                // attribute class layout staying the same.
                WLV_Image* attributeImage = *(WLV_Image**)((byte*)attributeClass + 196);
                return RenderToImage(attributeImage);
            }
        }
        return null;
    }
}
