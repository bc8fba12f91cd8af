/*
 * Image lookup plumbing: a chart model that implements the internal IImageServiceProvider hands
 * out an ImageService, which renders end, end type and attribute class models.
 */
using System.Drawing;
using i2.Notebook.Internal.Models;
using System.Windows.Forms;

namespace i2.Notebook.Internal
{
    public delegate void GetChartModelHandler(IChartModel chartModelProvider);
    interface IImageServiceProvider
    {
        ImageService ImageService { get; }
    }
    public interface IRenderableAsImage
    {
        Image Image { get; }
    }
    abstract class ImageService
    {
        /// <summary>
        /// Overloads are picked by the argument's static type at compile time.
        /// </summary>
        public abstract Image GetImageForItem(EndModel item);
        public abstract Image GetImageForItem(EndTypeModel item);
        public abstract Image GetImageForItem(AttributeClassModel item);
    }
}
