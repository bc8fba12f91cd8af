using Interop.cyriRo;
using System;
using System.Security.Permissions;
namespace i2.Notebook.Xml
{
	/// <summary>
	/// A sealed class used internally to convert between enumerations and their matching XML node values.
	/// </summary>
	[StrongNameIdentityPermission(SecurityAction.LinkDemand, PublicKey="0x00240000048000009400000006020000002400005253413100040000010001007dff6aa56c64e901ff5241a4d934c08ddc0c8bc0963b8d244366d15574fc3386596f384a1fbe2d4d4c235e5703239972624b579122d0f37e468989bea90150843834845bc4e04b2e259399644fb6895577aa91a3108f84efc782e0313e52517077feb73b59ca14ad990e2d5f09de5997941012b33973c16b4581d94f6a0c86bf"), CLSCompliant(false)]
	public sealed class XmlChartConvert
	{
		/// <summary>
		/// The class holds only static conversion methods, so the private constructor stops
		/// instances from being created. The attributes on the class limit direct callers to
		/// assemblies whose strong name carries the given public key, and mark the class as not
		/// CLS-compliant.
		/// </summary>
		private XmlChartConvert()
		{
		}

		/// <summary>
		/// Converts a string to an <see cref="T:ArrowStyle"/> value.
		/// </summary>
		/// <param name="v">The string value.</param>
		/// <returns>The resulting <see cref="ArrowStyle"/> value.</returns>
		public static ArrowStyle ToArrowStyle(string v)
		{
			// Matching uses exact, case-sensitive string equality with no trimming. Both
			// "arrowonhead" and " ArrowOnHead" fall through to the default. Null, empty and
			// unrecognised text all give the default, so this method never throws on bad input.
			// The other string parsers here follow the same rule.
			if (v != null)
			{
				if (v == "ArrowOnBoth")
				{
					return ArrowStyle.ArrowOnBoth;
				}
				else
				{
					if (v == "ArrowOnHead")
					{
						return ArrowStyle.ArrowOnHead;
					}
					else
					{
						if (v == "ArrowOnTail")
						{
							return ArrowStyle.ArrowOnTail;
						}
					}
				}
			}
			// "ArrowNone", the text ToString(ArrowStyle) writes for this value, has no case of its
			// own. It reaches ArrowNone only through this fallback. Keep the two defaults in step,
			// or saved charts stop reading back to the value they were written from.
			return ArrowStyle.ArrowNone;
		}

		/// <summary>
		/// Converts a string to an <see cref="T:AttributeBehaviour"/> value.
		/// </summary>
		/// <param name="v">The string value.</param>
		/// <returns>The resulting <see cref="AttributeBehaviour"/> value.</returns>
		public static AttributeBehaviour ToAttributeBehaviour(string v)
		{
			// A switch on a null string reaches the end without matching any case. The explicit
			// check only makes the null path visible, and both paths return the fallback below.
			if (v != null)
			{
				switch (v)
				{
					case "AttMergeAdd":
					{
						return AttributeBehaviour.AttMergeAdd;
					}
					case "AttMergeAddIfNotIn":
					{
						return AttributeBehaviour.AttMergeAddIfNotIn;
					}
					case "AttMergeAddWithLineBreak":
					{
						return AttributeBehaviour.AttMergeAddWithLineBreak;
					}
					case "AttMergeAddWithLineBreakIfNotIn":
					{
						return AttributeBehaviour.AttMergeAddWithLineBreakIfNotIn;
					}
					case "AttMergeAddWithSpace":
					{
						return AttributeBehaviour.AttMergeAddWithSpace;
					}
					case "AttMergeAddWithSpaceIfNotIn":
					{
						return AttributeBehaviour.AttMergeAddWithSpaceIfNotIn;
					}
					case "AttMergeAND":
					{
						return AttributeBehaviour.AttMergeAND;
					}
					case "AttMergeAssign":
					{
						return AttributeBehaviour.AttMergeAssign;
					}
					case "AttMergeMin":
					{
						return AttributeBehaviour.AttMergeMin;
					}
					case "AttMergeMax":
					{
						return AttributeBehaviour.AttMergeMax;
					}
					case "AttMergeOR":
					{
						return AttributeBehaviour.AttMergeOR;
					}
					case "AttMergeSubtract":
					{
						return AttributeBehaviour.AttMergeSubtract;
					}
					case "AttMergeSubtractSwap":
					{
						return AttributeBehaviour.AttMergeSubtractSwap;
					}
					case "AttMergeXOR":
					{
						return AttributeBehaviour.AttMergeXOR;
					}
				}
			}
			// A misspelt or unknown merge rule becomes AttMergeNoOp rather than raising an error,
			// so a typo in the XML silently disables merging for that attribute.
			return AttributeBehaviour.AttMergeNoOp;
		}

		/// <summary>
		/// Converts a string to an <see cref="T:AttributeType"/> value.
		/// </summary>
		/// <param name="v">The string value.</param>
		/// <returns>The resulting <see cref="AttributeType"/> value.</returns>
		public static AttributeType ToAttributeType(string v)
		{
			// The numeric, time and flag types must be named exactly. Any other text, or none, is
			// read as AttText.
			if (v != null)
			{
				if (v == "AttFlag")
				{
					return AttributeType.AttFlag;
				}
				else
				{
					if (v == "AttNumber")
					{
						return AttributeType.AttNumber;
					}
					else
					{
						if (v == "AttTime")
						{
							return AttributeType.AttTime;
						}
					}
				}
			}
			return AttributeType.AttText;
		}

		/// <summary>
		/// Converts a string to an <see cref="T:AutoSizeOption"/> value.
		/// </summary>
		/// <param name="v">The string value.</param>
		/// <returns>The resulting <see cref="AutoSizeOption"/> value.</returns>
		public static AutoSizeOption ToAutoSizeOption(string v)
		{
			if (v != null)
			{
				// The stored text is "Autosize" with a lower-case s, unlike the enum member
				// AutoSize. The comparison is case-sensitive, so "AutoSize" falls through to
				// AutoSizeManual.
				if (v == "Autosize")
				{
					return AutoSizeOption.AutoSize;
				}
				else
				{
					// The stored names do not follow the enum names. "AutosizeManualHeight" maps
					// to AutoSizeOnlyHeight, and "AutosizeManualWidth" maps to AutoSizeOnlyWidth.
					// ToString(AutoSizeOption) writes the same pairs, so renaming either side
					// alone stops XML written by one from reading back through the other.
					if (v == "AutosizeManualHeight")
					{
						return AutoSizeOption.AutoSizeOnlyHeight;
					}
					else
					{
						if (v == "AutosizeManualWidth")
						{
							return AutoSizeOption.AutoSizeOnlyWidth;
						}
					}
				}
			}
			return AutoSizeOption.AutoSizeManual;
		}

