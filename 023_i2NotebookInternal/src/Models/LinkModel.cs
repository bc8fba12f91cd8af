/*
 * Link model joining two ends with a direction and a corner count. Every property reads publicly
 * but is written only through the internal IMutableLinkModel. Its setters store the value and
 * raise PropertyChanged with the public property's name, and only when the value actually changes.
 */
using System;
using i2.Notebook.Internal.Models.Mutable;
using System.ComponentModel;

namespace i2.Notebook.Internal.Models
{
    public sealed class LinkModel : ChartItemModel,
        IMutableLinkModel
    {
        /// <summary>
        /// Cached event args, one per property, shared by all instances.
        /// </summary>
        private static class PropertyEventArgs
        {
            public static readonly PropertyChangedEventArgs EndA = new PropertyChangedEventArgs("EndA");
            public static readonly PropertyChangedEventArgs EndB = new PropertyChangedEventArgs("EndB");
            public static readonly PropertyChangedEventArgs Direction = new PropertyChangedEventArgs("Direction");
            public static readonly PropertyChangedEventArgs CornerCount = new PropertyChangedEventArgs("CornerCount");
        }
        #region Private members...
        private EndModel mEndA;
        private EndModel mEndB;
        private LinkDirection mDirection;
        private int mCornerCount;
        #endregion

        #region IMutableLinkModel...
        public EndModel EndA { get { return mEndA; } }
        public EndModel EndB { get { return mEndB; } }
        public LinkDirection Direction { get { return mDirection; } }
        public int CornerCount { get { return mCornerCount; } }
        #endregion

        public LinkModel(IChartModel chartModel, System.IntPtr itemId)
            : base(chartModel,itemId)
        {
        }

        #region IMutableLinkModel Members

        IMutableEndModel IMutableLinkModel.EndA
        {
            get
            {
                return EndA;
            }
            set
            {
                // The incoming value has the interface type and is cast to EndModel, so an
                // IMutableEndModel implemented by any other class throws InvalidCastException;
                // null passes the cast and clears the end.
                if (mEndA != value)
                {
                    mEndA = (EndModel)value;
                    OnPropertyChanged(PropertyEventArgs.EndA);
                }
            }
        }

        IMutableEndModel IMutableLinkModel.EndB
        {
            get
            {
                return EndB;
            }
            set
            {
                // Same rule as EndA; the two ends are set and notified separately, so replacing
                // both raises two events.
                if (mEndB != value)
                {
                    mEndB = (EndModel)value;
                    OnPropertyChanged(PropertyEventArgs.EndB);
                }
            }
        }

        LinkDirection IMutableLinkModel.Direction
        {
            get
            {
                return Direction;
            }
            set
            {
                // Values compare as numbers, so an undefined value such as (LinkDirection)7 is
                // stored and notified like any other.
                if (mDirection != value)
                {
                    mDirection = value;
                    OnPropertyChanged(PropertyEventArgs.Direction);
                }
            }
        }

        int IMutableLinkModel.CornerCount
        {
            get
            {
                return CornerCount ;
            }
            set
            {
                // Setting 3 when 3 is stored raises nothing; changing 3 to 4 raises one
                // CornerCount event.
                if (mCornerCount != value)
                {
                    mCornerCount = value;
                    OnPropertyChanged(PropertyEventArgs.CornerCount);
                }
            }
        }
        #endregion
    }
}
