/*
 * Palette model owning four collections: end types, link types, attribute classes and attribute
 * instances. Each collection is created on first access and then kept. The public properties and
 * the IMutablePaletteModel ones return the same instances, so edits made through either view are
 * seen by both. The batching methods forward to all four collections in one fixed order;
 * PaletteCollection calls them for each palette after its own. The name is written only through
 * the internal interface, which raises PropertyChanged on a change.
 */
using System;
using System.ComponentModel;
using i2.Notebook.Internal.Collections;
using i2.Notebook.Internal.Collections.Mutable;
using i2.Notebook.Internal.Models.Mutable;

namespace i2.Notebook.Internal.Models
{
    public class PaletteModel : ObservableModel,
        IMutablePaletteModel,
        IBatchedNotification
    {
        private static class PropertyEventArgs
        {
            public static readonly PropertyChangedEventArgs Name = new PropertyChangedEventArgs("Name");
        }
        #region Private members
        private string mName;
        /// <summary>
        /// Set only by the two-argument constructor; otherwise it keeps IntPtr's default.
        /// </summary>
        private IntPtr mPaletteId;
        private EndTypeCollection mEndTypes;
        private LinkTypeCollection mLinkTypes;
        private AttributeClassCollection mAttributeClasses;
        private AttributeInstanceCollection mAttributeInstances;
        /// <summary>
        /// Stored by the constructors and exposed as ChartModel; nothing else here reads it.
        /// </summary>
        private IChartModel mChartModel;
        #endregion

        #region IMutablePaletteModel...
        public string Name { get { return mName; } }
        public IntPtr PaletteId { get { return mPaletteId; } }

        public IChartModel ChartModel { get { return mChartModel; } }
        #endregion

        #region Public Members...
        public EndTypeCollection EndTypes
        {
            get
            {
                // Lazy creation: the first read allocates an empty collection, and every later
                // read returns that same object.
                if (mEndTypes == null)
                {
                    mEndTypes = new EndTypeCollection();
                }
                return mEndTypes;
            }
        }

        public LinkTypeCollection LinkTypes
        {
            get
            {
                if (mLinkTypes == null)
                {
                    mLinkTypes = new LinkTypeCollection();
                }
                return mLinkTypes;
            }
        }

        public AttributeClassCollection AttributeClasses
        {
            get
            {
                if (mAttributeClasses == null)
                {
                    mAttributeClasses = new AttributeClassCollection();
                }
                return mAttributeClasses;
            }
        }

        public AttributeInstanceCollection AttributeInstances
        {
            get
            {
                if (mAttributeInstances == null)
                {
                    mAttributeInstances = new AttributeInstanceCollection();
                }
                return mAttributeInstances;
            }
        }
        #endregion

        public PaletteModel(IChartModel chartModel)
        {
            mChartModel = chartModel;
        }
        /// <summary>
        /// Chains to the one-argument constructor so the chart model is stored first, then adds the
        /// id.
        /// </summary>
        public PaletteModel(IChartModel chartModel, IntPtr paletteId)
            : this(chartModel)
        {
            mPaletteId = paletteId;
        }

        #region IBatchedModel...
        public void BeginCollectionReorder()
        {
            // Reading each property here creates any collection that has not been touched yet, so
            // after this call all four exist.
            AttributeClasses.BeginCollectionReorder();
            AttributeInstances.BeginCollectionReorder();
            EndTypes.BeginCollectionReorder();
            LinkTypes.BeginCollectionReorder();
        }
        public void EndCollectionReorder()
        {
            // Ends in the same order as BeginCollectionReorder, not reversed.
            AttributeClasses.EndCollectionReorder();
            AttributeInstances.EndCollectionReorder();
            EndTypes.EndCollectionReorder();
            LinkTypes.EndCollectionReorder();
        }

        public void BeginChanges()
        {
            // Same fixed order as the reorder pair: attribute classes, attribute instances, end
            // types, link types.
            AttributeClasses.BeginChanges();
            AttributeInstances.BeginChanges();
            EndTypes.BeginChanges();
            LinkTypes.BeginChanges();
        }
        public void EndChanges()
        {
            AttributeClasses.EndChanges();
            AttributeInstances.EndChanges();
            EndTypes.EndChanges();
            LinkTypes.EndChanges();
        }
        #endregion

        #region IMutablePaletteModel Members

        string IMutablePaletteModel.Name
        {
            get { return Name; }
            set
            {
                // Raises Name only on a real change; assigning the current string again is silent.
                if (mName != value)
                {
                    mName = value;
                    OnPropertyChanged(PropertyEventArgs.Name);
                }
            }
        }

        /// <summary>
        /// Converts implicitly to the mutable collection interface; the lazy property supplies the
        /// object.
        /// </summary>
        IMutableEndTypeCollection IMutablePaletteModel.EndTypes
        {
            get { return EndTypes; }
        }

        IMutableLinkTypeCollection IMutablePaletteModel.LinkTypes
        {
            get { return LinkTypes; }
        }

        IMutableAttributeClassCollection IMutablePaletteModel.AttributeClasses
        {
            get { return AttributeClasses; }
        }

        IMutableAttributeInstanceCollection IMutablePaletteModel.AttributeInstances
        {
            get { return AttributeInstances; }
        }

        #endregion

    }
}