		/// <summary>
		/// Converts a string to a <see cref="T:BorderOption"/> value.
		/// </summary>
		/// <param name="v">The string value.</param>
		/// <returns>The resulting <see cref="BorderOption"/> value.</returns>
		public static BorderOption ToBorderOption(string v)
		{
			if (v != null)
			{
				// Both the parse and write sides use the full member names. "BorderStyleNone" is
				// reached only by fallback.
				if (v == "BorderStyleGridRef")
				{
					return BorderOption.BorderStyleGridRef;
				}
				else
				{
					if (v == "BorderStyleLine")
					{
						return BorderOption.BorderStyleLine;
					}
				}
			}
			return BorderOption.BorderStyleNone;
		}
		/// <summary>
		/// Converts a string to a <see cref="T:DotStyle"/> value.
		/// </summary>
		/// <param name="v">The string value.</param>
		/// <returns>The resulting <see cref="DotStyle"/> value.</returns>
		public static DotStyle ToDotStyle(string v)
		{
			if (v != null)
			{
				// DotStyleAny is a distinct recognised value and not the fallback. Unknown text
				// gives DotStyleSolid, not DotStyleAny.
				if (v == "DotStyleAny")
				{
					return DotStyle.DotStyleAny;
				}
				else
				{
					if (v == "DotStyleDashed")
					{
						return DotStyle.DotStyleDashed;
					}
					else
					{
						if (v == "DotStyleDashDot")
						{
							return DotStyle.DotStyleDashDot;
						}
						else
						{
							if (v == "DotStyleDashDotDot")
							{
								return DotStyle.DotStyleDashDotDot;
							}
							else
							{
								if (v == "DotStyleDotted")
								{
									return DotStyle.DotStyleDotted;
								}
							}
						}
					}
				}
			}
			// "DotStyleSolid", as written by ToString(DotStyle), is read back only through this
			// fallback.
			return DotStyle.DotStyleSolid;
		}

		/// <summary>
		/// Converts a string to a <see cref="T:FontCharSet"/> value.
		/// </summary>
		/// <param name="v">The string value.</param>
		/// <returns>The resulting <see cref="FontCharSet"/> value.</returns>
		public static FontCharSet ToFontCharSet(string v)
		{
			if (v != null)
			{
				switch (v)
				{
					case "CharSetArabic":
					{
						return FontCharSet.CharSetArabic;
					}
					case "CharSetBaltic":
					{
						return FontCharSet.CharSetBaltic;
					}
					case "CharSetChineseBig5":
					{
						return FontCharSet.CharSetChineseBig5;
					}
					// CharSetDefault is its own member with its own text and is not the fallback.
					// Null or unrecognised text yields CharSetANSI, so a missing node and an
					// explicit "CharSetDefault" give different results.
					case "CharSetDefault":
					{
						return FontCharSet.CharSetDefault;
					}
					case "CharSetEastEuropean":
					{
						return FontCharSet.CharSetEastEuropean;
					}
					case "CharSetGB2312":
					{
						return FontCharSet.CharSetGB2312;
					}
					case "CharSetGreek":
					{
						return FontCharSet.CharSetGreek;
					}
					case "CharSetHangul":
					{
						return FontCharSet.CharSetHangul;
					}
					case "CharSetHebrew":
					{
						return FontCharSet.CharSetHebrew;
					}
					case "CharSetJohab":
					{
						return FontCharSet.CharSetJohab;
					}
					case "CharSetMac":
					{
						return FontCharSet.CharSetMac;
					}
					case "CharSetOEM":
					{
						return FontCharSet.CharSetOEM;
					}
					case "CharSetRussian":
					{
						return FontCharSet.CharSetRussian;
					}
					case "CharSetShiftJIS":
					{
						return FontCharSet.CharSetShiftJIS;
					}
					case "CharSetSymbol":
					{
						return FontCharSet.CharSetSymbol;
					}
					case "CharSetThai":
					{
						return FontCharSet.CharSetThai;
					}
					case "CharSetTurkish":
					{
						return FontCharSet.CharSetTurkish;
					}
					case "CharSetVietnamese":
					{
						return FontCharSet.CharSetVietnamese;
					}
				}
			}
			// This is reached for null, empty or unknown text, and for "CharSetANSI" itself, which
			// has no case above.
			return FontCharSet.CharSetANSI;
		}

		/// <summary>
		/// Converts a string to a <see cref="T:IconEnlargement"/> value.
		/// </summary>
		/// <param name="v">The string value.</param>
		/// <returns>The resulting <see cref="IconEnlargement"/> value.</returns>
		public static IconEnlargement ToIconEnlargement(string v)
		{
			if (v != null)
			{
				// The enlargement factors are matched only by their exact names. Anything else,
				// including "ICEnlargeSingle" itself, gives ICEnlargeSingle.
				if (v == "ICEnlargeDouble")
				{
					return IconEnlargement.ICEnlargeDouble;
				}
				else
				{
					if (v == "ICEnlargeHalf")
					{
						return IconEnlargement.ICEnlargeHalf;
					}
					else
					{
						if (v == "ICEnlargeQuadruple")
						{
							return IconEnlargement.ICEnlargeQuadruple;
						}
						else
						{
							if (v == "ICEnlargeTriple")
							{
								return IconEnlargement.ICEnlargeTriple;
							}
						}
					}
				}
			}
			return IconEnlargement.ICEnlargeSingle;
		}

