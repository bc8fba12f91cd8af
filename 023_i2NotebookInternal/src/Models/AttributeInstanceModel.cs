/*
 * Observable model of one attribute value attached to a chart item: it links an attribute class, a
 * raw value, its display text, the owning chart item and a palette. The instance id and chart
 * model are fixed at construction; all other state changes only through the explicit
 * IMutableAttributeInstanceModel setters, which assign and then raise PropertyChanged when the new
 * value differs. Its InstanceId is the key under which AttributeInstanceCollection stores it.
 */
using System;
using System.ComponentModel;

using i2.Notebook.Internal.Models.Mutable;

namespace i2.Notebook.Internal.Models
{
    public sealed class AttributeInstanceModel : ObservableModel, IMutableAttributeInstanceModel
    {
        private AttributeClassModel mAttributeClass;
        private IntPtr mInstanceId;
        private object mValue;
        private ChartItemModel mChartItem;
        private PaletteModel mPalette;
        private string mDisplayText;
        private IChartModel mChartModel;

        public AttributeClassModel AttributeClass { get { return this.mAttributeClass; } }

        public IntPtr InstanceId { get { return this.mInstanceId; } }
        public object Value { get { return this.mValue; } }
        public string DisplayText { get { return this.mDisplayText; } }
        public ChartItemModel ChartItem { get { return this.mChartItem; } }
        public PaletteModel Palette { get { return this.mPalette; } }
        public IChartModel ChartModel { get { return this.mChartModel; } }

        public AttributeInstanceModel(IChartModel chartModel, IntPtr instanceId)
        {
            this.mInstanceId = instanceId;
            this.mChartModel = chartModel;
        }

        #region IMutableAttributeInstanceModel

        IMutableAttributeClassModel IMutableAttributeInstanceModel.AttributeClass
        {
            get { return this.AttributeClass; }
            set 
            {
                // Compares references; the cast then requires the concrete AttributeClassModel, so
                // any other implementation of the interface throws InvalidCastException, while
                // null passes and clears the link.
                if (this.mAttributeClass != value)
                {
                    this.mAttributeClass = (AttributeClassModel)value;

                    this.OnPropertyChanged(PropertyEventArgs.AttributeClass);
                }
            }
        }
        object IMutableAttributeInstanceModel.Value
        {
            get { return this.Value; }
            set 
            {
                // On object this is a reference comparison: assigning a freshly boxed 5 over an
                // earlier boxed 5 counts as a change and raises the event, while re-assigning the
                // very same reference does not.
                if(this.mValue != value)
                {
                    this.mValue = value;

                    this.OnPropertyChanged(PropertyEventArgs.Value);
                }
            }
        }
        string IMutableAttributeInstanceModel.DisplayText
        {
            get { return this.DisplayText; }
            set 
            {
                if (this.mDisplayText != value)
                {
                    this.mDisplayText = value;

                    this.OnPropertyChanged(PropertyEventArgs.DisplayText);
                }
            }
        }
        IMutableChartItemModel IMutableAttributeInstanceModel.ChartItem
        {
            get { return this.ChartItem; }
            set 
            {
                if (this.mChartItem != value)
                {
                    // Same rule as AttributeClass: only a ChartItemModel subclass such as
                    // EndModel, or null, can be stored; other implementations fail the cast.
                    this.mChartItem = (ChartItemModel)value;

                    this.OnPropertyChanged(PropertyEventArgs.ChartItem);
                }
            }
        }
        IMutablePaletteModel IMutableAttributeInstanceModel.Palette
        {
            get { return this.Palette; }
            set 
            {
                if (this.mPalette != value)
                {
                    // Requires a concrete PaletteModel or null, and raises Palette only after the
                    // field holds the new value, so handlers read the updated state.
                    this.mPalette = (PaletteModel)value;

                    this.OnPropertyChanged(PropertyEventArgs.Palette);
                }
            }
        }

        #endregion

        #region PropertyNameChangedEventArgs

        /// <summary>
        /// Cached event arguments reused on each raise; their names match the public properties so
        /// name-based listeners resolve them.
        /// </summary>
        private static class PropertyEventArgs
        {
            public static readonly PropertyChangedEventArgs Name =
                new PropertyChangedEventArgs("Name");
            public static readonly PropertyChangedEventArgs AttributeClass =
                new PropertyChangedEventArgs("AttributeClass");
            public static readonly PropertyChangedEventArgs Value =
                new PropertyChangedEventArgs("Value");
            public static readonly PropertyChangedEventArgs ChartItem =
                new PropertyChangedEventArgs("ChartItem");
            public static readonly PropertyChangedEventArgs Palette =
                new PropertyChangedEventArgs("Palette");
            public static readonly PropertyChangedEventArgs DisplayText =
                new PropertyChangedEventArgs("DisplayText");
        }

        #endregion
    }
}
