/*
 * Abstract base for observable chart items, holding the data every item shares: label, type, date
 * and time with its status and time zone, description, source details, three grades, five boolean
 * flags, semantic type, representation and attribute instances. Read access is through public
 * getters; each write goes through an explicit IMutableChartItemModel setter that assigns the
 * field and then raises PropertyChanged with a cached argument, only when the value differs, so
 * repeated assignments are silent. The item id and owning chart are set once by the constructor,
 * and a separate handle is exchanged through IUnsafeInterface without notification.
 */
using System;
using System.ComponentModel;

using i2.Notebook.Internal.Collections;
using i2.Notebook.Internal.Collections.Mutable;
using i2.Notebook.Internal.Models.Mutable;
using i2.Notebook.Internal.Models.Editable;

namespace i2.Notebook.Internal.Models
{
    public abstract class ChartItemModel : ObservableModel, IMutableChartItemModel, IUnsafeInterface
    {
        private string mLabel;
        private TypeModel mType;
        /// <summary>
        /// Starts as default(DateTime), that is DateTime.MinValue, until the setter assigns it;
        /// mDateTimeStatus is stored separately and nothing here ties the two together.
        /// </summary>
        private DateTime mDateTime;
        private DateTimeStatus mDateTimeStatus;
        /// <summary>
        /// Integer zone identifier; no range is checked, so any int, including a negative one, is
        /// stored as given.
        /// </summary>
        private int mTimeZoneId;
        private string mDescription;
        private string mDescriptionOfDateTime;
        private string mSourceReference;
        private string mSourceType;
        private string mGradeOne;
        private string mGradeTwo;
        private string mGradeThree;
        private bool mIsShown;
        private bool mIsVisible;
        private bool mIsBackground;
        private bool mIsSelected;
        private bool mIsOrdered;
        private string mSemanticTypeName;
        private Guid mSemanticTypeGuid;
        private Representation mRepresentation;
        private AttributeInstanceReferenceCollection mAttributeInstances;
        private IChartModel mChartModel;
        /// <summary>
        /// Identity handle assigned once in the constructor; there is no setter, so it stays fixed
        /// for the item's lifetime.
        /// </summary>
        private IntPtr mItemId;
        /// <summary>
        /// Handle exchanged only through IUnsafeInterface and kept separate from mItemId; changing
        /// it raises no event.
        /// </summary>
        private IntPtr mUnsafeChartItem;

        /// <summary>
        /// Public getters expose the fields read-only; only the explicit mutable members below
        /// write them, so a caller needs an IMutableChartItemModel reference to change an item.
        /// </summary>
        public string Label { get { return this.mLabel; } }
        public TypeModel Type { get { return this.mType; } }
        public DateTime DateTime { get { return this.mDateTime; } }
        public DateTimeStatus DateTimeStatus { get { return this.mDateTimeStatus; } }
        public int TimeZoneId { get { return this.mTimeZoneId; } }

        public bool IsShown { get { return this.mIsShown; } }
        public bool IsVisible { get { return this.mIsVisible; } }
        public bool IsBackground { get { return this.mIsBackground; } }
        public bool IsSelected { get { return this.mIsSelected; } }
        public bool IsOrdered { get { return this.mIsOrdered; } }
        public string Description { get { return this.mDescription; } }
        public string DescriptionOfDateTime { get { return this.mDescriptionOfDateTime; } }
        public string SourceReference { get { return this.mSourceReference; } }
        public string SourceType { get { return this.mSourceType; } }
        public string GradeOne { get { return this.mGradeOne; } }
        public string GradeTwo { get { return this.mGradeTwo; } }
        public string GradeThree { get { return this.mGradeThree; } }
        public string SemanticTypeName { get { return this.mSemanticTypeName; } }
        public Guid SemanticTypeGuid { get { return this.mSemanticTypeGuid; } }
        public Representation Representation { get { return this.mRepresentation; } }
        public IntPtr ItemId { get { return this.mItemId; } }

        public IChartModel ChartModel { get { return this.mChartModel; } }