		/// <summary>
		/// Converts a string to a <see cref="T:JunctionOption"/> value.
		/// </summary>
		/// <param name="v">The string value.</param>
		/// <returns>The resulting <see cref="JunctionOption"/> value.</returns>
		public static JunctionOption ToJunctionOption(string v)
		{
			if (v != null)
			{
				// The stored names carry a "Style" prefix, while the enum members use
				// "JunctionOption". For example, "StyleCustom" gives JunctionOptionCustom.
				if (v == "StyleCustom")
				{
					return JunctionOption.JunctionOptionCustom;
				}
				else
				{
					if (v == "StyleFromTheme")
					{
						return JunctionOption.JunctionOptionFromTheme;
					}
				}
			}
			// "StyleFromPrevious", which ToString(JunctionOption) writes for this value, reaches
			// it only through this fallback.
			return JunctionOption.JunctionOptionFromPrevious;
		}
		/// <summary>
		/// Converts a string to a <see cref="T:LabelMergeAndPasteRule"/> value.
		/// </summary>
		/// <param name="v">The string value.</param>
		/// <returns>The resulting <see cref="LabelMergeAndPasteRule"/> value.</returns>
		public static LabelMergeAndPasteRule ToLabelMergeAndPasteRule(string v)
		{
			if (v != null)
			{
				// LabelRuleAppend is the fallback, so a missing or unknown rule appends rather
				// than discards.
				if (v == "LabelRuleDiscard")
				{
					return LabelMergeAndPasteRule.LabelRuleDiscard;
				}
				else
				{
					if (v == "LabelRuleMerge")
					{
						return LabelMergeAndPasteRule.LabelRuleMerge;
					}
				}
			}
			return LabelMergeAndPasteRule.LabelRuleAppend;
		}

		/// <summary>
		/// Converts a string to a <see cref="T:LegendArrangement"/> value.
		/// </summary>
		/// <param name="v">The string value.</param>
		/// <returns>The resulting <see cref="LegendArrangement"/> value.</returns>
		public static LegendArrangement ToLegendArrangement(string v)
		{
			if (v != null)
			{
				// The stored text carries a "LegendArrangement" prefix, while the enum members are
				// the bare Tall, Wide and Square. Both sides of the mapping must change together.
				if (v == "LegendArrangementTall")
				{
					return LegendArrangement.Tall;
				}
				else
				{
					if (v == "LegendArrangementWide")
					{
						return LegendArrangement.Wide;
					}
				}
			}
			return LegendArrangement.Square;
		}

		/// <summary>
		/// Converts a string to a <see cref="T:LegendHorizontalAlignment"/> value.
		/// </summary>
		/// <param name="v">The string value.</param>
		/// <returns>The resulting <see cref="LegendHorizontalAlignment"/> value.</returns>
		public static LegendHorizontalAlignment ToLegendHorizontalAlignment(string v)
		{
			if (v != null)
			{
				// Only the horizontal names are recognised here. A vertical name such as
				// "LegendAlignmentTop" falls through to Free instead of being rejected.
				if (v == "LegendAlignmentLeft")
				{
					return LegendHorizontalAlignment.Left;
				}
				else
				{
					if (v == "LegendAlignmentRight")
					{
						return LegendHorizontalAlignment.Right;
					}
				}
			}
			return LegendHorizontalAlignment.Free;
		}
		/// <summary>
		/// Converts a string to a <see cref="T:LegendItemType"/> value.
		/// </summary>
		/// <param name="v">The string value.</param>
		/// <returns>The resulting <see cref="LegendItemType"/> value.</returns>
		public static LegendItemType ToLegendItemType(string v)
		{
			// The stored text is the member name with a "LegendItemType" prefix. For example,
			// "LegendItemTypeFont" gives Font.
			if (v != null)
			{
				switch (v)
				{
					case "LegendItemTypeAttribute":
					{
						return LegendItemType.Attribute;
					}
					case "LegendItemTypeFont":
					{
						return LegendItemType.Font;
					}
					case "LegendItemTypeLine":
					{
						return LegendItemType.Line;
					}
					case "LegendItemTypeLink":
					{
						return LegendItemType.Link;
					}
					case "LegendItemTypeText":
					{
						return LegendItemType.Text;
					}
					case "LegendItemTypeTimeZone":
					{
						return LegendItemType.TimeZone;
					}
				}
			}
			// Icon is the fallback, so "LegendItemTypeIcon", null and any unknown text all give
			// Icon.
			return LegendItemType.Icon;
		}

		/// <summary>
		/// Converts a string to a <see cref="T:LegendVerticalAlignment"/> value.
		/// </summary>
		/// <param name="v">The string value.</param>
		/// <returns>The resulting <see cref="LegendVerticalAlignment"/> value.</returns>
		public static LegendVerticalAlignment ToLegendVerticalAlignment(string v)
		{
			if (v != null)
			{
				// Only the vertical names are recognised here. A horizontal name such as
				// "LegendAlignmentLeft" falls through to Free.
				if (v == "LegendAlignmentBottom")
				{
					return LegendVerticalAlignment.Bottom;
				}
				else
				{
					if (v == "LegendAlignmentTop")
					{
						return LegendVerticalAlignment.Top;
					}
				}
			}
			return LegendVerticalAlignment.Free;
		}

		/// <summary>
		/// Converts a string to a <see cref="T:MultipleLinkStyle"/> value.
		/// </summary>
		/// <param name="v">The string value.</param>
		/// <returns>The resulting <see cref="MultipleLinkStyle"/> value.</returns>
		public static MultipleLinkStyle ToMultipleLinkStyle(string v)
		{
			if (v != null)
			{
				// MultiplicityMultiple is the fallback, so missing text gives multiple links
				// rather than a single one.
				if (v == "MultiplicityDirected")
				{
					return MultipleLinkStyle.MultiplicityDirected;
				}
				else
				{
					if (v == "MultiplicitySingle")
					{
						return MultipleLinkStyle.MultiplicitySingle;
					}
				}
			}
			return MultipleLinkStyle.MultiplicityMultiple;
		}
		/// <summary>
		/// Converts a string to a <see cref="T:PreferredRepresentation"/> value.
		/// </summary>
		/// <param name="v">The string value.</param>
		/// <returns>The resulting <see cref="PreferredRepresentation"/> value.</returns>
		public static PreferredRepresentation ToPreferredRepresentation(string v)
		{
			if (v != null)
			{
				switch (v)
				{
					// RepresentAsIcon has no case and is reached for "RepresentAsIcon", null, and
					// any unrecognised representation.
					case "RepresentAsBorder":
					{
						return PreferredRepresentation.RepresentAsBorder;
					}
					case "RepresentAsBox":
					{
						return PreferredRepresentation.RepresentAsBox;
					}
					case "RepresentAsCircle":
					{
						return PreferredRepresentation.RepresentAsCircle;
					}
					case "RepresentAsEvent":
					{
						return PreferredRepresentation.RepresentAsEvent;
					}
					case "RepresentAsOLE":
					{
						return PreferredRepresentation.RepresentAsOLE;
					}
					case "RepresentAsTextBlock":
					{
						return PreferredRepresentation.RepresentAsTextBlock;
					}
					case "RepresentAsTheme":
					{
						return PreferredRepresentation.RepresentAsTheme;
					}
				}
			}
			return PreferredRepresentation.RepresentAsIcon;
		}
		/// <summary>
		/// Converts a string to a <see cref="T:PrintOrientation"/> value.
		/// </summary>
		/// <param name="v">The string value.</param>
		/// <returns>The resulting <see cref="PrintOrientation"/> value.</returns>
		public static PrintOrientation ToPrintOrientation(string v)
		{
			if (v != null)
			{
				// Landscape is the only value ever recognised. Every other text, including null or
				// a differently cased "orientlandscape", is portrait.
				if (v == "OrientLandscape")
				{
					return PrintOrientation.OrientLandscape;
				}
			}
			// "OrientPortrait" has no test of its own and relies on this fallback to read back.
			return PrintOrientation.OrientPortrait;
		}

