/*
 * End type model that adds an Image property, fetching the picture from the chart model's image
 * service.
 */
using System.Drawing;
using i2.Notebook.Internal.Models.Mutable;

namespace i2.Notebook.Internal.Models
{
    public sealed class EndTypeModel : TypeModel,
        IMutableEndTypeModel,
        IRenderableAsImage
    {
        public EndTypeModel(IChartModel chartModel, System.IntPtr typeId)
            : base(chartModel, typeId)
        {
        }

        #region IRenderableAsImage Members

        public Image Image
        {
            get
            {
                // The as operator yields null when the chart model is null or lacks an image
                // service, and the getter then returns null instead of throwing.
                IImageServiceProvider imageProvider = ChartModel as IImageServiceProvider;
                if (imageProvider != null)
                {
                    return imageProvider.ImageService.GetImageForItem(this);
                }
                return null;
            }
        }

        #endregion
    }
}
