// Stands in for the native chart engine's styles: fonts, strengths, the chart item styles (one
// class serves every entity representation and labels, one serves links) and the connection and
// junction styles. Styles are values: the engine hands out copies and keeps copies of what it is
// given, so changing a style read from an item or chart changes nothing until it is set back.
using System;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using Interop.cyriRo;

namespace ChartEngine
{
    /// <summary>Base of every engine object: the native object pointer is not handed out.</summary>
    public abstract class Obj : II2_Dispatch
    {
        public int GetpThis => throw new NotImplementedException();
    }

    public class Font : Obj, LNFont
    {
        public int BackColour { get; set; } = 0xFFFFFF;
        public bool Bold { get; set; }
        public FontCharSet CharSet { get; set; } = FontCharSet.CharSetANSI;
        public string FaceName { get; set; } = "Arial";
        public int FontColour { get; set; }
        public bool Italic { get; set; }
        public int PointSize { get; set; } = 10;
        public bool Strikeout { get; set; }
        public bool Underline { get; set; }

        internal static Font Copy(LNFont f) => f == null ? null : new Font
        {
            BackColour = f.BackColour, Bold = f.Bold, CharSet = f.CharSet, FaceName = f.FaceName, FontColour = f.FontColour,
            Italic = f.Italic, PointSize = f.PointSize, Strikeout = f.Strikeout, Underline = f.Underline
        };
    }

    public class Strength : Obj, LNStrength
    {
        public string Name { get; set; }
        public DotStyle DotStyle { get; set; }
    }

    /// <summary>The style every chart item has (LNCIStyle).</summary>
    public class CIStyle : Obj, LNCIStyle
    {
        Dictionary<SubItem, bool> subItems = new Dictionary<SubItem, bool>();
        Font font = new Font();

        public ChartItemTypeMask ItemType { get; internal set; }
        public bool Background { get; set; }
        public LNDateTimeFormat DateTimeFormat { get; set; }
        public LNFont Font { get => ChartEngine.Font.Copy(font); set => font = ChartEngine.Font.Copy(value); }
        public bool ShowDateTimeDescription { get; set; }
        public double SubTextWidth { get; set; } = 1;
        public bool UseSubTextWidth { get; set; }

        /// <summary>Only the label shows until told otherwise.</summary>
        [IndexerName("SubItemVisible")]
        public bool this[SubItem SubItem]
        {
            get => subItems.TryGetValue(SubItem, out bool shown) ? shown : SubItem == SubItem.SubItemLabel;
            set => subItems[SubItem] = value;
        }

        public CIStyle Clone()
        {
            var copy = (CIStyle)MemberwiseClone();
            copy.subItems = new Dictionary<SubItem, bool>(subItems);
            copy.font = ChartEngine.Font.Copy(font);
            return copy;
        }

        /// <summary>A copy of a style handed in, as the kind of item it will be used for.</summary>
        internal static T Own<T>(object style, ChartItemTypeMask type) where T : CIStyle
        {
            var copy = (T)((CIStyle)style).Clone();
            copy.ItemType = type;
            return copy;
        }
    }

    /// <summary>The style of an entity in any representation, and of a label.</summary>
    public class EntityStyle : CIStyle, LNIconStyle, LNBoxStyle, LNCircleStyle, LNEventStyle, LNTextBlockStyle,
        LNThemeStyle, LNOleItemStyle, LNLabelStyle
    {
        public LNEntityType Type { get; set; }
        public int BackColour { get; set; } = 0xFFFFFF;
        public bool Filled { get; set; }
        public int LineWidth { get; set; } = 1;
        public LNStrength Strength { get; set; }
        public IconEnlargement Enlargement { get; set; } = IconEnlargement.ICEnlargeSingle;
        public int IconShadingColour { get; set; }
        public bool OverrideIconShadingColour { get; set; }
        public bool Autosize { get; set; }
        /// <summary>Sizes of circles, event frames and text blocks are in inches.</summary>
        public double Diameter { get; set; } = 0.5;
        public double Width { get; set; } = 1;
        public double Height { get; set; } = 0.5;
        public TextAlignment Alignment { get; set; } = TextAlignment.TextAlignCentre;
        public AutoSizeOption AutoSizeOption { get; set; }
        public bool LinkAreaVisible { get; set; }
        public bool TypeIconVisible { get; set; }
        public bool TypeNameVisible { get; set; }
        public ThemeWiringOption AfterThemeIconWiring { get; set; }
        public ThemeWiringOption LeftMostWiring { get; set; }
        public bool GoesToChartStart { get; set; }
        public bool GoesToChartEnd { get; set; }
        public ThemeTerminator LeftHandTerminator { get; set; } = ThemeTerminator.TerminatorNone;
        public ThemeTerminator RightHandTerminator { get; set; } = ThemeTerminator.TerminatorNone;
        public bool ShowAsIcon { get; set; }
        public bool ShowFrame { get; set; }

        // Not reached by the callers:
        public object PictureWithBackColour(int BackColour) => throw new NotImplementedException();
        public object PictureWithTransparencyColour { get => throw new NotImplementedException(); }
    }

    public class LinkStyle : CIStyle, LNLinkStyle
    {
        public LNLinkType Type { get; set; }
        public ArrowStyle ArrowStyle { get; set; } = ArrowStyle.ArrowNone;
        public int LineWidth { get; set; } = 1;
        public LNStrength Strength { get; set; }
    }

    public class ConnectionStyle : Obj, LNConnectionStyle
    {
        public int FanOut { get; set; } = 20;
        public MultipleLinkStyle Multiplicity { get; set; } = MultipleLinkStyle.MultiplicityMultiple;
        public ThemeWiringOption ThemeWiring { get; set; } = ThemeWiringOption.NoDiversion;

        internal static ConnectionStyle Copy(LNConnectionStyle s) =>
            new ConnectionStyle { FanOut = s.FanOut, Multiplicity = s.Multiplicity, ThemeWiring = s.ThemeWiring };
    }

    public class JunctionStyle : Obj, LNJunctionStyle
    {
        public int Colour { get; set; }
        public int LineWidth { get; set; } = 1;
        public LNStrength Strength { get; set; }
        public JunctionOption ThemeColourAfter { get; set; }
        public JunctionOption ThemeLineWidthAfter { get; set; }
        public JunctionOption ThemeStrengthAfter { get; set; }

        internal JunctionStyle Copy() => (JunctionStyle)MemberwiseClone();
    }
}