		/// <summary>
		/// Converts a string to a <see cref="T:PrintOptions"/> value.
		/// </summary>
		/// <param name="v">The string value.</param>
		/// <returns>The resulting <see cref="PrintOptions"/> value.</returns>
		public static PrintOptions ToPrintOptions(string v)
		{
			if (v != null)
			{
				// PrintNone is the fallback, so unknown text turns printing of the item off.
				if (v == "PrintEveryPage")
				{
					return PrintOptions.PrintEveryPage;
				}
				else
				{
					if (v == "PrintOnce")
					{
						return PrintOptions.PrintOnce;
					}
				}
			}
			return PrintOptions.PrintNone;
		}

		/// <summary>
		/// Converts a <see cref="T:ArrowStyle"/> to a string.
		/// </summary>
		/// <param name="v">The <see cref="ArrowStyle"/> to convert.</param>
		/// <returns>The resulting string.</returns>
		public static string ToString(ArrowStyle v)
		{
			// Any value without a case is written as "ArrowNone", including one cast from an
			// integer outside the enum. For example, (ArrowStyle)99 saves as "ArrowNone" and reads
			// back as ArrowNone, so such values are not kept across a save and load. Every
			// ToString overload below follows the same rule with its own default text.
			ArrowStyle a = v;
			switch (a)
			{
				case ArrowStyle.ArrowOnBoth:
				{
					return "ArrowOnBoth";
				}
				case ArrowStyle.ArrowOnHead:
				{
					return "ArrowOnHead";
				}
				case ArrowStyle.ArrowOnTail:
				{
					return "ArrowOnTail";
				}
			}
			return "ArrowNone";
		}

		/// <summary>
		/// Converts a <see cref="T:AttributeBehaviour"/> to a string.
		/// </summary>
		/// <param name="v">The <see cref="AttributeBehaviour"/> to convert.</param>
		/// <returns>The resulting string.</returns>
		public static string ToString(AttributeBehaviour v)
		{
			AttributeBehaviour a = v;
			switch (a)
			{
				case AttributeBehaviour.AttMergeAdd:
				{
					return "AttMergeAdd";
				}
				case AttributeBehaviour.AttMergeAddIfNotIn:
				{
					return "AttMergeAddIfNotIn";
				}
				case AttributeBehaviour.AttMergeAddWithLineBreak:
				{
					return "AttMergeAddWithLineBreak";
				}
				case AttributeBehaviour.AttMergeAddWithLineBreakIfNotIn:
				{
					return "AttMergeAddWithLineBreakIfNotIn";
				}
				case AttributeBehaviour.AttMergeAddWithSpace:
				{
					return "AttMergeAddWithSpace";
				}
				case AttributeBehaviour.AttMergeAddWithSpaceIfNotIn:
				{
					return "AttMergeAddWithSpaceIfNotIn";
				}
				case AttributeBehaviour.AttMergeAND:
				{
					return "AttMergeAND";
				}
				case AttributeBehaviour.AttMergeAssign:
				{
					return "AttMergeAssign";
				}
				case AttributeBehaviour.AttMergeMax:
				{
					return "AttMergeMax";
				}
				case AttributeBehaviour.AttMergeMin:
				{
					return "AttMergeMin";
				}
				case AttributeBehaviour.AttMergeOR:
				{
					return "AttMergeOR";
				}
				case AttributeBehaviour.AttMergeSubtract:
				{
					return "AttMergeSubtract";
				}
				case AttributeBehaviour.AttMergeSubtractSwap:
				{
					return "AttMergeSubtractSwap";
				}
				case AttributeBehaviour.AttMergeXOR:
				{
					return "AttMergeXOR";
				}
			}
			// This must stay the text that ToAttributeBehaviour falls back from. The parser has no
			// case for "AttMergeNoOp" and relies on the default branch to read it back.
			return "AttMergeNoOp";
		}

		/// <summary>
		/// Converts a <see cref="T:AttributeType"/> to a string.
		/// </summary>
		/// <param name="v">The <see cref="AttributeType"/> to convert.</param>
		/// <returns>The resulting string.</returns>
		public static string ToString(AttributeType v)
		{
			AttributeType a = v;
			switch (a)
			{
				case AttributeType.AttFlag:
				{
					return "AttFlag";
				}
				case AttributeType.AttNumber:
				{
					return "AttNumber";
				}
				case AttributeType.AttTime:
				{
					return "AttTime";
				}
			}
			// "AttText" is read back only through the fallback of ToAttributeType.
			return "AttText";
		}

		/// <summary>
		/// Converts a <see cref="T:AutoSizeOption"/> to a string.
		/// </summary>
		/// <param name="v">The <see cref="AutoSizeOption"/> to convert.</param>
		/// <returns>The resulting string.</returns>
		public static string ToString(AutoSizeOption v)
		{
			AutoSizeOption a = v;
			switch (a)
			{
				// This writes the same mismatched names that ToAutoSizeOption reads. For example,
				// AutoSizeOnlyHeight is stored as "AutosizeManualHeight", not as its own member
				// name.
				case AutoSizeOption.AutoSize:
				{
					return "Autosize";
				}
				case AutoSizeOption.AutoSizeOnlyHeight:
				{
					return "AutosizeManualHeight";
				}
				case AutoSizeOption.AutoSizeOnlyWidth:
				{
					return "AutosizeManualWidth";
				}
			}
			// ToAutoSizeOption has no case for "AutosizeManual". It comes back as AutoSizeManual
			// only through that method's fallback.
			return "AutosizeManual";
		}

