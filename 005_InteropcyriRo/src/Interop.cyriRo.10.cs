namespace Interop.cyriRo {
    using System.Runtime.InteropServices;
    using System;
    using System.Runtime.CompilerServices;
    using System.Collections;
    
    
    /// <summary>
    /// Object used to list and iterate members of category LNIconCategory
    /// </summary>
    [ComImport()]
    [TypeLibType(((short)(4288)))]
    [Guid("29C44E47-28D6-4C95-8DEF-A666763F5B70")]
    public interface LNIconIterator : II2_Dispatch, IEnumerable {
        /// <summary>
        /// TypeLibFunc 65 marks this hidden and restricted, so late-bound callers don't list it. It
        /// is declared again here because members of a base interface get no slots in a ComImport
        /// interface. Slots follow declaration order, so never reorder members.
        /// </summary>
        [DispId(1610743808)]
        int GetpThis {
            [DispId(1610743808)]
            [TypeLibFunc(((short)(65)))]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Gets an enumerator which can enumerate through the collection.
        /// </summary>
        [DispId(-4)]
        [TypeLibFunc(((short)(1)))]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler" +
            ", CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50" +
            "a3a")]
        [MethodImpl(MethodImplOptions.InternalCall)]
        IEnumerator GetEnumerator();
        
        /// <summary>
        /// TRUE if we're at the last position in the iterator.
        /// </summary>
        [DispId(1610809345)]
        bool AtLast {
            [DispId(1610809345)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Returns the LNIcon at the current position of the iterator.
        /// </summary>
        [DispId(1610809346)]
        LNIcon Current {
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(1610809346)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        [DispId(1610809347)]
        ChartItemTypeMask ItemType {
            [DispId(1610809347)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Returns a new copy of the LNIconIterator object. This new copy has the same properties
        /// and, in particular, is set to the same
        /// position in the iteration.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(1610809348)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        LNIconIterator Duplicate();
        
        /// <summary>
        /// Moves the iterator back to the first position in the iteration
        /// </summary>
        [DispId(1610809349)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void MoveFirst();
        
        /// <summary>
        /// Moves the iterator to the next position in the iteration
        /// </summary>
        [DispId(1610809350)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void MoveNext();
    }
    
    /// <summary>
    /// A Icon style object holds the settings for icons
    /// </summary>
    [ComImport()]
    [TypeLibType(((short)(4288)))]
    [Guid("29C44E48-28D6-4C95-8DEF-A666763F5B70")]
    public interface LNIconStyle : LNEntityStyle {
        /// <summary>
        /// This is declared again for the same reason as on the iterator. Moving it, or anything
        /// below it, shifts every later slot.
        /// </summary>
        [DispId(1610743808)]
        int GetpThis {
            [DispId(1610743808)]
            [TypeLibFunc(((short)(65)))]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Is there a background colour
        /// </summary>
        [DispId(1610809344)]
        bool Background {
            // The getter and setter must keep the same DispId. IDispatch tells them apart by
            // invoke flags, not by id.
            [DispId(1610809344)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(1610809344)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }

        [DispId(1610809346)]
        LNDateTimeFormat DateTimeFormat {
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(1610809346)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(1610809346)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }

        [DispId(1610809348)]
        LNFont Font {
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(1610809348)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(1610809348)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }

        [DispId(1610809350)]
        ChartItemTypeMask ItemType {
            [DispId(1610809350)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Are the descriptions displayed alongside the Timestamp?
        /// </summary>
        [DispId(1610809351)]
        bool ShowDateTimeDescription {
            [DispId(1610809351)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(1610809351)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }

        /// <summary>
        /// IndexerName gives this indexer the name SubItemVisible outside C#. In C# it is read and
        /// written as style[subItem], one flag per SubItem value.
        /// </summary>
        [IndexerName("SubItemVisible")]
        [DispId(1610809353)]
        bool this[[In()] SubItem SubItem] {
            [DispId(1610809353)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(1610809353)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// The width in result preview chart pixels of the sub text box showing the linkest value. 
        /// </summary>
        [DispId(1610809355)]
        double SubTextWidth {
            // By its summary, a width set here replaces the default only while UseSubTextWidth is
            // true, so set both together.
            [DispId(1610809355)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(1610809355)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Is the default SubTextWidth overwritten by a value.
        /// </summary>
        [DispId(1610809357)]
        bool UseSubTextWidth {
            [DispId(1610809357)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(1610809357)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }

        /// <summary>
        /// This DispId comes from a different range than the members above, matching a member
        /// inherited from a base interface. It still needs its own declaration and place in this
        /// vtable.
        /// </summary>
        [DispId(1610874880)]
        LNEntityType Type {
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(1610874880)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(1610874880)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// Is the icon enlarged
        /// </summary>
        [DispId(1610940416)]
        IconEnlargement Enlargement {
            [DispId(1610940416)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(1610940416)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Colour value of shading/shadow of the icon
        /// </summary>
        [DispId(1610940418)]
        int IconShadingColour {
            // The colour travels as a plain int in both directions. No conversion from
            // System.Drawing.Color happens here.
            [DispId(1610940418)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(1610940418)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Does the icon use the default icon shading 
        /// </summary>
        [DispId(1610940420)]
        bool OverrideIconShadingColour {
            [DispId(1610940420)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(1610940420)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Return stdpic with TransparentColour as BackColour
        /// </summary>
        [DispId(1610940422)]
        object PictureWithTransparencyColour {
            // The picture is returned as IUnknown, so callers get a bare object and must cast it
            // to the picture interface they need. PictureWithBackColour below returns its picture
            // the same way.
            [return: MarshalAs(UnmanagedType.IUnknown)]
            [DispId(1610940422)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Returns the colour profile picture with new BackColour
        /// </summary>
        [return: MarshalAs(UnmanagedType.IUnknown)]
        [DispId(1610940423)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        object PictureWithBackColour([In()] int BackColour);
    }
}
