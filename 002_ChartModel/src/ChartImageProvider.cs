using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

using i2.Notebook.Internal;
using i2.Notebook.Internal.Models;

/// <summary>
/// Represents an Image Provider that caches the images used by a chart to avoid creating then for every cell
/// since grid rendering is very performance sensitive.
/// </summary>
class ChartImageProvider : ImageProvider, IDisposable
{
    private ImageList m_endImageList;
    private ImageList m_attributeImageList;
    
    private PaletteModel m_basePalette;
    private ImageService m_imageService;

    // For items where the catch is based on an index value, this table stores the mapping between the items and their corresponding index.
    private Dictionary<object, int> m_itemToIndex;

    /// <summary>
    /// Initializes a new instance of the ChartImageProvider class.
    /// </summary>
    /// <param name="basePalette">Current chart's palette.</param>
    /// <param name="imageService">A chart-specific image service object.</param>
    public ChartImageProvider(PaletteModel basePalette, ImageService imageService) : base()
    {
        m_imageService = imageService;
        m_basePalette = basePalette;
    }

    // Initiates an image refresh by resetting any cached images.
    private void NotifyPaletteChanged()
    {
        ResetImageLists();
    }

    /// <summary>
    /// Get image for a given palette item.
    /// </summary>
    /// <param name="item">A palette item.</param>
    /// <returns>A Image object, or null if item is not recognized.</returns>
    public override Image GetImageForItem(object item)
    {
        Image image = null;
        ImageList imageList = null;

        // A null item throws here, because Dictionary keys cannot be null. Items that are not
        // ends, end types or attribute classes get no image and are never cached, so each call
        // looks them up again.
        if (!ItemToIndex.ContainsKey(item))
        {
            // For end, we use the large end image list.
            EndModel endModel = item as EndModel;
            if (endModel != null)
            {
                image = m_imageService.GetImageForItem(endModel);
                // The first access builds and precaches the whole end list, which calls back into
                // this method once for each palette end type.
                imageList = LargeImageList;
            }

            // For end type, we use the large end image list.
            EndTypeModel endTypeModel = item as EndTypeModel;
            if (endTypeModel != null)
            {
                image = m_imageService.GetImageForItem(endTypeModel);
                imageList = LargeImageList;
            }                    

            // For attributes, we use the attribute image list.
            AttributeClassModel attributeModel = item as AttributeClassModel;
            if (attributeModel != null)
            {
                image = m_imageService.GetImageForItem(attributeModel);
                imageList = AttributeImageList;
            }

            // Store the image and index it.
            if (image != null)
            {
                // Pixels in Magenta are drawn transparent. The returned index is only meaningful
                // in the list it was added to.
                int theIndex = imageList.Images.Add(image, Color.Magenta);
                ItemToIndex[item] = theIndex;
            }
        }
        else
        {
            // Return the image we've already cached
            if (item.GetType() == typeof(AttributeClassModel))
            {
                return AttributeImageList.Images[ItemToIndex[item]];
            }
            else
            {
                return LargeImageList.Images[ItemToIndex[item]];
            }
        }

        return image;
    }

    /// <summary>
    /// Get image index for a given palette item.
    /// Useful for returning the index of images added to an image list other than LargeImageList or SmallImageList.
    /// </summary>
    /// <param name="item">A palette item.</param>
    /// <returns>An int contianing the index of the palette item, or -1 if item is not recognized.</returns>
    public override int GetImageIndexForItem(object item)
    {
        // The null check is needed because Dictionary.ContainsKey throws on a null key.
        if (item != null && ItemToIndex.ContainsKey(item))
        {
            return ItemToIndex[item];
        }
        return -1;
    }

    /// <summary>
    /// Gets a reference to an ImageList of end images
    /// </summary>
    public override ImageList LargeImageList
    {
        get
        {
            if (m_endImageList == null)
            {
                PrecacheEndImages();
            }

            return m_endImageList;
        }
    }

    /// <summary>
    /// Gets a reference to an ImageList of attribute images
    /// </summary>
    public override ImageList AttributeImageList
    {
        get
        {
            if (m_attributeImageList == null)
            {
                PrecacheAttributeImages();
            }

            return m_attributeImageList;
        }
    }

    /// <summary>
    /// Create an ImageList of all end images in the chart's palette.
    /// </summary>
    public void PrecacheEndImages()
    {
        // The field is assigned before the loop so that calls back into GetImageForItem find a
        // list and do not precache again.
        m_endImageList = new ImageList();
        // Every added image is scaled to 32x32.
        m_endImageList.ImageSize = new Size(32, 32);

        foreach (EndTypeModel endType in m_basePalette.EndTypes)
        {
            GetImageForItem(endType);
        }

        // Reading Handle creates the native list now rather than at the first draw.
        IntPtr handle = m_endImageList.Handle; // Needed to force the image list to be created
    }

    /// <summary>
    /// Create an ImageList of all attribute images in the chart's palette.
    /// </summary>
    public void PrecacheAttributeImages()
    {
        m_attributeImageList = new ImageList();
        // Attribute icons are scaled to 12x8.
        m_attributeImageList.ImageSize = new Size(12, 8);

        foreach (AttributeClassModel attribute in m_basePalette.AttributeClasses)
        {
            GetImageForItem(attribute);
        }

        IntPtr handle = m_attributeImageList.Handle; // Needed to force the image list to be created         
    }

    /// <summary>
    /// Reset all cached image lists.
    /// Typically used when the chart's palette is updated.
    /// </summary>
    public void ResetImageLists()
    {
        // The lists and the index map are cleared together, because the indices refer to positions
        // in these lists. The next getter access rebuilds them.
        if (m_endImageList != null)
        {
            m_endImageList.Dispose();
            m_endImageList = null;
        }

        if (m_attributeImageList != null)
        {
            m_attributeImageList.Dispose();
            m_attributeImageList = null;

        }

        if (m_itemToIndex != null)
        {
            IDisposable disposable = m_itemToIndex as IDisposable;
            if (disposable != null)
            {
                disposable.Dispose();
            }

            m_itemToIndex = null;
        }
    }

    /// <summary>
    /// Gets a Dictionary that maps a palette item to its corresponding index in the appropriate image list.
    /// </summary>
    private Dictionary<object, int> ItemToIndex
    {
        get
        {
            if (m_itemToIndex == null)
            {
                m_itemToIndex = new Dictionary<object, int>();
            }

            return m_itemToIndex;
        }
    }

    /// <summary>
    /// Dispose native resources.
    /// </summary>
    /// <param name="disposing"></param>
    protected virtual void Dispose(bool disposing)
    {
        // The class has no finalizer, so only the disposing path has any work to do.
        if (disposing)
        {
            NotifyPaletteChanged();
        }
    }

    public void Dispose()
    {
        // Do not change this code. Put cleanup code in Dispose(bool disposing) above.
        Dispose(true);
        GC.SuppressFinalize(this);
    }        
}