		/// <summary>
		/// Converts a <see cref="T:BorderOption"/> to a string.
		/// </summary>
		/// <param name="v">The <see cref="BorderOption"/> to convert.</param>
		/// <returns>The resulting string.</returns>
		public static string ToString(BorderOption v)
		{
			BorderOption b = v;
			switch (b)
			{
				case BorderOption.BorderStyleGridRef:
				{
					return "BorderStyleGridRef";
				}
				case BorderOption.BorderStyleLine:
				{
					return "BorderStyleLine";
				}
			}
			return "BorderStyleNone";
		}
		/// <summary>
		/// Converts a <see cref="T:DotStyle"/> to a string.
		/// </summary>
		/// <param name="v">The <see cref="DotStyle"/> to convert.</param>
		/// <returns>The resulting string.</returns>
		public static string ToString(DotStyle v)
		{
			DotStyle a = v;
			switch (a)
			{
				case DotStyle.DotStyleAny:
				{
					return "DotStyleAny";
				}
				case DotStyle.DotStyleDashed:
				{
					return "DotStyleDashed";
				}
				case DotStyle.DotStyleDotted:
				{
					return "DotStyleDotted";
				}
				case DotStyle.DotStyleDashDot:
				{
					return "DotStyleDashDot";
				}
				case DotStyle.DotStyleDashDotDot:
				{
					return "DotStyleDashDotDot";
				}
			}
			return "DotStyleSolid";
		}

		/// <summary>
		/// Converts a <see cref="T:FontCharSet"/> to a string.
		/// </summary>
		/// <param name="v">The <see cref="FontCharSet"/> to convert.</param>
		/// <returns>The resulting string.</returns>
		public static string ToString(FontCharSet v)
		{
			FontCharSet a = v;
			switch (a)
			{
				case FontCharSet.CharSetArabic:
				{
					return "CharSetArabic";
				}
				case FontCharSet.CharSetBaltic:
				{
					return "CharSetBaltic";
				}
				case FontCharSet.CharSetChineseBig5:
				{
					return "CharSetChineseBig5";
				}
				case FontCharSet.CharSetDefault:
				{
					return "CharSetDefault";
				}
				case FontCharSet.CharSetEastEuropean:
				{
					return "CharSetEastEuropean";
				}
				case FontCharSet.CharSetGB2312:
				{
					return "CharSetGB2312";
				}
				case FontCharSet.CharSetGreek:
				{
					return "CharSetGreek";
				}
				case FontCharSet.CharSetHangul:
				{
					return "CharSetHangul";
				}
				case FontCharSet.CharSetHebrew:
				{
					return "CharSetHebrew";
				}
				case FontCharSet.CharSetJohab:
				{
					return "CharSetJohab";
				}
				case FontCharSet.CharSetMac:
				{
					return "CharSetMac";
				}
				case FontCharSet.CharSetOEM:
				{
					return "CharSetOEM";
				}
				case FontCharSet.CharSetRussian:
				{
					return "CharSetRussian";
				}
				case FontCharSet.CharSetShiftJIS:
				{
					return "CharSetShiftJIS";
				}
				case FontCharSet.CharSetSymbol:
				{
					return "CharSetSymbol";
				}
				case FontCharSet.CharSetThai:
				{
					return "CharSetThai";
				}
				case FontCharSet.CharSetTurkish:
				{
					return "CharSetTurkish";
				}
				case FontCharSet.CharSetVietnamese:
				{
					return "CharSetVietnamese";
				}
			}
			return "CharSetANSI";
		}

		/// <summary>
		/// Converts a <see cref="T:IconEnlargement"/> to a string.
		/// </summary>
		/// <param name="v">The <see cref="IconEnlargement"/> to convert.</param>
		/// <returns>The resulting string.</returns>
		public static string ToString(IconEnlargement v)
		{
			IconEnlargement i = v;
			switch (i)
			{
				case IconEnlargement.ICEnlargeDouble:
				{
					return "ICEnlargeDouble";
				}
				case IconEnlargement.ICEnlargeHalf:
				{
					return "ICEnlargeHalf";
				}
				case IconEnlargement.ICEnlargeQuadruple:
				{
					return "ICEnlargeQuadruple";
				}
				case IconEnlargement.ICEnlargeTriple:
				{
					return "ICEnlargeTriple";
				}
			}
			return "ICEnlargeSingle";
		}

		/// <summary>
		/// Converts a <see cref="T:JunctionOption"/> to a string.
		/// </summary>
		/// <param name="v">The <see cref="JunctionOption"/> to convert.</param>
		/// <returns>The resulting string.</returns>
		public static string ToString(JunctionOption v)
		{
			JunctionOption j = v;
			switch (j)
			{
				case JunctionOption.JunctionOptionCustom:
				{
					return "StyleCustom";
				}
				case JunctionOption.JunctionOptionFromTheme:
				{
					return "StyleFromTheme";
				}
			}
			// If this text changes, ToJunctionOption must keep falling back to
			// JunctionOptionFromPrevious, or the value read back no longer matches.
			return "StyleFromPrevious";
		}
		/// <summary>
		/// Converts a <see cref="T:LabelMergeAndPasteRule"/> to a string.
		/// </summary>
		/// <param name="v">The <see cref="LabelMergeAndPasteRule"/> to convert.</param>
		/// <returns>The resulting string.</returns>
		public static string ToString(LabelMergeAndPasteRule v)
		{
			LabelMergeAndPasteRule l = v;
			switch (l)
			{
				case LabelMergeAndPasteRule.LabelRuleDiscard:
				{
					return "LabelRuleDiscard";
				}
				case LabelMergeAndPasteRule.LabelRuleMerge:
				{
					return "LabelRuleMerge";
				}
			}
			return "LabelRuleAppend";
		}

		/// <summary>
		/// Converts a <see cref="T:LegendArrangement"/> to a string.
		/// </summary>
		/// <param name="v">The <see cref="LegendArrangement"/> to convert.</param>
		/// <returns>The resulting string.</returns>
		public static string ToString(LegendArrangement v)
		{
			LegendArrangement l = v;
			switch (l)
			{
				case LegendArrangement.Tall:
				{
					return "LegendArrangementTall";
				}
				case LegendArrangement.Wide:
				{
					return "LegendArrangementWide";
				}
			}
			// ToLegendArrangement has no case for "LegendArrangementSquare" and returns Square for
			// it only through its fallback.
			return "LegendArrangementSquare";
		}

