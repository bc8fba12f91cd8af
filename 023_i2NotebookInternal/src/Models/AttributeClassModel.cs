/*
 * Observable model of one attribute class in a chart: its name, creatability, semantic type and
 * value type, plus the instances and palettes tied to it. Public getters are read-only; writes go
 * through the explicit IMutableAttributeClassModel members, and each one stores a new value and
 * raises PropertyChanged only when it differs from the old one. The owning chart model is kept so
 * the Image property can ask it for a picture, and a separate handle field is read and written
 * only through IUnsafeInterface.
 */
using System;
using System.ComponentModel;
using System.Drawing;

using i2.Notebook.Internal.Models.Mutable;
using i2.Notebook.Internal.Collections;
using i2.Notebook.Internal.Collections.Mutable;
using i2.Notebook.Internal.Models.Editable;

namespace i2.Notebook.Internal.Models
{
    public sealed class AttributeClassModel : ObservableModel, 
        IMutableAttributeClassModel, IRenderableAsImage, IUnsafeInterface
    {
        private string mName;
        private bool mCreatable;
        private string mSemanticTypeName;
        private Guid mSemanticTypeGuid;
        private Type mValueType;
        private i2.Notebook.Internal.Collections.AttributeInstanceReferenceCollection mAttributeInstances;
        private i2.Notebook.Internal.Collections.PaletteReferenceCollection mPalettes;
        /// <summary>
        /// Identity handle fixed by the constructor; no setter changes it.
        /// </summary>
        private IntPtr mClassId;
        /// <summary>
        /// Handle set through IUnsafeInterface; kept apart from mClassId and never raises a change
        /// event.
        /// </summary>
        private IntPtr mUnsafeClass;
        private IChartModel mChartModel;

        public string Name { get { return this.mName; } }
        public bool Creatable { get { return this.mCreatable; } }
        public string SemanticTypeName { get { return this.mSemanticTypeName; } }
        public Guid SemanticTypeGuid { get { return this.mSemanticTypeGuid; } }
        public Type ValueType { get { return this.mValueType; } }
        public IntPtr ClassId { get { return this.mClassId; } }

        public i2.Notebook.Internal.Collections.AttributeInstanceReferenceCollection AttributeInstances
        {
            get 
            {
                // Created on first read, so callers never see null; the mutable interface returns
                // this same instance, so edits through either view reach one collection.
                if (this.mAttributeInstances == null)
                {
                    this.mAttributeInstances = new Collections.AttributeInstanceReferenceCollection();
                }
                return this.mAttributeInstances;
            }
        }
        public i2.Notebook.Internal.Collections.PaletteReferenceCollection Palettes
        {
            get 
            {
                if (this.mPalettes == null)
                {
                    this.mPalettes = new Collections.PaletteReferenceCollection();
                }
                return this.mPalettes;
            }
        }

        public IChartModel ChartModel { get { return this.mChartModel; } }

        /// <summary>
        /// Only the id and owning chart are set here; every other field keeps its default (null
        /// strings, false, empty Guid) until a mutable setter assigns it.
        /// </summary>
        public AttributeClassModel(IChartModel chartModel, IntPtr classId)
        {
            this.mClassId = classId;
            this.mChartModel = chartModel;
        }

        #region IMutableAttributeClassModel

        string IMutableAttributeClassModel.Name { get { return this.Name; } 
            set 
            {
                // String != compares by value, so assigning equal text, e.g. "Age" over "Age",
                // raises no event.
                if (this.mName != value)
                {
                    mName = value;

                    this.OnPropertyChanged(AttributeClassModel.PropertyEventArgs.Name);
                }
            }
        }
        bool IMutableAttributeClassModel.Creatable { get { return this.Creatable; } 
            set 
            {
                if (this.mCreatable != value)
                {
                    this.mCreatable = value;

                    this.OnPropertyChanged(AttributeClassModel.PropertyEventArgs.Creatable);
                }
            }
        }
        string IMutableAttributeClassModel.SemanticTypeName { get { return this.SemanticTypeName; } 
            set 
            {
                if (this.mSemanticTypeName != value)
                {
                    this.mSemanticTypeName = value;

                    this.OnPropertyChanged(AttributeClassModel.PropertyEventArgs.SemanticTypeName);
                }
            }
        }
        Guid IMutableAttributeClassModel.SemanticTypeGuid { get { return this.SemanticTypeGuid; } 
            set 
            {
                // Guid comparison is by value; setting the same Guid twice raises the event only
                // on the first call.
                if(this.mSemanticTypeGuid != value)
                {
                    this.mSemanticTypeGuid = value;

                    this.OnPropertyChanged(AttributeClassModel.PropertyEventArgs.SemanticTypeGuid);
                }
            }
        }
        Type IMutableAttributeClassModel.ValueType { get { return this.ValueType; }
            set 
            {
                if (this.mValueType != value)
                {
                    this.mValueType = value;

                    this.OnPropertyChanged(AttributeClassModel.PropertyEventArgs.ValueType);
                }
            }
        }

        IMutableAttributeInstanceCollection IMutableAttributeClassModel.AttributeInstances
        {
            get { return this.AttributeInstances; }
        }
        IMutablePaletteCollection IMutableAttributeClassModel.Palettes
        {
            // PaletteReferenceCollection implements IMutablePaletteCollection, so this as-cast
            // always yields the collection and never null.
            get { return this.Palettes as IMutablePaletteCollection; }
        }

        #endregion

        #region IUnsafeInterface

        IntPtr IUnsafeInterface.UnsafeReference
        {
            get { return this.mUnsafeClass; }
            // Plain store with no equality check and no PropertyChanged, unlike the other setters.
            set { this.mUnsafeClass = value; }
        }

        #endregion

        #region PropertyNameChangedEventArgs

        /// <summary>
        /// One cached event-args object per property, shared by all instances so a change is raised
        /// without a new allocation; each string must match its property name for name-based
        /// listeners such as data binding.
        /// </summary>
        private static class PropertyEventArgs
        {
            public static readonly PropertyChangedEventArgs Name =
                new PropertyChangedEventArgs("Name");
            public static readonly PropertyChangedEventArgs Creatable =
                new PropertyChangedEventArgs("Creatable");
            public static readonly PropertyChangedEventArgs SemanticTypeName =
                new PropertyChangedEventArgs("SemanticTypeName");
            public static readonly PropertyChangedEventArgs SemanticTypeGuid =
                new PropertyChangedEventArgs("SemanticTypeGuid");
            public static readonly PropertyChangedEventArgs ClassId =
                new PropertyChangedEventArgs("ClassId");
            public static readonly PropertyChangedEventArgs ValueType =
                new PropertyChangedEventArgs("ValueType");
        }

        #endregion

        #region IRenderableAsImage Members

        public Image Image
        {
            get 
            {
                IImageServiceProvider provider = this.ChartModel as IImageServiceProvider;
                // Yields null when the chart model is null or does not provide an image service;
                // otherwise the service chooses the image for this class.
                return provider != null ? provider.ImageService.GetImageForItem(this) : null;
            }
        }

        #endregion
    }
}
