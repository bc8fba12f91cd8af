/*
 * Link type model that adds a colour, read publicly as Colour and written through the internal
 * interface as LinkColour.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using i2.Notebook.Internal.Models.Mutable;

namespace i2.Notebook.Internal.Models
{
    public sealed class LinkTypeModel : TypeModel, 
        IMutableLinkTypeModel
    {
        private static class PropertyEventArgs
        {
            public static readonly PropertyChangedEventArgs Colour = new PropertyChangedEventArgs("Colour");
        }
        #region Private members...
        private Color mColour;
        #endregion

        #region IMutableLinkTypeModel...
        public Color Colour { get { return mColour; } }
        #endregion

        public LinkTypeModel(IChartModel chartModel, System.IntPtr typeId)
            : base(chartModel, typeId)
        {
        }

        #region IMutableLinkTypeModel...
        Color IMutableLinkTypeModel.LinkColour
        {
            get
            {
                return Colour;
            }
            set
            {
                // The event names Colour, the public property, not LinkColour. Color equality also
                // compares how the value was made, so replacing Color.Red with Color.FromArgb(255,
                // 0, 0) still counts as a change and raises the event.
                if (mColour != value)
                {
                    mColour = value;
                    OnPropertyChanged(PropertyEventArgs.Colour);
                }
            }
        }
        #endregion
    }
}
