/*
 * Abstract base for type models such as end and link types. It keeps a name, a semantic type name
 * and Guid, an IntPtr type id fixed at construction, the chart model, and lazily created
 * collections of chart items and palettes. Public members only read. The internal
 * IMutableTypeModel view writes the name and semantic fields, raising PropertyChanged only when a
 * value changes, and hands out the same collection instances. A separate IntPtr is held for the
 * internal IUnsafeInterface, and changing it raises no event.
 */
using System;
using System.ComponentModel;
using i2.Notebook.Internal.Collections;
using i2.Notebook.Internal.Collections.Mutable;
using i2.Notebook.Internal.Models.Editable;
using i2.Notebook.Internal.Models.Mutable;

namespace i2.Notebook.Internal.Models
{
    public abstract class TypeModel : ObservableModel,
        IMutableTypeModel,
        IUnsafeInterface
    {
        /// <summary>
        /// Event args are cached once per name and shared by all instances of every subclass.
        /// </summary>
        private static class PropertyEventArgs
        {
            public static readonly PropertyChangedEventArgs Name = new PropertyChangedEventArgs("Name");
            public static readonly PropertyChangedEventArgs SemanticTypeName = new PropertyChangedEventArgs("SemanticTypeName");
            public static readonly PropertyChangedEventArgs SemanticTypeGuid = new PropertyChangedEventArgs("SemanticTypeGuid");
        }
        #region Private members...
        private string mName;
        private string mSemanticTypeName;
        private Guid mSemanticTypeGuid;
        private IntPtr mTypeId;
        /// <summary>
        /// Read and written only through IUnsafeInterface; distinct from mTypeId.
        /// </summary>
        private IntPtr mUnsafeType;
        private IChartModel mChartModel;
        private ChartItemReferenceCollection mChartItems;
        private PaletteReferenceCollection mPalettes;
        #endregion

        #region IMutableTypeModel...
        public string Name
        {
            get { return mName; }
        }

        public string SemanticTypeName
        {
            get { return mSemanticTypeName; }
        }

        public Guid SemanticTypeGuid
        {
            get { return mSemanticTypeGuid; }
        }

        public IntPtr TypeId
        {
            get { return mTypeId; }
        }

        /// <summary>
        /// Created empty on first read and kept; the explicit IMutableTypeModel.ChartItems returns
        /// this same object.
        /// </summary>
        public ChartItemReferenceCollection ChartItems
        {
            get
            {
                if (mChartItems == null)
                {
                    mChartItems = new ChartItemReferenceCollection();
                }
                return mChartItems;
            }
        }

        public PaletteReferenceCollection Palettes
        {
            get
            {
                if (mPalettes == null)
                {
                    mPalettes = new PaletteReferenceCollection();
                }
                return mPalettes;
            }
        }
        #endregion

        #region Public members...
        public IChartModel ChartModel { get { return mChartModel; } }
        #endregion

        /// <summary>
        /// Only the id and chart model are set here; Name and the semantic fields stay null or
        /// empty until written through IMutableTypeModel.
        /// </summary>
        public TypeModel(IChartModel chartModel, IntPtr typeId)
        {
            mTypeId = typeId;
            mChartModel = chartModel;
        }

        #region IMutableTypeModel Members

        string IMutableTypeModel.Name
        {
            get { return Name; }
            set
            {
                // All three setters use the same change test: an equal value, by string or Guid
                // equality, raises no PropertyChanged.
                if (mName != value)
                {
                    mName = value;
                    OnPropertyChanged(PropertyEventArgs.Name);
                }
            }
        }

        string IMutableTypeModel.SemanticTypeName
        {
            get { return SemanticTypeName; }
            set
            {
                if (mSemanticTypeName != value)
                {
                    mSemanticTypeName = value;
                    OnPropertyChanged(PropertyEventArgs.SemanticTypeName);
                }
            }
        }

        Guid IMutableTypeModel.SemanticTypeGuid
        {
            get { return SemanticTypeGuid; }
            set
            {
                if (mSemanticTypeGuid != value)
                {
                    mSemanticTypeGuid = value;
                    OnPropertyChanged(PropertyEventArgs.SemanticTypeGuid);
                }
            }
        }

        /// <summary>
        /// Both views hand out the lazily created collections, so a mutable caller and a reader
        /// share one instance.
        /// </summary>
        IMutableChartItemCollection IMutableTypeModel.ChartItems
        {
            get { return ChartItems; }
        }

        IMutablePaletteCollection IMutableTypeModel.Palettes
        {
            get { return Palettes; }
        }

        #endregion

        #region IUnsafeInterface Members

        /// <summary>
        /// Calls through IUnsafeInterface reach this explicit implementation, which reads and
        /// writes mUnsafeType without raising PropertyChanged.
        /// </summary>
        IntPtr IUnsafeInterface.UnsafeReference
        {
            get { return mUnsafeType; }
            set
            {
                // The inequality test only skips a redundant write; no event depends on it.
                if (mUnsafeType != value)
                {
                    mUnsafeType = value;
                }
            }
        }
        #endregion

        #region IUnsafeInterface Members

        public IntPtr UnsafeReference
        {
            get
            {
                throw new Exception("The method or operation is not implemented.");
            }
            set
            {
                throw new Exception("The method or operation is not implemented.");
            }
        }

        #endregion
    }
}
