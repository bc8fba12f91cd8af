/*
 * Keeps small 16-pixel image lists for a chart model's entity and link types, and answers which
 * image list, index or image belongs to a given model item. Assigning ChartModel builds both lists
 * and subscribes to the palette's collection-changed events, so each list is rebuilt when its
 * types change. End types and attributes mostly defer to the chart model's own images, while link
 * types use colour blocks keyed by the colour's string form. With no model set, the lookups return
 * null or -1.
 */
using System.Drawing;
using System.Windows.Forms;
using i2.Notebook.Internal.Collections;
using i2.Notebook.Internal.Models;

namespace i2.Notebook.Support
{
    /// <summary>
    /// Seems to be required solely for 8.0.1 compatibility
    /// </summary>
    [System.Obsolete("Only included for 8.0.1 compatibility, do not use")]
    public sealed class ImageListManager
    {
        public ImageListManager()
        {
            // Both lists hold 16x16 images at 32-bit depth; an image added at another size is
            // scaled to this size by the ImageList.
            mEntitySmallImageList = new ImageList();
            mEntitySmallImageList.ImageSize = new Size(SmallImageSize, SmallImageSize);
            mEntitySmallImageList.ColorDepth = ColorDepth.Depth32Bit;

            mLinkSmallImageList = new ImageList();
            mLinkSmallImageList.ImageSize = new Size(SmallImageSize, SmallImageSize);
            mLinkSmallImageList.ColorDepth = ColorDepth.Depth32Bit;
        }

        private const int SmallImageSize = 16;

        private IChartModel mChartModel;
        private ImageList mEntitySmallImageList;
        private ImageList mLinkSmallImageList;

        #region Public properties

        public IChartModel ChartModel
        {
            set
            {
                // Handlers are detached from the previous model before the swap, so changes in a
                // model no longer assigned do not rebuild these lists. Assigning null only
                // detaches and leaves the lists' current contents in place.
                if (mChartModel != null)
                {
                    mChartModel.Palette.LinkTypes.CollectionChanged -= LinkTypesCollectionChanged;
                    mChartModel.Palette.EndTypes.CollectionChanged -= EndTypesCollectionChanged;
                }

                mChartModel = value;

                if (mChartModel != null)
                {
                    BuildLinksImageList();
                    BuildEntitySmallImageList();

                    mChartModel.Palette.LinkTypes.CollectionChanged += LinkTypesCollectionChanged;
                    mChartModel.Palette.EndTypes.CollectionChanged += EndTypesCollectionChanged;
                }
            }
        }

        #endregion

        #region Event handlers

        private void EndTypesCollectionChanged(object sender, CollectionChangedEventArgs<EndTypeModel> e)
        {
            BuildEntitySmallImageList();
        }

        private void LinkTypesCollectionChanged(object sender, CollectionChangedEventArgs<LinkTypeModel> e)
        {
            BuildLinksImageList();
        }

        #endregion

        #region Methods

        public void BuildEntitySmallImageList()
        {
            // Cleared first and refilled in the large list's order, so position i here always
            // holds the small form of large image i.
            mEntitySmallImageList.Images.Clear();

            if (mChartModel != null)
            {
                for (int imageIndex = 0; imageIndex < mChartModel.Images.LargeImageList.Images.Count; imageIndex++)
                {
                    Image img = mChartModel.Images.LargeImageList.Images[imageIndex];
                    // A missing large image gets a blank bitmap rather than being skipped, which
                    // keeps positions aligned: the index from the chart model's
                    // GetImageIndexForItem is used against this list as well.
                    if (img == null)
                        img = new Bitmap(SmallImageSize, SmallImageSize);

                    mEntitySmallImageList.Images.Add(
                        GraphicHelpers.GetResizedImageAsBitmap(img, SmallImageSize, SmallImageSize, true)
                    );
                }
            }
        }