		/// <summary>
		/// Converts a <see cref="T:LegendHorizontalAlignment"/> to a string.
		/// </summary>
		/// <param name="v">The <see cref="LegendHorizontalAlignment"/> to convert.</param>
		/// <returns>The resulting string.</returns>
		public static string ToString(LegendHorizontalAlignment v)
		{
			LegendHorizontalAlignment l = v;
			switch (l)
			{
				case LegendHorizontalAlignment.Left:
				{
					return "LegendAlignmentLeft";
				}
				case LegendHorizontalAlignment.Right:
				{
					return "LegendAlignmentRight";
				}
			}
			// This text is identical to the one ToString(LegendVerticalAlignment) writes for Free.
			// It reads back as Free through either converter's fallback.
			return "LegendAlignmentFree";
		}
		/// <summary>
		/// Converts a <see cref="T:LegendVerticalAlignment"/> to a string.
		/// </summary>
		/// <param name="v">The <see cref="LegendVerticalAlignment"/> to convert.</param>
		/// <returns>The resulting string.</returns>
		public static string ToString(LegendVerticalAlignment v)
		{
			LegendVerticalAlignment l = v;
			switch (l)
			{
				case LegendVerticalAlignment.Bottom:
				{
					return "LegendAlignmentBottom";
				}
				case LegendVerticalAlignment.Top:
				{
					return "LegendAlignmentTop";
				}
			}
			// This is shared with the horizontal converter, so the text alone does not tell the
			// two axes apart.
			return "LegendAlignmentFree";
		}

		/// <summary>
		/// Converts a <see cref="T:LegendItemType"/> to a string.
		/// </summary>
		/// <param name="v">The <see cref="LegendItemType"/> to convert.</param>
		/// <returns>The resulting string.</returns>
		public static string ToString(LegendItemType v)
		{
			LegendItemType l = v;
			switch (l)
			{
				case LegendItemType.Attribute:
				{
					return "LegendItemTypeAttribute";
				}
				case LegendItemType.Font:
				{
					return "LegendItemTypeFont";
				}
				case LegendItemType.Line:
				{
					return "LegendItemTypeLine";
				}
				case LegendItemType.Link:
				{
					return "LegendItemTypeLink";
				}
				case LegendItemType.Text:
				{
					return "LegendItemTypeText";
				}
				case LegendItemType.TimeZone:
				{
					return "LegendItemTypeTimeZone";
				}
			}
			// ToLegendItemType reads this text back through its default branch, not through a case
			// of its own.
			return "LegendItemTypeIcon";
		}

		/// <summary>
		/// Converts a <see cref="T:MultipleLinkStyle"/> to a string.
		/// </summary>
		/// <param name="v">The <see cref="MultipleLinkStyle"/> to convert.</param>
		/// <returns>The resulting string.</returns>
		public static string ToString(MultipleLinkStyle v)
		{
			MultipleLinkStyle m = v;
			switch (m)
			{
				case MultipleLinkStyle.MultiplicityDirected:
				{
					return "MultiplicityDirected";
				}
				case MultipleLinkStyle.MultiplicitySingle:
				{
					return "MultiplicitySingle";
				}
			}
			return "MultiplicityMultiple";
		}

		/// <summary>
		/// Converts a <see cref="T:PrintOptions"/> to a string.
		/// </summary>
		/// <param name="v">The <see cref="PrintOptions"/> to convert.</param>
		/// <returns>The resulting string.</returns>
		public static string ToString(PrintOptions v)
		{
			PrintOptions p = v;
			switch (p)
			{
				case PrintOptions.PrintEveryPage:
				{
					return "PrintEveryPage";
				}
				case PrintOptions.PrintOnce:
				{
					return "PrintOnce";
				}
			}
			return "PrintNone";
		}

		/// <summary>
		/// Converts a <see cref="T:PrintOrientation"/> to a string.
		/// </summary>
		/// <param name="v">The <see cref="PrintOrientation"/> to convert.</param>
		/// <returns>The resulting string.</returns>
		public static string ToString(PrintOrientation v)
		{
			PrintOrientation p = v;
			// Only OrientLandscape is tested. Every other value, named or not, is written as
			// portrait.
			if (p == PrintOrientation.OrientLandscape)
			{
				return "OrientLandscape";
			}
			return "OrientPortrait";
		}

		/// <summary>
		/// Converts a <see cref="T:PreferredRepresentation"/> to a string.
		/// </summary>
		/// <param name="v">The <see cref="PreferredRepresentation"/> to convert.</param>
		/// <returns>The resulting string.</returns>
		public static string ToString(PreferredRepresentation v)
		{
			PreferredRepresentation p = v;
			switch (p)
			{
				case PreferredRepresentation.RepresentAsBorder:
				{
					return "RepresentAsBorder";
				}
				case PreferredRepresentation.RepresentAsBox:
				{
					return "RepresentAsBox";
				}
				case PreferredRepresentation.RepresentAsCircle:
				{
					return "RepresentAsCircle";
				}
				case PreferredRepresentation.RepresentAsEvent:
				{
					return "RepresentAsEvent";
				}
				case PreferredRepresentation.RepresentAsOLE:
				{
					return "RepresentAsOLE";
				}
				case PreferredRepresentation.RepresentAsTextBlock:
				{
					return "RepresentAsTextBlock";
				}
				case PreferredRepresentation.RepresentAsTheme:
				{
					return "RepresentAsTheme";
				}
			}
			return "RepresentAsIcon";
		}

		/// <summary>
		/// Converts a <see cref="T:SubItem"/> to a string.
		/// </summary>
		/// <param name="v">The <see cref="SubItem"/> to convert.</param>
		/// <returns>The resulting string.</returns>
		public static string ToString(SubItem v)
		{
			// Each case name here must appear as a case in ToSubItem, except the default text
			// written at the end, which that parser reaches by fallback.
			switch (v)
			{
				case SubItem.SubItemDateTime:
				{
					return "SubItemDateTime";
				}
				case SubItem.SubItemDescription:
				{
					return "SubItemDescription";
				}
				case SubItem.SubItemGrades:
				{
					return "SubItemGrades";
				}
				case SubItem.SubItemPin:
				{
					return "SubItemPin";
				}
				case SubItem.SubItemSourceReference:
				{
					return "SubItemSourceReference";
				}
				case SubItem.SubItemSourceType:
				{
					return "SubItemSourceType";
				}
			}
			return "SubItemLabel";
		}