        /// <summary>
        /// Built on first read, so the getter never returns null; the IMutableChartItemModel view
        /// reads this same property and therefore the same instance, and an item never asked keeps
        /// no collection.
        /// </summary>
        public AttributeInstanceReferenceCollection AttributeInstances
        {
            get 
            {
                if (this.mAttributeInstances == null)
                {
                    this.mAttributeInstances = new AttributeInstanceReferenceCollection();
                }
                return this.mAttributeInstances;
            }
        }

        /// <summary>
        /// Because the class is abstract, only subclasses such as EndModel call this, passing their
        /// chart and id; every other field holds its default until a setter assigns it.
        /// </summary>
        public ChartItemModel(IChartModel chartModel, IntPtr itemId)
        {
            this.mItemId = itemId;
            this.mChartModel = chartModel;
        }

        #region IMutableChartItemModel Members

        string IMutableChartItemModel.Label
        {
            get { return this.Label; }
            set 
            {
                // String != compares content, not references, so assigning an equal label built
                // elsewhere raises nothing, while going from null to any text counts as a change.
                if (this.mLabel != value)
                {
                    this.mLabel = value;

                    this.OnPropertyChanged(ChartItemModel.PropertyEventArgs.Label);
                }
            }
        }
        IMutableTypeModel IMutableChartItemModel.Type
        {
            get { return this.Type; }
            set 
            {
                // Compares references between the stored TypeModel and the incoming interface; the
                // cast accepts only a TypeModel or null, and any other IMutableTypeModel
                // implementation throws InvalidCastException before the field changes.
                if (this.mType != value)
                {
                    this.mType = (TypeModel)value;

                    this.OnPropertyChanged(ChartItemModel.PropertyEventArgs.Type);
                }
            }
        }
        DateTime IMutableChartItemModel.DateTime
        {
            get { return this.DateTime; }
            set 
            {
                // DateTime equality compares ticks only and ignores Kind, so setting the same
                // ticks with a different Kind, e.g. Utc instead of Local, raises no event and
                // keeps the old Kind.
                if (this.mDateTime != value)
                {
                    this.mDateTime = value;

                    this.OnPropertyChanged(ChartItemModel.PropertyEventArgs.DateTime);
                }
            }
        }
        DateTimeStatus IMutableChartItemModel.DateTimeStatus
        {
            get { return this.DateTimeStatus; }
            set 
            {
                // Status is stored independently of DateTime; setting one never raises the other's
                // event, so listeners interested in both must watch both names.
                if (this.mDateTimeStatus != value)
                {
                    this.mDateTimeStatus = value;

                    this.OnPropertyChanged(ChartItemModel.PropertyEventArgs.DateTimeStatus);
                }
            }
        }
        int IMutableChartItemModel.TimeZoneId
        {
            get { return this.TimeZoneId; }
            set 
            {
                // Plain int compare; e.g. changing 0 to 5 raises TimeZoneId once, and setting 5
                // again raises nothing.
                if (this.mTimeZoneId != value)
                {
                    this.mTimeZoneId = value;

                    this.OnPropertyChanged(ChartItemModel.PropertyEventArgs.TimeZoneId);
                }
            }
        }
        bool IMutableChartItemModel.IsShown
        {
            get { return this.IsShown; }
            set 
            {
                // Each flag has its own field and event; setting IsShown does not touch IsVisible
                // or any other flag, so no flag is derived from another here.
                if (this.mIsShown != value)
                {
                    this.mIsShown = value;

                    this.OnPropertyChanged(ChartItemModel.PropertyEventArgs.IsShown);
                }
            }
        }
        bool IMutableChartItemModel.IsVisible
        {
            get { return this.IsVisible; }
            set 
            {
                if (this.mIsVisible != value)
                {
                    this.mIsVisible = value;

                    this.OnPropertyChanged(ChartItemModel.PropertyEventArgs.IsVisible);
                }
            }
        }
        bool IMutableChartItemModel.IsBackground
        {
            get { return this.IsBackground; }
            set 
            {
                // Like the other flags, a false-to-true change raises IsBackground once, and a
                // repeat assignment of true is silent.
                if (this.mIsBackground != value)
                {
                    this.mIsBackground = value;

                    this.OnPropertyChanged(ChartItemModel.PropertyEventArgs.IsBackground);
                }
            }
        }
        bool IMutableChartItemModel.IsSelected
        {
            get { return this.IsSelected; }
            set 
            {
                // Selection is stored per item like the other flags; this setter touches only this
                // item's field and checks nothing about other items.
                if (this.mIsSelected != value)
                {
                    this.mIsSelected = value;

                    this.OnPropertyChanged(ChartItemModel.PropertyEventArgs.IsSelected);
                }
            }
        }
        bool IMutableChartItemModel.IsOrdered
        {
            get { return this.IsOrdered; }
            set 
            {
                if (this.mIsOrdered != value)
                {
                    this.mIsOrdered = value;

                    this.OnPropertyChanged(ChartItemModel.PropertyEventArgs.IsOrdered);
                }
            }
        }
        string IMutableChartItemModel.Description
        {
            get { return this.Description; }
            set 
            {
                if (this.mDescription != value)
                {
                    this.mDescription = value;

                    this.OnPropertyChanged(ChartItemModel.PropertyEventArgs.Description);
                }
            }
        }
        string IMutableChartItemModel.DescriptionOfDateTime
        {
            get { return this.DescriptionOfDateTime; }
            set 
            {
                // Free text kept apart from DateTime; it is never parsed or compared with the
                // stored date.
                if (this.mDescriptionOfDateTime != value)
                {
                    this.mDescriptionOfDateTime = value;

                    this.OnPropertyChanged(ChartItemModel.PropertyEventArgs.DescriptionOfDateTime);
                }
            }
        }
        string IMutableChartItemModel.SourceReference
        {
            get { return this.SourceReference; }
            set 
            {
                // Source reference and source type are separate strings with separate events;
                // neither is checked against the other.
                if (this.mSourceReference != value)
                {
                    this.mSourceReference = value;

                    this.OnPropertyChanged(ChartItemModel.PropertyEventArgs.SourceReference);
                }
            }
        }
        string IMutableChartItemModel.SourceType
        {
            get { return this.SourceType; }
            set 
            {
                if (this.mSourceType != value)
                {
                    this.mSourceType = value;

                    this.OnPropertyChanged(ChartItemModel.PropertyEventArgs.SourceType);
                }
            }
        }
        string IMutableChartItemModel.GradeOne
        {
            get { return this.GradeOne; }
            set 
            {
                // The three grade fields follow the same pattern, each with its own field and
                // event name, so they can be changed and observed one at a time.
                if (this.mGradeOne != value)
                {
                    this.mGradeOne = value;

                    this.OnPropertyChanged(ChartItemModel.PropertyEventArgs.GradeOne);
                }
            }
        }
        string IMutableChartItemModel.GradeTwo
        {
            get { return this.GradeTwo; }
            set 
            {
                if (this.mGradeTwo != value)
                {
                    this.mGradeTwo = value;

                    OnPropertyChanged(ChartItemModel.PropertyEventArgs.GradeTwo);
                }
            }
        }
        string IMutableChartItemModel.GradeThree
        {
            get { return this.GradeThree; }
            set 
            {
                if (this.mGradeThree != value)
                {
                    this.mGradeThree = value;

                    this.OnPropertyChanged(ChartItemModel.PropertyEventArgs.GradeThree);
                }
            }
        }
        string IMutableChartItemModel.SemanticTypeName
        {
            get { return this.SemanticTypeName; }
            set 
            {
                // Stored alongside SemanticTypeGuid but not linked to it; changing the name leaves
                // the Guid as it was and raises only SemanticTypeName.
                if (this.mSemanticTypeName != value)
                {
                    this.mSemanticTypeName = value;

                    this.OnPropertyChanged(ChartItemModel.PropertyEventArgs.SemanticTypeName);
                }
            }
        }
        Guid IMutableChartItemModel.SemanticTypeGuid
        {
            get { return this.SemanticTypeGuid; }
            set 
            {
                // Guid compares by value, so the same Guid parsed again from text is equal and
                // raises nothing.
                if (this.mSemanticTypeGuid != value)
                {
                    this.mSemanticTypeGuid = value;

                    this.OnPropertyChanged(ChartItemModel.PropertyEventArgs.SemanticTypeGuid);
                }
            }
        }
        Representation IMutableChartItemModel.Representation
        {
            get { return this.Representation; }
            set 
            {
                // Compared with != on the Representation type; the event follows only when that
                // comparison reports a difference.
                if (this.mRepresentation != value)
                {
                    this.mRepresentation = value;

                    this.OnPropertyChanged(ChartItemModel.PropertyEventArgs.Representation);
                }
            }
        }
        IMutableAttributeInstanceCollection IMutableChartItemModel.AttributeInstances
        {
            // Reads through the lazy public property, so whichever view asks first creates the
            // single collection both share.
            get { return this.AttributeInstances as IMutableAttributeInstanceCollection; }
        }
        #endregion

