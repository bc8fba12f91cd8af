using System;
using System.ComponentModel;
using System.Runtime.Serialization;
using System.Security.Permissions;
using System.Windows.Forms;
using i2.Windows.Forms.Design;

namespace i2.Windows.Forms
{
    /// <summary>
    /// Represents an item of an <see cref="ComboBox"/> control.
    /// </summary>
    [Serializable]
    [ToolboxItem(false)]
    [DesignTimeVisible(false)]
    [DefaultProperty("Text")]
    [TypeConverter(typeof (ComboBoxItemConverter))]
    public class ComboBoxItem : ICloneable, IConvertible, ISerializable
    {
        string m_text;
        int m_imageIndex;
        bool m_enabled;
        bool m_isTitle;
        int m_indentLevel;
        object m_tag;
        private ComboBox m_owner = null;

        /// <summary>
        /// Initializes a new instance of the <see cref="ComboBoxItem"/> class.
        /// </summary>
        public ComboBoxItem() : this("")
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ComboBoxItem"/> class.
        /// </summary>
        /// <param name="itemText">The item text.</param>
        public ComboBoxItem(string itemText) : this(itemText, -1)
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ComboBoxItem"/> class.
        /// </summary>
        /// <param name="itemText">The item text.</param>
        /// <param name="imageIndex">Index of the image.</param>
        public ComboBoxItem(string itemText, int imageIndex) : this(itemText, imageIndex, true)
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ComboBoxItem"/> class.
        /// </summary>
        /// <param name="itemText">The item text.</param>
        /// <param name="imageIndex">Index of the image.</param>
        /// <param name="enabled">if set to <c>true</c> [enabled].</param>
        public ComboBoxItem(string itemText, int imageIndex, bool enabled) : this(itemText, imageIndex, enabled, false)
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ComboBoxItem"/> class.
        /// </summary>
        /// <param name="itemText">The item text.</param>
        /// <param name="imageIndex">Index of the image.</param>
        /// <param name="enabled">if set to <c>true</c> [enabled].</param>
        /// <param name="isTitle">if set to <c>true</c> [is title].</param>
        public ComboBoxItem(string itemText, int imageIndex, bool enabled, bool isTitle) : this(itemText, imageIndex, enabled, isTitle, 0)
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ComboBoxItem"/> class.
        /// </summary>
        /// <param name="itemText">The item text.</param>
        /// <param name="imageIndex">Index of the image.</param>
        /// <param name="enabled">if set to <c>true</c> [enabled].</param>
        /// <param name="isTitle">if set to <c>true</c> [is title].</param>
        /// <param name="indentLevel">The indent level.</param>
        public ComboBoxItem(string itemText, int imageIndex, bool enabled, bool isTitle, int indentLevel)
        {
            // The shorter constructors supply the defaults: empty text, image index -1, enabled,
            // not a title, and indent 0. Tag and owner start null.
            this.m_text = itemText;
            this.m_imageIndex = imageIndex;
            this.m_enabled = enabled;
            this.m_isTitle = isTitle;
            this.m_indentLevel = indentLevel;
            this.m_tag = null;
            this.m_owner = null;
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ComboBoxItem"/> class using deserialization.
        /// </summary>
        /// <param name="info">The serialization info.</param>
        /// <param name="context">The streaming context.</param>
        protected ComboBoxItem(SerializationInfo info, StreamingContext context)
        {
            // These keys must match those written in GetObjectData, or deserialization fails on
            // the missing value. Tag and the owner are not serialized, so a deserialized item has
            // a null Tag and no owner until SetOwner is called.
            this.m_text = (string) info.GetValue("Text", typeof (string));
            this.m_imageIndex = (int) info.GetValue("ImageIndex", typeof (int));
            this.m_enabled = (bool) info.GetValue("Enabled", typeof (bool));
            this.m_isTitle = (bool) info.GetValue("IsTitle", typeof (bool));
            this.m_indentLevel = (int) info.GetValue("IndentLevel", typeof (int));
            this.m_tag = null;
            this.m_owner = null;
        }

        /// <summary>
        /// Returns a <see cref="T:System.String"/> that represents the current <see cref="T:System.Object"/>.
        /// </summary>
        /// <returns>
        /// A <see cref="T:System.String"/> that represents the current <see cref="T:System.Object"/>.
        /// </returns>
        public override string ToString()
        {
            // For text "Red" this gives "ComboBoxItem: {Red}". Conversion through IConvertible,
            // such as Convert.ToString(item), returns the bare text "Red" instead.
            return "ComboBoxItem: {" + this.m_text + "}";
        }

        #region ICloneable Members

        /// <summary>
        /// The interface call returns the same copy as the virtual Clone, so subclass overrides
        /// apply here too.
        /// </summary>
        object ICloneable.Clone()
        {
            return this.Clone();
        }

        /// <summary>
        /// Creates a new <see cref="ComboBoxItem"/> that is a copy of the current instance.
        /// </summary>
        /// <returns>
        /// A new <see cref="ComboBoxItem"/> that is a copy of this instance.
        /// </returns>
        public virtual ComboBoxItem Clone()
        {
            ComboBoxItem cbi;

            Type t = this.GetType();
            // The exact type check keeps a subclass from being cloned through the base
            // constructor, which would give a copy of the wrong type.
            if (t == typeof (ComboBoxItem))
                cbi = new ComboBoxItem(this.m_text, this.m_imageIndex, this.m_enabled, this.m_isTitle,
                                       this.m_indentLevel);
            else
            {
                // Subclasses are created through their parameterless constructor, so a subclass
                // without one makes Clone throw. Only the five base values are copied here;
                // subclass fields and Tag are lost unless the subclass overrides Clone. The new
                // item has no owner, so these setters do not resize any drop-down.
                cbi = (ComboBoxItem) Activator.CreateInstance(t);
                cbi.Text = this.m_text;
                cbi.ImageIndex = this.m_imageIndex;
                cbi.Enabled = this.m_enabled;
                cbi.IsTitle = this.m_isTitle;
                cbi.IndentLevel = this.m_indentLevel;
            }

            return cbi;
        }

        #endregion

        #region IConvertible Members

        TypeCode IConvertible.GetTypeCode()
        {
            return this.GetTypeCode();
        }

        /// <summary>
        /// Returns the <see cref="T:System.TypeCode"/> for this instance.
        /// </summary>
        /// <returns>
        /// The enumerated constant that is the <see cref="T:System.TypeCode"/> of this instance.
        /// </returns>
        protected TypeCode GetTypeCode()
        {
            // Reports Object, so conversion helpers do not treat the item as a primitive value.
            return TypeCode.Object;
        }

        bool IConvertible.ToBoolean(IFormatProvider provider)
        {
            // The explicit interface members forward to these protected, non-virtual methods. A
            // subclass that hides one with new does not change what an interface call does.
            return this.ToBoolean(provider);
        }

        /// <summary>
        /// Converts the value of the <see cref="ComboBoxItem"/> instance to an equivalent <see cref="T:System.Boolean"/> value.
        /// </summary>
        /// <param name="provider">
        /// An <see cref="T:System.IFormatProvider"/> interface implementation that supplies culture-specific formatting information.
        /// </param>
        /// <returns>
        /// A <see cref="T:System.Boolean"/> value equivalent to the value of this <see cref="ComboBoxItem"/>.
        /// </returns>
        /// <exception cref="T:System.InvalidCastException">
        /// <b>ComboBoxItem</b> cannot be converted to <see cref="T:System.Boolean"/>.
        /// </exception>
        protected bool ToBoolean(IFormatProvider provider)
        {
            // Every numeric, boolean, character and date conversion of this item throws
            // InvalidCastException; only the string conversions succeed.
            throw new InvalidCastException("Cannot cast i2.Windows.Forms.ComboBoxItem to System.Boolean.");
        }

        byte IConvertible.ToByte(IFormatProvider provider)
        {
            return this.ToByte(provider);
        }

        /// <summary>
        /// Converts the value of the current <see cref="ComboBoxItem"/> object to an 8-bit unsigned integer.
        /// </summary>
        /// <param name="provider">
        /// An <see cref="T:System.IFormatProvider"/> interface implementation that supplies culture-specific formatting information.
        /// </param>
        /// <returns>
        /// An 8-bit unsigned integer equivalent to the value of the current <see cref="ComboBoxItem"/> object.
        /// </returns>
        /// <exception cref="T:System.InvalidCastException">
        /// <b>ComboBoxItem</b> cannot be converted to <see cref="T:System.Byte"/>.
        /// </exception>
        protected byte ToByte(IFormatProvider provider)
        {
            throw new InvalidCastException("Cannot cast i2.Windows.Forms.ComboBoxItem to System.Byte.");
        }

        char IConvertible.ToChar(IFormatProvider provider)
        {
            return this.ToChar(provider);
        }

        /// <summary>
        /// Converts the value of the current <see cref="ComboBoxItem"/> object to a Unicode character.
        /// </summary>
        /// <param name="provider">
        /// An <see cref="T:System.IFormatProvider"/> interface implementation that supplies culture-specific formatting information.
        /// </param>
        /// <returns>
        /// A Unicode character equivalent to the value of the current <see cref="ComboBoxItem"/> object.
        /// </returns>
        /// <exception cref="T:System.InvalidCastException">
        /// <b>ComboBoxItem</b> cannot be converted to <see cref="T:System.Char"/>.
        /// </exception>
        protected char ToChar(IFormatProvider provider)
        {
            throw new InvalidCastException("Cannot cast i2.Windows.Forms.ComboBoxItem to System.Char.");
        }

        DateTime IConvertible.ToDateTime(IFormatProvider provider)
        {
            return this.ToDateTime(provider);
        }

        /// <summary>
        /// Converts the value of the current <see cref="ComboBoxItem"/> object to a <see cref="T:System.DateTime"/> object.
        /// </summary>
        /// <param name="provider">
        /// An <see cref="T:System.IFormatProvider"/> interface implementation that supplies culture-specific formatting information.
        /// </param>
        /// <returns>
        /// A <see cref="T:System.DateTime"/> instance equivalent to the value of the current <see cref="ComboBoxItem"/> object.
        /// </returns>
        /// <exception cref="T:System.InvalidCastException">
        /// <b>ComboBoxItem</b> cannot be converted to <see cref="T:System.DateTime"/>.
        /// </exception>
        protected DateTime ToDateTime(IFormatProvider provider)
        {
            throw new InvalidCastException("Cannot cast i2.Windows.Forms.ComboBoxItem to System.DateTime.");
        }

        decimal IConvertible.ToDecimal(IFormatProvider provider)
        {
            return this.ToDecimal(provider);
        }

        /// <summary>
        /// Converts the value of the current <see cref="ComboBoxItem"/> object to a <see cref="T:System.Decimal"/>.
        /// </summary>
        /// <param name="provider">
        /// An <see cref="T:System.IFormatProvider"/> interface implementation that supplies culture-specific formatting information.
        /// </param>
        /// <returns>
        /// A <see cref="T:System.Decimal"/> value equivalent to the value of the current <see cref="ComboBoxItem"/> object.
        /// </returns>
        /// <exception cref="T:System.InvalidCastException">
        /// <b>ComboBoxItem</b> cannot be converted to <see cref="T:System.Decimal"/>.
        /// </exception>
        protected decimal ToDecimal(IFormatProvider provider)
        {
            throw new InvalidCastException("Cannot cast i2.Windows.Forms.ComboBoxItem to System.Decimal.");
        }

        double IConvertible.ToDouble(IFormatProvider provider)
        {
            return this.ToDouble(provider);
        }

        /// <summary>
        /// Converts the value of the current <see cref="ComboBoxItem"/> object to a double-precision floating-point number.
        /// </summary>
        /// <param name="provider">
        /// An <see cref="T:System.IFormatProvider"/> interface implementation that supplies culture-specific formatting information.
        /// </param>
        /// <returns>
        /// A double-precision floating-point number equivalent to the value of the current <see cref="ComboBoxItem"/> object.
        /// </returns>
        /// <exception cref="T:System.InvalidCastException">
        /// <b>ComboBoxItem</b> cannot be converted to <see cref="T:System.Double"/>.
        /// </exception>
        protected double ToDouble(IFormatProvider provider)
        {
            throw new InvalidCastException("Cannot cast i2.Windows.Forms.ComboBoxItem to System.Double.");
        }

        short IConvertible.ToInt16(IFormatProvider provider)
        {
            return this.ToInt16(provider);
        }

        /// <summary>
        /// Converts the value of the current <see cref="ComboBoxItem"/> object to a 16-bit signed integer.
        /// </summary>
        /// <param name="provider">
        /// An <see cref="T:System.IFormatProvider"/> interface implementation that supplies culture-specific formatting information.
        /// </param>
        /// <returns>
        /// A 16-bit signed integer equivalent to the value of the current <see cref="ComboBoxItem"/> object.
        /// </returns>
        /// <exception cref="T:System.InvalidCastException">
        /// <b>ComboBoxItem</b> cannot be converted to <see cref="T:System.Int16"/>.
        /// </exception>
        protected short ToInt16(IFormatProvider provider)
        {
            throw new InvalidCastException("Cannot cast i2.Windows.Forms.ComboBoxItem to System.Int16.");
        }

        int IConvertible.ToInt32(IFormatProvider provider)
        {
            return this.ToInt32(provider);
        }

        /// <summary>
        /// Converts the value of the current <see cref="ComboBoxItem"/> object to a 32-bit signed integer.
        /// </summary>
        /// <param name="provider">
        /// An <see cref="T:System.IFormatProvider"/> interface implementation that supplies culture-specific formatting information.
        /// </param>
        /// <returns>
        /// A 32-bit signed integer equivalent to the value of the current <see cref="ComboBoxItem"/> object.
        /// </returns>
        /// <exception cref="T:System.InvalidCastException">
        /// <b>ComboBoxItem</b> cannot be converted to <see cref="T:System.Int32"/>.
        /// </exception>
        protected int ToInt32(IFormatProvider provider)
        {
            throw new InvalidCastException("Cannot cast i2.Windows.Forms.ComboBoxItem to System.Int32.");
        }

        long IConvertible.ToInt64(IFormatProvider provider)
        {
            return this.ToInt64(provider);
        }

        /// <summary>
        /// Converts the value of the current <see cref="ComboBoxItem"/> object to a 64-bit signed integer.
        /// </summary>
        /// <param name="provider">
        /// An <see cref="T:System.IFormatProvider"/> interface implementation that supplies culture-specific formatting information.
        /// </param>
        /// <returns>
        /// A 64-bit signed integer equivalent to the value of the current <see cref="ComboBoxItem"/> object.
        /// </returns>
        /// <exception cref="T:System.InvalidCastException">
        /// <b>ComboBoxItem</b> cannot be converted to <see cref="T:System.Int64"/>.
        /// </exception>
        protected long ToInt64(IFormatProvider provider)
        {
            throw new InvalidCastException("Cannot cast i2.Windows.Forms.ComboBoxItem to System.Int64.");
        }

        sbyte IConvertible.ToSByte(IFormatProvider provider)
        {
            return this.ToSByte(provider);
        }

        /// <summary>
        /// Converts the value of the current <see cref="ComboBoxItem"/> object to an 8-bit signed integer.
        /// </summary>
        /// <param name="provider">
        /// An <see cref="T:System.IFormatProvider"/> interface implementation that supplies culture-specific formatting information.
        /// </param>
        /// <returns>
        /// An 8-bit signed integer equivalent to the value of the current <see cref="ComboBoxItem"/> object.
        /// </returns>
        /// <exception cref="T:System.InvalidCastException">
        /// <b>ComboBoxItem</b> cannot be converted to <see cref="T:System.SByte"/>.
        /// </exception>
        [CLSCompliant(false)]
        protected sbyte ToSByte(IFormatProvider provider)
        {
            throw new InvalidCastException("Cannot cast i2.Windows.Forms.ComboBoxItem to System.SByte.");
        }

        float IConvertible.ToSingle(IFormatProvider provider)
        {
            return this.ToSingle(provider);
        }

        /// <summary>
        /// Converts the value of the current <see cref="ComboBoxItem"/> object to a single-precision floating-point number.
        /// </summary>
        /// <param name="provider">
        /// An <see cref="T:System.IFormatProvider"/> interface implementation that supplies culture-specific formatting information.
        /// </param>
        /// <returns>
        /// A single-precision floating-point number equivalent to the value of the current <see cref="ComboBoxItem"/> object.
        /// </returns>
        /// <exception cref="T:System.InvalidCastException">
        /// <b>ComboBoxItem</b> cannot be converted to <see cref="T:System.Single"/>.
        /// </exception>
        protected float ToSingle(IFormatProvider provider)
        {
            throw new InvalidCastException("Cannot cast i2.Windows.Forms.ComboBoxItem to System.Single.");
        }

        string IConvertible.ToString(IFormatProvider provider)
        {
            return this.ToString(provider);
        }

        /// <summary>
        /// Returns the formatted <see cref="T:System.String"/> representation of the current <see cref="ComboBoxItem"/>.
        /// </summary>
        /// <param name="provider">
        /// An <see cref="T:System.IFormatProvider"/> interface implementation that supplies culture-specific formatting information.
        /// </param>
        /// <returns>
        /// Always returns the <see cref="ComboBoxItem.Text"/> value of the current <see cref="ComboBoxItem"/>.
        /// </returns>
        protected string ToString(IFormatProvider provider)
        {
            // Together with ToType for string, this is the only conversion that succeeds. The
            // stored text is returned as is, so a null text gives null.
            return this.m_text;
        }

        object IConvertible.ToType(Type conversionType, IFormatProvider provider)
        {
            return this.ToType(conversionType, provider);
        }

        /// <summary>
        /// Converts the value of the current <see cref="ComboBoxItem"/> instance to an <see cref="T:System.Object"/> of the specified <see cref="T:System.Type"/> that has an equivalent value.
        /// </summary>
        /// <param name="conversionType">
        /// The <see cref="T:System.Type"/> to which to convert this <see cref="ComboBoxItem"/>.
        /// Pass <see cref="T:System.String"/> to convert to text.
        /// </param>
        /// <param name="provider">
        /// An <see cref="T:System.IFormatProvider"/> interface implementation that supplies culture-specific formatting information.
        /// </param>
        /// <returns>
        /// An <see cref="T:System.Object"/> instance of type <paramref name="conversionType"/> whose value is equivalent
        /// to the value of this <see cref="ComboBoxItem"/> object.
        /// </returns>       
        protected object ToType(Type conversionType, IFormatProvider provider)
        {
            // Only an exact match on string succeeds. Asking for object or any other type throws,
            // even though every item is an object.
            if (conversionType == (typeof (string))) return this.m_text;
            throw new InvalidCastException("Cannot cast i2.Windows.Forms.ComboBoxItem to the specified type.");
        }

        ushort IConvertible.ToUInt16(IFormatProvider provider)
        {
            return this.ToUInt16(provider);
        }

        /// <summary>
        /// Converts the value of the current <see cref="ComboBoxItem"/> object to a 16-bit unsigned integer.
        /// </summary>
        /// <param name="provider">
        /// An <see cref="T:System.IFormatProvider"/> interface implementation that supplies culture-specific formatting information.
        /// </param>
        /// <returns>
        /// A 16-bit unsigned integer equivalent to the value of the current <see cref="ComboBoxItem"/> object.
        /// </returns>
        /// <exception cref="T:System.InvalidCastException">
        /// <b>ComboBoxItem</b> cannot be converted to <see cref="T:System.UInt16"/>.
        /// </exception>
        [CLSCompliant(false)]
        protected ushort ToUInt16(IFormatProvider provider)
        {
            throw new InvalidCastException("Cannot cast i2.Windows.Forms.ComboBoxItem to System.UInt16.");
        }

        uint IConvertible.ToUInt32(IFormatProvider provider)
        {
            return this.ToUInt32(provider);
        }

        /// <summary>
        /// Converts the value of the current <see cref="ComboBoxItem"/> object to a 32-bit unsigned integer.
        /// </summary>
        /// <param name="provider">
        /// An <see cref="T:System.IFormatProvider"/> interface implementation that supplies culture-specific formatting information.
        /// </param>
        /// <returns>
        /// A 32-bit unsigned integer equivalent to the value of the current <see cref="ComboBoxItem"/> object.
        /// </returns>
        /// <exception cref="T:System.InvalidCastException">
        /// <b>ComboBoxItem</b> cannot be converted to <see cref="T:System.UInt32"/>.
        /// </exception>
        [CLSCompliant(false)]
        protected uint ToUInt32(IFormatProvider provider)
        {
            throw new InvalidCastException("Cannot cast i2.Windows.Forms.ComboBoxItem to System.UInt32.");
        }

        ulong IConvertible.ToUInt64(IFormatProvider provider)
        {
            return this.ToUInt64(provider);
        }

        /// <summary>
        /// Converts the value of the current <see cref="ComboBoxItem"/> object to a 64-bit unsigned integer.
        /// </summary>
        /// <param name="provider">
        /// An <see cref="T:System.IFormatProvider"/> interface implementation that supplies culture-specific formatting information.
        /// </param>
        /// <returns>
        /// A 64-bit unsigned integer equivalent to the value of the current <see cref="ComboBoxItem"/> object.
        /// </returns>
        /// <exception cref="T:System.InvalidCastException">
        /// <b>ComboBoxItem</b> cannot be converted to <see cref="T:System.UInt64"/>.
        /// </exception>
        [CLSCompliant(false)]
        protected ulong ToUInt64(IFormatProvider provider)
        {
            throw new InvalidCastException("Cannot cast i2.Windows.Forms.ComboBoxItem to System.UInt64.");
        }

        #endregion

        /// <summary>
        /// Callers need the serialization formatter permission wherever code access security is
        /// enforced.
        /// </summary>
        [SecurityPermission(SecurityAction.Demand, SerializationFormatter = true)]
        public virtual void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            // These five keys are the whole serialized state. A subclass overriding this must
            // still write them, or the base deserialization constructor cannot read the item back.
            info.AddValue("Text", this.m_text);
            info.AddValue("ImageIndex", this.m_imageIndex);
            info.AddValue("Enabled", this.m_enabled);
            info.AddValue("IsTitle", this.m_isTitle);
            info.AddValue("IndentLevel", this.m_indentLevel);
        }