		/// <summary>
		/// Converts a <see cref="T:SummaryFields"/> to a string.
		/// </summary>
		/// <param name="v">The <see cref="SummaryFields"/> to convert.</param>
		/// <returns>The resulting string.</returns>
		public static string ToString(SummaryFields v)
		{
			// This is kept symmetric with ToSummaryFields. A new member needs a case in both, or
			// it is saved as "SummaryFieldTitle".
			switch (v)
			{
				case SummaryFields.SummaryFieldApplication:
				{
					return "SummaryFieldApplication";
				}
				case SummaryFields.SummaryFieldAuthor:
				{
					return "SummaryFieldAuthor";
				}
				case SummaryFields.SummaryFieldCategory:
				{
					return "SummaryFieldCategory";
				}
				case SummaryFields.SummaryFieldComments:
				{
					return "SummaryFieldComments";
				}
				case SummaryFields.SummaryFieldKeywords:
				{
					return "SummaryFieldKeywords";
				}
				case SummaryFields.SummaryFieldSubject:
				{
					return "SummaryFieldSubject";
				}
				case SummaryFields.SummaryFieldTemplate:
				{
					return "SummaryFieldTemplate";
				}
			}
			return "SummaryFieldTitle";
		}

		/// <summary>
		/// Converts a <see cref="T:HeaderFooterPosition"/> to a string.
		/// </summary>
		/// <param name="v">The <see cref="HeaderFooterPosition"/> to convert.</param>
		/// <returns>The resulting string.</returns>
		public static string ToString(HeaderFooterPosition v)
		{
			HeaderFooterPosition h = v;
			// An unlisted value is saved as "HeaderFooterPositionCenter" and reads back as Center.
			switch (h)
			{
				case HeaderFooterPosition.HeaderFooterPositionRight:
				{
					return "HeaderFooterPositionRight";
				}
				case HeaderFooterPosition.HeaderFooterPositionLeft:
				{
					return "HeaderFooterPositionLeft";
				}
			}
			return "HeaderFooterPositionCenter";
		}

		/// <summary>
		/// Converts a <see cref="T:TextAlignment"/> to a string.
		/// </summary>
		/// <param name="v">The <see cref="TextAlignment"/> to convert.</param>
		/// <returns>The resulting string.</returns>
		public static string ToString(TextAlignment v)
		{
			TextAlignment t = v;
			// An unlisted value is saved as "TextAlignAny". It reads back as TextAlignAny, not as
			// its original value.
			switch (t)
			{
				case TextAlignment.TextAlignCentre:
				{
					return "TextAlignCentre";
				}
				case TextAlignment.TextAlignLeft:
				{
					return "TextAlignLeft";
				}
				case TextAlignment.TextAlignRight:
				{
					return "TextAlignRight";
				}
			}
			return "TextAlignAny";
		}

		/// <summary>
		/// Converts a <see cref="T:ThemeTerminator"/> to a string.
		/// </summary>
		/// <param name="v">The <see cref="ThemeTerminator"/> to convert.</param>
		/// <returns>The resulting string.</returns>
		public static string ToString(ThemeTerminator v)
		{
			ThemeTerminator t = v;
			switch (t)
			{
				case ThemeTerminator.TerminatorArrow:
				{
					return "TerminatorArrow";
				}
				case ThemeTerminator.TerminatorBar:
				{
					return "TerminatorBar";
				}
				case ThemeTerminator.TerminatorBox:
				{
					return "TerminatorBox";
				}
				case ThemeTerminator.TerminatorClosedCircle:
				{
					return "TerminatorClosedCircle";
				}
				case ThemeTerminator.TerminatorInverseArrow:
				{
					return "TerminatorInverseArrow";
				}
				case ThemeTerminator.TerminatorOpenCircle:
				{
					return "TerminatorOpenCircle";
				}
				case ThemeTerminator.TerminatorTriangle:
				{
					return "TerminatorTriangle";
				}
				case ThemeTerminator.TerminatorY:
				{
					return "TerminatorY";
				}
			}
			// ToThemeTerminator reads this text back through its default branch.
			return "TerminatorNone";
		}

		/// <summary>
		/// Converts a <see cref="T:ThemeWiringOption"/> to a string.
		/// </summary>
		/// <param name="v">The <see cref="ThemeWiringOption"/> to convert.</param>
		/// <returns>The resulting string.</returns>
		public static string ToString(ThemeWiringOption v)
		{
			ThemeWiringOption t = v;
			switch (t)
			{
				case ThemeWiringOption.GoesToNextEventHeight:
				{
					return "GoesToNextEventHeight";
				}
				case ThemeWiringOption.KeepsAtEventHeight:
				{
					return "KeepsAtEventHeight";
				}
				case ThemeWiringOption.ReturnsToThemeHeight:
				{
					return "ReturnsToThemeHeight";
				}
			}
			// "NoDiversion" is also what ToThemeWiringOption returns for unknown text.
			return "NoDiversion";
		}

		/// <summary>
		/// Converts a <see cref="T:TimeBarLabelAlignment"/> to a string.
		/// </summary>
		/// <param name="v">The <see cref="TimeBarLabelAlignment"/> to convert.</param>
		/// <returns>The resulting string.</returns>
		public static string ToString(TimeBarLabelAlignment v)
		{
			TimeBarLabelAlignment t = v;
			// An unlisted value is saved as "TimeBarAlignCentre" and reads back as
			// TimeBarAlignCentre.
			switch (t)
			{
				case TimeBarLabelAlignment.TimeBarAlignLeft:
				{
					return "TimeBarAlignLeft";
				}
				case TimeBarLabelAlignment.TimeBarAlignRight:
				{
					return "TimeBarAlignRight";
				}
			}
			return "TimeBarAlignCentre";
		}