        public void BuildLinksImageList()
        {
            // Unlike the entity list, this list is never cleared. Only colours without an entry
            // are added, so link types sharing a colour share one image, and colours no longer in
            // the palette keep theirs.
            if (mChartModel != null)
            {
                foreach (LinkTypeModel linkType in mChartModel.Palette.LinkTypes)
                {
                    if (!mLinkSmallImageList.Images.Keys.Contains(linkType.Colour.ToString()))
                    {
                        // Each entry is a 16x16 image holding an 11x11 colour block (16 - 5),
                        // stored under the colour's string form.
                        mLinkSmallImageList.Images.Add(
                            linkType.Colour.ToString(),
                            GraphicHelpers.GetColourBlock(
                            linkType.Colour,
                            new Size(SmallImageSize, SmallImageSize),
                            new Size(SmallImageSize - 5, SmallImageSize - 5))
                        );
                    }
                }
            }
        }

        /// <summary>
        /// Link types get the link list for both large and small requests, since only one size of
        /// colour block exists. Without a model, or for a type matching no case, the result is
        /// null; a null type throws only when a model is set, because type.Equals is then called.
        /// </summary>
        public ImageList GetLargeImageList(System.Type type)
        {
            ImageList imageList = null;

            if (mChartModel != null)
            {
                if (type.Equals(typeof(EndTypeModel)))
                {
                    imageList = mChartModel.Images.LargeImageList;
                }
                else if (type.Equals(typeof(LinkTypeModel)))
                {
                    imageList = mLinkSmallImageList;
                }
                else if (type.Equals(typeof(AttributeClassModel)) ||
                    type.Equals(typeof(AttributeInstanceModel)))
                {
                    imageList = mChartModel.Images.AttributeImageList;
                }
            }

            return imageList;
        }

        public ImageList GetSmallImageList(System.Type type)
        {
            ImageList imageList = null;

            if (mChartModel != null)
            {
                if (type.Equals(typeof(EndTypeModel)))
                {
                    imageList = mEntitySmallImageList;
                }
                else if (type.Equals(typeof(LinkTypeModel)))
                {
                    imageList = mLinkSmallImageList;
                }
                else if (type.Equals(typeof(AttributeClassModel)) ||
                    type.Equals(typeof(AttributeInstanceModel)))
                {
                    imageList = mChartModel.Images.AttributeImageList;
                }
            }

            return imageList;
        }

        /// <summary>
        /// The index refers to the list that GetSmallImageList or GetLargeImageList returns for the
        /// same item type. For a link type, IndexOfKey gives -1 when its colour has no entry; -1 is
        /// also returned with no model or an unsupported item.
        /// </summary>
        public int GetImageIndexForItem(object item)
        {
            int imageIndex = -1;

            if (mChartModel != null)
            {
                if (item is EndTypeModel)
                {
                    imageIndex = mChartModel.Images.GetImageIndexForItem(item);
                }
                else if (item is LinkTypeModel)
                {
                    LinkTypeModel linkType = item as LinkTypeModel;
                    imageIndex = mLinkSmallImageList.Images.IndexOfKey(linkType.Colour.ToString());
                }
                else if (item is AttributeClassModel ||
                    item is AttributeInstanceModel)
                {
                    imageIndex = mChartModel.Images.GetImageIndexForItem(item);
                }
            }

            return imageIndex;
        }

        /// <summary>
        /// Null without a model or for an unsupported item. A link type's image is looked up by the
        /// same colour key that BuildLinksImageList uses when adding it.
        /// </summary>
        public Image GetImageForItem(object item)
        {
            Image itemImage = null;

            if (mChartModel != null)
            {
                if (item is EndTypeModel)
                {
                    itemImage = mChartModel.Images.GetImageForItem(item);
                }
                else if (item is LinkTypeModel)
                {
                    LinkTypeModel linkType = item as LinkTypeModel;
                    itemImage = mLinkSmallImageList.Images[linkType.Colour.ToString()];
                }
                else if (item is AttributeClassModel ||
                    item is AttributeInstanceModel)
                {
                    itemImage = mChartModel.Images.GetImageForItem(item);
                }
            }

            return itemImage;
        }

        #endregion
    }
}
