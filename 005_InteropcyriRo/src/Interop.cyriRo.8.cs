/*
 * Declares managed views of four COM interfaces (an event iterator, an event style, a field
 * definition and a font) so that .NET code can call COM objects through runtime-callable wrappers.
 * None of them has a body. Every member is marked InternalCall, and the runtime forwards each call
 * to the COM object, picking it by the interface Guid and the member's DispId and converting
 * arguments as the MarshalAs attributes say. The types connect through their members: LNEventStyle
 * takes and returns LNFont objects, and LNEventIterator yields LNEvent items and copies of itself.
 */
namespace Interop.cyriRo
{
	using System.Runtime.InteropServices;
	using System.Runtime.CompilerServices;
	using System;
	using System.Collections;
	using stdole;

	/// <summary>
	/// COM interface for walking LNEvent items, either with foreach through IEnumerable or with its
	/// own cursor members. The Guid is the interface id the runtime asks the COM object for when
	/// casting, so a wrong value makes the cast throw InvalidCastException.
	/// </summary>
	[TypeLibType(4288)]
	[Guid("29C44E40-28D6-4C95-8DEF-A666763F5B70")]
	[ComImport]
	public interface LNEventIterator : II2_Dispatch, IEnumerable
	{
		/// <summary>
		/// Read-only int that appears with the same DispId and attributes in all four interfaces of
		/// this file; its meaning is set by the COM object, not by any code here.
		/// </summary>
		[DispId(1610743808)]
		int GetpThis
		{
			// InternalCall marks the accessor as having no managed body; the runtime supplies it
			// by forwarding to the COM object, which is why no member in these interfaces has
			// code.
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610743808)]
			[TypeLibFunc((short) 65)]
			get;
		}

		/// <summary>
		/// DispId -4 is the standard COM id for the enumerator member, and the custom marshaler
		/// turns the IEnumVARIANT the object returns into a .NET IEnumerator. The new modifier
		/// hides IEnumerable.GetEnumerator, so foreach over this interface goes through this
		/// COM-backed member; each element arrives as object and must be cast.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(-4)]
		[TypeLibFunc((short) 1)]
		[return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
		new IEnumerator GetEnumerator();
		/// <summary>
		/// AtLast, Current, MoveFirst and MoveNext form a cursor that the caller drives with
		/// separate COM calls; an interface holds no state, so the position lives in the COM
		/// object.
		/// </summary>
		[DispId(1610809345)]
		bool AtLast
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809345)]
			get;
		}

		/// <summary>
		/// Current is marshaled as an interface pointer and comes back typed as LNEvent, so unlike
		/// the foreach path above no cast from object is needed.
		/// </summary>
		[DispId(1610809346)]
		LNEvent Current
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809346)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}

		/// <summary>
		/// Read-only from this side and of the same ChartItemTypeMask type as LNEventStyle.ItemType
		/// below.
		/// </summary>
		[DispId(1610809347)]
		ChartItemTypeMask ItemType
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809347)]
			get;
		}

		/// <summary>
		/// Returns another LNEventIterator as an interface pointer; where its position starts is
		/// decided by the COM object, not by this declaration.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809348)]
		[return: MarshalAs(UnmanagedType.Interface)]
		LNEventIterator Duplicate();
		/// <summary>
		/// MoveFirst and MoveNext return void, so the caller learns the outcome of a move only by
		/// reading AtLast or Current afterwards.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809349)]
		void MoveFirst();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809350)]
		void MoveNext();

	}

	/// <summary>
	/// COM interface for an event's display settings, most of them get/set properties whose getter
	/// and setter share one DispId. The runtime binds each call by member order and DispId, so
	/// reordering members or changing an id sends calls to another member.
	/// </summary>
	[TypeLibType(4288)]
	[Guid("29C44E41-28D6-4C95-8DEF-A666763F5B70")]
	[ComImport]
	public interface LNEventStyle : LNEntityStyle
	{
		[DispId(1610743808)]
		int GetpThis
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610743808)]
			[TypeLibFunc((short) 65)]
			get;
		}

		/// <summary>
		/// Each setter here carries [param: In], so the value is passed into the COM call only and
		/// nothing is copied back to the caller.
		/// </summary>
		[DispId(1610809344)]
		bool Background
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809344)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809344)]
			[param: In]
			set;
		}

		/// <summary>
		/// Getter and setter marshal LNDateTimeFormat as a COM interface pointer, as Font, Type and
		/// Strength below also do.
		/// </summary>
		[DispId(1610809346)]
		LNDateTimeFormat DateTimeFormat
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809346)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809346)]
			[param: In]
			[param: MarshalAs(UnmanagedType.Interface)]
			set;
		}

		/// <summary>
		/// Links this style to the LNFont interface at the end of this file; reading it yields an
		/// LNFont whose own properties are then set through separate COM calls.
		/// </summary>
		[DispId(1610809348)]
		LNFont Font
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809348)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809348)]
			[param: In]
			[param: MarshalAs(UnmanagedType.Interface)]
			set;
		}

		/// <summary>
		/// One of three read-only properties in this interface, with the same ChartItemTypeMask
		/// type as LNEventIterator.ItemType.
		/// </summary>
		[DispId(1610809350)]
		ChartItemTypeMask ItemType
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809350)]
			get;
		}

		[DispId(1610809351)]
		bool ShowDateTimeDescription
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809351)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809351)]
			[param: In]
			set;
		}

		/// <summary>
		/// C# indexer that takes a SubItem and gets or sets a bool. IndexerName publishes it as
		/// SubItemVisible for languages that call it by name, while C# code writes style[subItem];
		/// getter and setter share one DispId.
		/// </summary>
		[IndexerName("SubItemVisible")]
		[DispId(1610809353)]
		bool this[[In] SubItem SubItem]
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809353)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809353)]
			[param: In]
			set;
		}

		[DispId(1610809355)]
		double SubTextWidth
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809355)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809355)]
			[param: In]
			set;
		}

		[DispId(1610809357)]
		bool UseSubTextWidth
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809357)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809357)]
			[param: In]
			set;
		}

		/// <summary>
		/// Type is marshaled as an LNEntityType interface pointer both ways; its DispId lies in a
		/// different range from the members around it, so ids must be copied exactly when editing.
		/// </summary>
		[DispId(1610874880)]
		LNEntityType Type
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610874880)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610874880)]
			[param: In]
			[param: MarshalAs(UnmanagedType.Interface)]
			set;
		}

		[DispId(1610940416)]
		TextAlignment Alignment
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610940416)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610940416)]
			[param: In]
			set;
		}

		[DispId(1610940418)]
		AutoSizeOption AutoSizeOption
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610940418)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610940418)]
			[param: In]
			set;
		}

		/// <summary>
		/// Colours here and in LNFont are plain ints; their bit layout is fixed by the COM object,
		/// and nothing in this file converts them.
		/// </summary>
		[DispId(1610940420)]
		int BackColour
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610940420)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610940420)]
			[param: In]
			set;
		}

		[DispId(1610940422)]
		IconEnlargement Enlargement
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610940422)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610940422)]
			[param: In]
			set;
		}

		[DispId(1610940424)]
		bool Filled
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610940424)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610940424)]
			[param: In]
			set;
		}

		[DispId(1610940426)]
		double Height
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610940426)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610940426)]
			[param: In]
			set;
		}

		[DispId(1610940428)]
		int IconShadingColour
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610940428)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610940428)]
			[param: In]
			set;
		}

		[DispId(1610940430)]
		int LineWidth
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610940430)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610940430)]
			[param: In]
			set;
		}

		[DispId(1610940432)]
		bool LinkAreaVisible
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610940432)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610940432)]
			[param: In]
			set;
		}

		[DispId(1610940434)]
		bool OverrideIconShadingColour
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610940434)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610940434)]
			[param: In]
			set;
		}

		/// <summary>
		/// Read-only and returned as object through IUnknown, so the caller must cast it or query
		/// it for a specific interface before use.
		/// </summary>
		[DispId(1610940436)]
		object PictureWithTransparencyColour
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610940436)]
			[return: MarshalAs(UnmanagedType.IUnknown)]
			get;
		}

		[DispId(1610940437)]
		LNStrength Strength
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610940437)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610940437)]
			[param: In]
			[param: MarshalAs(UnmanagedType.Interface)]
			set;
		}

		[DispId(1610940439)]
		bool TypeIconVisible
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610940439)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610940439)]
			[param: In]
			set;
		}

		[DispId(1610940441)]
		bool TypeNameVisible
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610940441)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610940441)]
			[param: In]
			set;
		}

		[DispId(1610940443)]
		double Width
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610940443)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610940443)]
			[param: In]
			set;
		}

		/// <summary>
		/// The only method in this interface: it passes an int colour in and returns object
		/// marshaled from IUnknown, like PictureWithTransparencyColour. Its parameter shares the
		/// name of the BackColour property but is a separate argument for this call.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610940445)]
		[return: MarshalAs(UnmanagedType.IUnknown)]
		object PictureWithBackColour([In] int BackColour);
	}

	/// <summary>
	/// COM interface for one field definition: three int properties (StartField, EndField,
	/// FieldOption), three strings passed as BSTR and two bool flags, all readable and writable.
	/// </summary>
	[TypeLibType(4288)]
	[Guid("29C44E42-28D6-4C95-8DEF-A666763F5B70")]
	[ComImport]
	public interface LNFieldDefinition : II2_Dispatch
	{
		[DispId(1610743808)]
		int GetpThis
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610743808)]
			[TypeLibFunc((short) 65)]
			get;
		}

		/// <summary>
		/// MarshalAs BStr makes the runtime allocate a COM BSTR for the setter argument and turn
		/// the returned BSTR back into a .NET string.
		/// </summary>
		[DispId(1610809344)]
		string ConstantSource
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809344)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809344)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		/// <summary>
		/// StartField and EndField are separate ints with no range checks here; any rule relating
		/// them is left to the COM object.
		/// </summary>
		[DispId(1610809346)]
		int EndField
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809346)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809346)]
			[param: In]
			set;
		}

		[DispId(1610809348)]
		int FieldOption
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809348)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809348)]
			[param: In]
			set;
		}

		[DispId(1610809350)]
		bool ReplaceIfEmpty
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809350)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809350)]
			[param: In]
			set;
		}

		[DispId(1610809352)]
		string ReplaceText
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809352)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809352)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		[DispId(1610809354)]
		int StartField
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809354)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809354)]
			[param: In]
			set;
		}

		[DispId(1610809356)]
		string StripCharacters
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809356)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809356)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		[DispId(1610809358)]
		bool StripField
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809358)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809358)]
			[param: In]
			set;
		}

	}

	/// <summary>
	/// COM interface for font settings: a BSTR face name, int colours and point size, a FontCharSet
	/// and four bool style flags; LNEventStyle.Font hands out objects of this type.
	/// </summary>
	[TypeLibType(4288)]
	[Guid("29C44E44-28D6-4C95-8DEF-A666763F5B70")]
	[ComImport]
	public interface LNFont : II2_Dispatch
	{
		[DispId(1610743808)]
		int GetpThis
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610743808)]
			[TypeLibFunc((short) 65)]
			get;
		}

		[DispId(1610809344)]
		int BackColour
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809344)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809344)]
			[param: In]
			set;
		}

		[DispId(1610809346)]
		bool Bold
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809346)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809346)]
			[param: In]
			set;
		}

		[DispId(1610809348)]
		FontCharSet CharSet
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809348)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809348)]
			[param: In]
			set;
		}

		/// <summary>
		/// The face name is passed as given; nothing here checks that such a font exists.
		/// </summary>
		[DispId(1610809350)]
		string FaceName
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809350)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809350)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		[DispId(1610809352)]
		int FontColour
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809352)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809352)]
			[param: In]
			set;
		}

		[DispId(1610809354)]
		bool Italic
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809354)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809354)]
			[param: In]
			set;
		}

		/// <summary>
		/// PointSize is an int, so fractional sizes cannot be set through this interface.
		/// </summary>
		[DispId(1610809356)]
		int PointSize
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809356)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809356)]
			[param: In]
			set;
		}

		[DispId(1610809358)]
		bool Strikeout
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809358)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809358)]
			[param: In]
			set;
		}

		[DispId(1610809360)]
		bool Underline
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809360)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809360)]
			[param: In]
			set;
		}

	}

}
