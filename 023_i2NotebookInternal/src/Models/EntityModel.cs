/*
 * Entity end model that adds an Identity string. Public code can only read it, while the internal
 * IMutableEntityModel view writes it and raises PropertyChanged.
 */
using System;
using System.ComponentModel;
using i2.Notebook.Internal.Models.Mutable;

namespace i2.Notebook.Internal.Models
{
    public sealed class EntityModel : EndModel, 
        IMutableEntityModel
    {
        private static class PropertyEventArgs
        {
            /// <summary>
            /// One shared args instance is reused for every Identity change instead of allocating
            /// one per event.
            /// </summary>
            public static readonly PropertyChangedEventArgs Identity = new PropertyChangedEventArgs("Identity");
        }
        #region Private members...
        private string mIdentity;
        #endregion

        #region IMutableEntityModel...
        public string Identity { get { return mIdentity; } }
        #endregion

        public EntityModel(IChartModel chartModel, System.IntPtr itemId)
            : base(chartModel, itemId)
        {
        }

        #region IMutableEntityModel Members

        string IMutableEntityModel.Identity
        {
            get
            {
                return Identity;
            }
            set
            {
                // Strings compare by value; assigning an equal string, or null over null, raises
                // nothing.
                if (mIdentity != value)
                {
                    mIdentity = value;
                    OnPropertyChanged(PropertyEventArgs.Identity);
                }
            }
        }
        #endregion

        #region IMutableEndModel Members

        /// <summary>
        /// Exposes the Links inherited from EndModel through the mutable interface.
        /// </summary>
        Collections.Mutable.IMutableChartItemCollection IMutableEndModel.Links
        {
            get { return Links; }
        }

        #endregion
    }
}