        #region IUnsafeInterface Members

        IntPtr IUnsafeInterface.UnsafeReference
        {
            get 
            {
                return this.mUnsafeChartItem;
            }
            set 
            {
                // Only assigns on a change and raises no PropertyChanged, so listeners are never
                // told when the handle moves.
                if (this.mUnsafeChartItem != value)
                {
                    this.mUnsafeChartItem = value;
                }
            }
        }

        #endregion

        #region PropertyNameChangedEventArgs

        /// <summary>
        /// Cached event arguments, one per mutable property and shared across all items, so raising
        /// allocates nothing; each string must equal its property name for name-based listeners
        /// such as data binding.
        /// </summary>
        private static class PropertyEventArgs
        {
            public static readonly PropertyChangedEventArgs Label =
                new PropertyChangedEventArgs("Label");
            public static readonly PropertyChangedEventArgs Type =
                new PropertyChangedEventArgs("Type");
            public static readonly PropertyChangedEventArgs DateTime = 
                new PropertyChangedEventArgs("DateTime");
            public static readonly PropertyChangedEventArgs DateTimeStatus =
                new PropertyChangedEventArgs("DateTimeStatus");
            public static readonly PropertyChangedEventArgs TimeZoneId =
                new PropertyChangedEventArgs("TimeZoneId");
            public static readonly PropertyChangedEventArgs Description =
                    new PropertyChangedEventArgs("Description");
            public static readonly PropertyChangedEventArgs DescriptionOfDateTime =
                    new PropertyChangedEventArgs("DescriptionOfDateTime");
            public static readonly PropertyChangedEventArgs SourceReference =
                    new PropertyChangedEventArgs("SourceReference");
            public static readonly PropertyChangedEventArgs SourceType =
                    new PropertyChangedEventArgs("SourceType");
            public static readonly PropertyChangedEventArgs GradeOne =
                    new PropertyChangedEventArgs("GradeOne");
            public static readonly PropertyChangedEventArgs GradeTwo =
                    new PropertyChangedEventArgs("GradeTwo");
            public static readonly PropertyChangedEventArgs GradeThree =
                    new PropertyChangedEventArgs("GradeThree");
            public static readonly PropertyChangedEventArgs IsShown =
                    new PropertyChangedEventArgs("IsShown");
            public static readonly PropertyChangedEventArgs IsVisible =
                    new PropertyChangedEventArgs("IsVisible");
            public static readonly PropertyChangedEventArgs IsBackground =
                    new PropertyChangedEventArgs("IsBackground");
            public static readonly PropertyChangedEventArgs IsSelected =
                    new PropertyChangedEventArgs("IsSelected");
            public static readonly PropertyChangedEventArgs IsOrdered =
                    new PropertyChangedEventArgs("IsOrdered");
            public static readonly PropertyChangedEventArgs SemanticTypeName =
                    new PropertyChangedEventArgs("SemanticTypeName");
            public static readonly PropertyChangedEventArgs SemanticTypeGuid =
                    new PropertyChangedEventArgs("SemanticTypeGuid");
            public static readonly PropertyChangedEventArgs Representation =
                    new PropertyChangedEventArgs("Representation");
        }

        #endregion
    }
}