        /// <summary>
        /// Hidden keeps the designer from writing this property out as separate code.
        /// </summary>
        [Category("Misc"),
        Description("The text of the item in an i2.Windows.Forms.ComboBox control."),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string Text
        {
            get
            {
                return this.m_text;
            }
            set
            {
                this.m_text = value;
                // When the owner sizes its drop-down to its items, changing the text, title state
                // or indent recomputes the width. ImageIndex, Enabled and Tag changes do not
                // trigger this.
                if (this.m_owner != null && this.m_owner.AutoSizeDropDownWidth)
                    this.m_owner.DropDownWidth = this.m_owner.GetAutosizeDropDownWidth();
            }
        }

        /// <summary>
        /// -1 is the default the constructors use when no image index is given.
        /// </summary>
        [Category("Misc"),
        Description("The index of the image that is displayed for the item in an i2.Windows.Forms.ComboBox control."),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
        DefaultValue(-1),
        TypeConverter(typeof (ImageIndexConverter)),
        Editor(typeof (ImageIndexEditor), typeof (System.Drawing.Design.UITypeEditor))]
        public int ImageIndex
        {
            get
            {
                return this.m_imageIndex;
            }
            set
            {
                // The value is stored as given, with no check against the owner's image list.
                this.m_imageIndex = value;
            }
        }

        [Category("Misc"),
        Description("Determines whether the item is enabled within an i2.Windows.Forms.ComboBox control."),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
        DefaultValue(true)]
        public bool Enabled
        {
            get
            {
                return this.m_enabled;
            }
            set
            {
                this.m_enabled = value;
            }
        }

        [Category("Misc"),
        Description("Determines whether the item is displayed as a title within an i2.Windows.Forms.ComboBox control."),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
        DefaultValue(false)]
        public bool IsTitle
        {
            get
            {
                return this.m_isTitle;
            }
            set
            {
                this.m_isTitle = value;
                // A title change resizes the owner's drop-down in the same way as a Text change.
                if (this.m_owner != null && this.m_owner.AutoSizeDropDownWidth)
                    this.m_owner.DropDownWidth = this.m_owner.GetAutosizeDropDownWidth();

            }
        }

        [Category("Misc"),
        Description("The indentation level of the item in the drop-down portion of an i2.Windows.Forms.ComboBox control."
            ),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
        DefaultValue(0)]
        public int IndentLevel
        {
            get
            {
                return this.m_indentLevel;
            }
            set
            {
                this.m_indentLevel = value;
                // An indent change resizes the owner's drop-down in the same way as a Text change.
                if (this.m_owner != null && this.m_owner.AutoSizeDropDownWidth)
                    this.m_owner.DropDownWidth = this.m_owner.GetAutosizeDropDownWidth();
            }
        }

        [Browsable(false)]
        public ImageList ImageList
        {
            // This is null until an owner is set; the item keeps no image list of its own.
            get { return this.m_owner != null ? this.m_owner.ImageList : null; }
        }

        /// <summary>
        /// The string converter lets Tag be entered as text in a property grid, while code can
        /// assign any object.
        /// </summary>
        [Category("Data"),
        Description("An object that contains data to associate with the item."),
        TypeConverter(typeof (StringConverter)),
        DefaultValue(null)]
        public object Tag
        {
            get
            {
                return this.m_tag;
            }
            set
            {
                this.m_tag = value;
            }
        }

        /// <summary>
        /// Clones and deserialized items start without an owner. Until this is called, the setters
        /// resize nothing and ImageList is null.
        /// </summary>
        internal void SetOwner(ComboBox owner)
        {
            this.m_owner = owner;
        }
    }
}
