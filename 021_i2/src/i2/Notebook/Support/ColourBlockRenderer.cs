/*
 * Supplies a solid colour swatch of a fixed size as an image.
 */
using System.Drawing;
using i2.Notebook.Internal;
using i2.Notebook.Internal.Models;

namespace i2.Notebook.Support
{
    public class ColourBlockRenderer : IRenderableAsImage
    {
        #region Fields
        private Color mColour;
        private Size mBlockSize;
        #endregion

        #region Constructors
        public ColourBlockRenderer(Color colour, Size blockSize)
        {
            mColour = colour;
            mBlockSize = blockSize;
        }

        #endregion

        #region IRenderableAsImage Members

        public Image Image
        {
            // Asks GraphicHelpers.GetColourBlock on every read, so nothing is cached here.
            get { return GraphicHelpers.GetColourBlock(mColour, mBlockSize); }
        }

        #endregion
    }
}
