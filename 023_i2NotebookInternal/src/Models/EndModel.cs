/*
 * Chart end item that adds to the shared chart item data a lazily built collection of links and an
 * image supplied by the chart's image service.
 */
using System;
using System.Drawing;

using i2.Notebook.Internal.Collections;
using i2.Notebook.Internal.Collections.Mutable;
using i2.Notebook.Internal.Models.Mutable;

namespace i2.Notebook.Internal.Models
{
    public class EndModel : ChartItemModel, IMutableEndModel, IRenderableAsImage
    {
        private ChartItemReferenceCollection mLinks;

        public ChartItemReferenceCollection Links
        {
            get 
            {
                // Created on first read so Links is never null; the IMutableEndModel view returns
                // the same instance.
                if (this.mLinks == null)
                {
                    this.mLinks = new ChartItemReferenceCollection();
                }
                return this.mLinks;
            }
        }

        public EndModel(IChartModel chartModel, IntPtr itemId)
            :base(chartModel, itemId)
        {
        }

        #region IRenderableAsImage Members

        public Image Image
        {
            get 
            {
                IImageServiceProvider provider = this.ChartModel as IImageServiceProvider;
                // Null when the chart model is null or offers no image service; otherwise the
                // service picks the image for this end.
                return provider != null ? provider.ImageService.GetImageForItem(this) : null;
            }
        }

        #endregion

        #region IMutableEndModel Members

        IMutableChartItemCollection IMutableEndModel.Links
        {
            get { return this.Links; }
        }

        #endregion
    }
}
