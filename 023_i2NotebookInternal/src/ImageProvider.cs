/*
 * Abstract source of images and image indexes for arbitrary items, plus two ImageLists. It is
 * marked obsolete in favour of the Image properties on model objects.
 */
using System;
using System.Drawing;
using i2.Notebook.Internal.Models;
using System.Windows.Forms;

namespace i2.Notebook.Internal
{
    [Obsolete("This interface is obsolete. Use the Image properties on relevent Model objects instead.")]
    public abstract class ImageProvider
    {
        public abstract Image GetImageForItem(object item);
        public abstract int GetImageIndexForItem(object item);
        public abstract ImageList LargeImageList { get; }
        public abstract ImageList AttributeImageList { get; }
    }
}