		/// <summary>
		/// Converts a string to a <see cref="T:SubItem"/> value.
		/// </summary>
		/// <param name="v">The string value.</param>
		/// <returns>The resulting <see cref="SubItem"/> value.</returns>
		public static SubItem ToSubItem(string v)
		{
			if (v != null)
			{
				// "SubItemLabel", which ToString(SubItem) writes for SubItemLabel and for any
				// unlisted value, has no case and is read back through the fallback.
				switch (v)
				{
					case "SubItemDateTime":
					{
						return SubItem.SubItemDateTime;
					}
					case "SubItemDescription":
					{
						return SubItem.SubItemDescription;
					}
					case "SubItemGrades":
					{
						return SubItem.SubItemGrades;
					}
					case "SubItemPin":
					{
						return SubItem.SubItemPin;
					}
					case "SubItemSourceReference":
					{
						return SubItem.SubItemSourceReference;
					}
					case "SubItemSourceType":
					{
						return SubItem.SubItemSourceType;
					}
				}
			}
			return SubItem.SubItemLabel;
		}
		/// <summary>
		/// Converts a string to a <see cref="T:SummaryFields"/> value.
		/// </summary>
		/// <param name="v">The string value.</param>
		/// <returns>The resulting <see cref="SummaryFields"/> value.</returns>
		public static SummaryFields ToSummaryFields(string v)
		{
			if (v != null)
			{
				// "SummaryFieldTitle" is read back only through this method's fallback, so unknown
				// field names become the title field.
				switch (v)
				{
					case "SummaryFieldApplication":
					{
						return SummaryFields.SummaryFieldApplication;
					}
					case "SummaryFieldAuthor":
					{
						return SummaryFields.SummaryFieldAuthor;
					}
					case "SummaryFieldCategory":
					{
						return SummaryFields.SummaryFieldCategory;
					}
					case "SummaryFieldComments":
					{
						return SummaryFields.SummaryFieldComments;
					}
					case "SummaryFieldKeywords":
					{
						return SummaryFields.SummaryFieldKeywords;
					}
					case "SummaryFieldSubject":
					{
						return SummaryFields.SummaryFieldSubject;
					}
					case "SummaryFieldTemplate":
					{
						return SummaryFields.SummaryFieldTemplate;
					}
				}
			}
			return SummaryFields.SummaryFieldTitle;
		}

		/// <summary>
		/// Converts a string to a <see cref="T:HeaderFooterPosition"/> value.
		/// </summary>
		/// <param name="v">The string value.</param>
		/// <returns>The resulting <see cref="HeaderFooterPosition"/> value.</returns>
		public static HeaderFooterPosition ToHeaderFooterPosition(string v)
		{
			if (v != null)
			{
				// The spelling here is "Center", unlike TextAlignment and TimeBarLabelAlignment,
				// which use "Centre". "HeaderFooterPositionCentre" still gives Center, but only
				// because it is unknown and falls through.
				if (v == "HeaderFooterPositionLeft")
				{
					return HeaderFooterPosition.HeaderFooterPositionLeft;
				}
				else
				{
					if (v == "HeaderFooterPositionRight")
					{
						return HeaderFooterPosition.HeaderFooterPositionRight;
					}
				}
			}
			return HeaderFooterPosition.HeaderFooterPositionCenter;
		}

		/// <summary>
		/// Converts a string to a <see cref="T:ThemeTerminator"/> value.
		/// </summary>
		/// <param name="v">The string value.</param>
		/// <returns>The resulting <see cref="ThemeTerminator"/> value.</returns>
		public static ThemeTerminator ToThemeTerminator(string v)
		{
			if (v != null)
			{
				// TerminatorNone has no case. Missing or unknown text draws no terminator.
				switch (v)
				{
					case "TerminatorArrow":
					{
						return ThemeTerminator.TerminatorArrow;
					}
					case "TerminatorBar":
					{
						return ThemeTerminator.TerminatorBar;
					}
					case "TerminatorBox":
					{
						return ThemeTerminator.TerminatorBox;
					}
					case "TerminatorClosedCircle":
					{
						return ThemeTerminator.TerminatorClosedCircle;
					}
					case "TerminatorInverseArrow":
					{
						return ThemeTerminator.TerminatorInverseArrow;
					}
					case "TerminatorOpenCircle":
					{
						return ThemeTerminator.TerminatorOpenCircle;
					}
					case "TerminatorTriangle":
					{
						return ThemeTerminator.TerminatorTriangle;
					}
					case "TerminatorY":
					{
						return ThemeTerminator.TerminatorY;
					}
				}
			}
			return ThemeTerminator.TerminatorNone;
		}

		/// <summary>
		/// Converts a string to a <see cref="T:TextAlignment"/> value.
		/// </summary>
		/// <param name="v">The string value.</param>
		/// <returns>The resulting <see cref="TextAlignment"/> value.</returns>
		public static TextAlignment ToTextAlignment(string v)
		{
			if (v != null)
			{
				// This file uses the spelling "Centre", while HeaderFooterPosition uses "Center".
				// "TextAlignCenter" is therefore unknown here and falls through to TextAlignAny.
				if (v == "TextAlignCentre")
				{
					return TextAlignment.TextAlignCentre;
				}
				else
				{
					if (v == "TextAlignLeft")
					{
						return TextAlignment.TextAlignLeft;
					}
					else
					{
						if (v == "TextAlignRight")
						{
							return TextAlignment.TextAlignRight;
						}
					}
				}
			}
			// TextAlignAny, not a left or centre alignment, is what unknown or missing text
			// becomes.
			return TextAlignment.TextAlignAny;
		}

		/// <summary>
		/// Converts a string to a <see cref="T:ThemeWiringOption"/> value.
		/// </summary>
		/// <param name="v">The string value.</param>
		/// <returns>The resulting <see cref="ThemeWiringOption"/> value.</returns>
		public static ThemeWiringOption ToThemeWiringOption(string v)
		{
			if (v != null)
			{
				// NoDiversion is the fallback, so only the three exact names below select a wiring
				// option.
				if (v == "GoesToNextEventHeight")
				{
					return ThemeWiringOption.GoesToNextEventHeight;
				}
				else
				{
					if (v == "KeepsAtEventHeight")
					{
						return ThemeWiringOption.KeepsAtEventHeight;
					}
					else
					{
						if (v == "ReturnsToThemeHeight")
						{
							return ThemeWiringOption.ReturnsToThemeHeight;
						}
					}
				}
			}
			return ThemeWiringOption.NoDiversion;
		}

		/// <summary>
		/// Converts a string to a <see cref="T:TimeBarLabelAlignment"/> value.
		/// </summary>
		/// <param name="v">The string value.</param>
		/// <returns>The resulting <see cref="TimeBarLabelAlignment"/> value.</returns>
		public static TimeBarLabelAlignment ToTimeBarLabelAlignment(string v)
		{
			if (v != null)
			{
				// The spelling is "Centre" here. Anything other than the two exact names below,
				// including "TimeBarAlignCenter", gives TimeBarAlignCentre.
				if (v == "TimeBarAlignLeft")
				{
					return TimeBarLabelAlignment.TimeBarAlignLeft;
				}
				else
				{
					if (v == "TimeBarAlignRight")
					{
						return TimeBarLabelAlignment.TimeBarAlignRight;
					}
				}
			}
			return TimeBarLabelAlignment.TimeBarAlignCentre;
		}
	}
}
