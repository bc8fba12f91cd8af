/*
 * Turns a source of theme colours into cached colours, pens and brushes, works out the active
 * visual theme, and paints filled rectangles, polygons, borders and caption bars with them.
 * Setting ThemeColours calls Update, which recomputes the themed and high-contrast flags, empties
 * every cache and picks a ThemeType. It chooses from the OS version and, on XP-era versions, from
 * the registry. The static painting methods map a PaintType to top, bottom and border colours
 * through SelectColours. They then fill with a cached solid brush when the two colours match and
 * with a cached linear gradient brush otherwise. Cached pens and brushes are shared, so disposing
 * one would break later users of the same key.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Text;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using Microsoft.Win32;
using Interop.cyriRo;

namespace i2.Notebook.Support
{
    /// <summary>
    /// Singleton class for managing themes.
    /// Themed Windows controls do not use this class.
    /// </summary>
    [CLSCompliant(false)]
    public sealed class TaskBarTheming
    {
        /// <summary>
        /// Created by the static initializer; every static member works through this one instance.
        /// </summary>
        private static TaskBarTheming sCurrent = new TaskBarTheming();

        /// <summary>
        /// Null until ThemeColours is set; while null, the UI counts as unthemed and every theme
        /// colour falls back to SystemColors.Control.
        /// </summary>
        private Interop.cyriRo.LNUIThemeColours mThemeColours;

        /// <summary>
        /// Filled lazily by GetUIThemeColour and emptied only by Update.
        /// </summary>
        private Dictionary<UIThemeColours, Color> mUIColourCache;
        private Dictionary<Tuple<Color, float>, Pen> mPenCache;
        private Dictionary<Color, SolidBrush> mSolidBrushCache;
        /// <summary>
        /// Keyed by rectangle as well as colours and angle, so each distinct position and size gets
        /// its own brush, which stays until the next Update.
        /// </summary>
        private Dictionary<Quintle<Rectangle, Color, Color, float>, LinearGradientBrush> mLinearGradientBrushCache;

        private bool mIsThemed;
        private bool mIsHighContrast;
        private ThemeType mCurrentTheme;

        /// <summary>
        /// GDI+ measures a gradient angle clockwise from the x axis, so 90 runs the gradient from
        /// the top edge to the bottom edge, matching the top and bottom colour names.
        /// </summary>
        private float paintAngle = 90f;

        /// <summary>
        /// Padding(3) puts 3 pixels on all four sides.
        /// </summary>
        private Padding mDefaultPadding = new Padding(3);


        ///<summary>
        ///Access to current theme settings.
        ///</summary>
        public static TaskBarTheming Current
        {
            get { return sCurrent; }
        }




        private TaskBarTheming()
        {
            mUIColourCache = new Dictionary<UIThemeColours, Color>();
            mPenCache = new Dictionary<Tuple<Color, float>, Pen>();
            mSolidBrushCache = new Dictionary<Color, SolidBrush>();
            mLinearGradientBrushCache = new Dictionary<Quintle<Rectangle, Color, Color, float>, LinearGradientBrush>();
        }




        ///<summary>
        ///To set the CaptionBackground, MenuBackground etc colors for non-Themed situations
        ///</summary>
        public Interop.cyriRo.LNUIThemeColours ThemeColours
        {
            // There is no getter; every assignment runs Update at once, so assigning the same
            // object again still clears all caches.
            set
            {
                mThemeColours = value;
                Update();
            }
        }

        /// <summary>The angle used when drawing linear gradients.</summary>
        public float PaintAngle
        {
            get { return paintAngle; }
            set { paintAngle = value; }
        }

        ///<summary>
        ///Default padding for docking windows
        ///</summary>
        public Padding DefaultPadding
        {
            get { return mDefaultPadding; }
            set { mDefaultPadding = value; }
        }



        internal bool IsUIThemed
        {
            get { return mIsThemed; }
        }


        internal bool IsUIHighContrast
        {
            get { return mIsHighContrast; }
        }


        internal ThemeType CurentUITheme
        {
            get { return mCurrentTheme; }
        }




        ///<summary>
        ///Updates theme meta-data in response to changes in style or color-scheme.
        ///</summary>
        public void Update()
        {
            // High contrast is counted only when the UI is not themed: a source that reports both
            // gives IsThemed true and IsHighContrast false.
            mIsThemed = ((mThemeColours != null) && mThemeColours.IsThemed);
            mIsHighContrast = ((!mIsThemed) && ((mThemeColours != null) && mThemeColours.IsHighContrast));
            // The caches are emptied before theme detection, so nothing computed from the previous
            // colour source can be returned afterwards.
            mUIColourCache.Clear();
            mPenCache.Clear();
            mSolidBrushCache.Clear();
            mLinearGradientBrushCache.Clear();

            // Without a theme, WindowsClassic is chosen whatever the OS version.
            if (!mIsThemed)
            {
                mCurrentTheme = ThemeType.WindowsClassic;
                return;
            }

            // Major version 5 needs a further check of the minor version, and 6 maps straight to
            // Vista. Any other major version, higher ones included, is reported through Trace.Fail
            // and treated as WindowsClassic.
            switch (Environment.OSVersion.Version.Major)
            {
                // Windows 2000 / XP
                case 5:
                    {
                        switch (Environment.OSVersion.Version.Minor)
                        {
                            // Windows 2000
                            case 0:
                                {
                                    mCurrentTheme = ThemeType.WindowsClassic;
                                    return;
                                }
                            // Windows XP
                            case 1:
                            case 2:
                                {
                                    // The theme counts as active only when ThemeActive is the
                                    // string "1"; a missing key or value drops through to
                                    // WindowsClassic.
                                    RegistryKey themeKey = Registry.CurrentUser.OpenSubKey(@"Software\Microsoft\Windows\CurrentVersion\ThemeManager");
                                    if ((themeKey != null) && ("1" == (string)themeKey.GetValue("ThemeActive")))
                                    {
                                        // ColorName is compared case-insensitively against three
                                        // names; a missing or unrecognised name also drops through
                                        // to WindowsClassic.
                                        string name = (string)themeKey.GetValue("ColorName");
                                        if (name != null)
                                        {
                                            if (0 == string.Compare(name, "NormalColor", true))
                                            {
                                                mCurrentTheme = ThemeType.XPBlue;
                                                return;
                                            }
                                            else if (0 == string.Compare(name, "HomeStead", true))
                                            {
                                                mCurrentTheme = ThemeType.XPGreen;
                                                return;
                                            }
                                            else if (0 == string.Compare(name, "Metallic", true))
                                            {
                                                mCurrentTheme = ThemeType.XPSilver;
                                                return;
                                            }
                                        }
                                    }
                                    mCurrentTheme = ThemeType.WindowsClassic;
                                    return;
                                }
                            default:
                                {
                                    Trace.Fail("i2.Notebook.Support.TaskBarTheming(OSTheme): Inknown operating system!");
                                    mCurrentTheme = ThemeType.WindowsClassic;
                                    return;
                                }
                        }
                    }

                // Windows Vista
                case 6:
                    {
                        mCurrentTheme = ThemeType.Vista;
                        return;
                    }

                default:
                    {
                        Trace.Fail("i2.Notebook.Support.TaskBarTheming(OSTheme): Invalid operating system detected!");
                        mCurrentTheme = ThemeType.WindowsClassic;
                        return;
                    }
            }
        }




        /// <summary>
        /// The first request for a colour asks mThemeColours and converts the Win32 colour value
        /// with ColorTranslator.FromWin32. Later requests return the cached Color until Update
        /// clears the cache.
        /// </summary>
        internal Color GetUIThemeColour(Interop.cyriRo.UIThemeColours themeColour)
        {
            if (!mUIColourCache.ContainsKey(themeColour))
            {
                mUIColourCache.Add(
                    themeColour,
                    (mThemeColours != null)
                    ? ColorTranslator.FromWin32(mThemeColours.GetColour(themeColour))
                    : SystemColors.Control
                );
            }
            return mUIColourCache[themeColour];
        }


        /// <summary>
        /// The same Pen object comes back for every call with an equal colour and width.
        /// </summary>
        internal Pen GetUIPen(Color colour, float width)
        {
            Tuple<Color, float> key = new Tuple<Color, float>(colour, width);
            if (!mPenCache.ContainsKey(key))
            {
                mPenCache.Add(key, new Pen(colour, width));
            }
            return mPenCache[key];
        }


        internal SolidBrush GetUISolidBrush(Color colour)
        {
            if (!mSolidBrushCache.ContainsKey(colour))
            {
                mSolidBrushCache.Add(colour, new SolidBrush(colour));
            }
            return mSolidBrushCache[colour];
        }


        /// <summary>
        /// The rectangle is part of the key because a LinearGradientBrush fixes its gradient
        /// geometry when created, so a brush made for one rectangle would not fit another.
        /// </summary>
        internal LinearGradientBrush GetUILinearGradientBrush(Rectangle r, Color topColour, Color bottomColour, float angle)
        {
            Quintle<Rectangle, Color, Color, float> key = new Quintle<Rectangle, Color, Color, float>(r, topColour, bottomColour, angle);
            if (!mLinearGradientBrushCache.ContainsKey(key))
            {
                mLinearGradientBrushCache.Add(key, new LinearGradientBrush(r, topColour, bottomColour, angle));
            }
            return mLinearGradientBrushCache[key];
        }




        ///<summary>
        ///Gets the LinkLabelColour from the UI theme.
        ///</summary>
        public static Color LinkLabelColour
        {
            // A fixed RGB colour that does not depend on the theme colour source.
            get { return Color.FromArgb(0x00, 0x3D, 0xB2); }
        }


        ///<summary>
        ///Current UI theme in use.
        ///</summary>
        public static ThemeType CurrentTheme
        {
            get { return Current.CurentUITheme; }
        }


        ///<summary>
        ///Whether we're drawing in a Themed state.
        ///</summary>
        public static bool IsThemed
        {
            get { return Current.IsUIThemed; }
        }


        ///<summary>
        ///Whether we're running under a high-contrast theme.
        ///</summary>
        public static bool IsHighContrast
        {
            get { return Current.IsUIHighContrast; }
        }




        ///<summary>
        ///Gets a Pen instance according to the colour and width.
        ///</summary>
        public static Pen GetPen(Color colour, float width)
        {
            return Current.GetUIPen(colour, width);
        }


        ///<summary>
        ///Gets a SolidBrush instance according to the colour.
        ///</summary>
        public static SolidBrush GetSolidBrush(Color colour)
        {
            return Current.GetUISolidBrush(colour);
        }


        ///<summary>
        ///Gets a LinearGradientBrush instance according to the size and colours.
        ///</summary>
        public static LinearGradientBrush GetLinearGradientBrush(Rectangle r, Color topColour, Color bottomColour, float angle)
        {
            return Current.GetUILinearGradientBrush(r, topColour, bottomColour, angle);
        }


        /// <summary>
        /// Gets a colour from the current UI theme colours.
        /// </summary>
        public static Color GetColourFromTheme(UIThemeColours themeColour)
        {
            return Current.GetUIThemeColour(themeColour);
        }


        /// <summary>
        /// An empty rectangle returns early, before any gradient brush is requested, because GDI+
        /// cannot build a linear gradient over a zero-width or zero-height rectangle.
        /// </summary>
        private static void PaintFilledRectangle(Rectangle bounds, Graphics graphics, Color topColour, Color bottomColour, float angle)
        {
            if ((bounds.Width == 0) || (bounds.Height == 0))
            {
                return;
            }
            // Equal colours use a plain solid brush, so no gradient brush is built or cached.
            if (topColour.Equals(bottomColour))
            {
                graphics.FillRectangle(Current.GetUISolidBrush(topColour), bounds);
            }
            else
            {
                graphics.FillRectangle(Current.GetUILinearGradientBrush(bounds, topColour, bottomColour, angle), bounds);
            }
        }

        private static void PaintFilledPolygon(Point[] points, Graphics graphics, Color topColour, Color bottomColour, float angle)
        {
            if (points.Length == 0)
            {
                return;
            }
            if (topColour.Equals(bottomColour))
            {
                graphics.FillPolygon(Current.GetUISolidBrush(topColour), points);
            }
            else
            {
                // The gradient needs a rectangle, so the bounding box of the points is used. For
                // example, points (2,5), (10,5) and (6,9) give the rectangle (2,5) with width 8
                // and height 4.
                int minX = int.MaxValue;
                int maxX = int.MinValue;
                int minY = int.MaxValue;
                int maxY = int.MinValue;
                for (int i = 0; i < points.Length; ++i)
                {
                    minX = Math.Min(minX, points[i].X);
                    maxX = Math.Max(maxX, points[i].X);
                    minY = Math.Min(minY, points[i].Y);
                    maxY = Math.Max(maxY, points[i].Y);
                }
                Rectangle r = new Rectangle(minX, minY, maxX - minX, maxY - minY);
                // Points all on one horizontal or vertical line give a zero-sized box, and the
                // polygon is then not painted at all.
                if ((r.Width == 0) || (r.Height == 0))
                {
                    return;
                }
                graphics.FillPolygon(Current.GetUILinearGradientBrush(r, topColour, bottomColour, angle), points);
            }
        }


        ///<summary>
        ///Paints a background on the control according specified PaintType.
        ///Suitable for Windows UserControls and Forms.
        ///</summary>
        public static void PaintControlBackground(Control control, Graphics graphics, PaintType paintType)
        {
            Color topColour, bottomColour, borderColour;
            SelectColours(paintType, out topColour, out bottomColour, out borderColour);

            // With no gradient and no border, the control's BackColor is set instead of painting,
            // so the graphics argument goes unused. Otherwise only the fill is drawn, over the
            // control's ClientRectangle.
            if (topColour == bottomColour && borderColour == Color.Empty)
            {
                control.BackColor = topColour;
            }
            else
            {
                PaintFilledRectangle(control.ClientRectangle, graphics, topColour, bottomColour, Current.PaintAngle);
            }
        }


        ///<summary>
        ///Paints the caption bar area of docking windows.
        ///</summary>
        public static void PaintCaptionBackground(Rectangle bounds, Graphics graphics, bool drawLine)
        {
            // The caption background is always a flat CaptionBackground fill; the border line is
            // optional.
            PaintBackgroundRectangle(bounds, graphics, PaintType.FlatBackground);
            // Bottom is exclusive, so the line at Bottom - 1 lies on the last pixel row inside the
            // bounds.
            if (drawLine && (bounds.Width > 0 && bounds.Height > 0))
            {
                // draw bottom border
                graphics.DrawLine(
                    Current.GetUIPen(
                        GetColourFromTheme(UIThemeColours.DockableWindow_CaptionBorder),
                        0.6f),
                    new Point(bounds.Left, bounds.Bottom - 1),
                    new Point(bounds.Right, bounds.Bottom - 1));
            }
        }


        ///<summary>
        ///Paints a rectangle as specified by the PaintType.
        ///</summary>
        public static void PaintBackgroundRectangle(Rectangle bounds, Graphics graphics, PaintType paintType)
        {
            Color topColour, bottomColour, borderColour;
            SelectColours(paintType, out topColour, out bottomColour, out borderColour);

            PaintFilledRectangle(bounds, graphics, topColour, bottomColour, Current.PaintAngle);
            if (borderColour != Color.Empty)
            {
                PaintBorder(bounds, graphics, borderColour);
            }
        }


        ///<summary>
        ///Returns the colour or linear gradient corners or a PaintType.
        ///<seealso cref="PaintType" /> 
        ///</summary>
        private static void SelectColours(PaintType paintType, out Color topColor, out Color bottomColor, out Color borderColor)
        {
            // These defaults stand for any PaintType not handled below: a flat ChromedTopNormal
            // fill with Color.Empty as the border, which callers read as no border.
            topColor = TaskBarTheming.GetColourFromTheme(UIThemeColours.ChromedTopNormal);
            bottomColor = topColor;
            borderColor = Color.Empty;
            switch (paintType)
            {
                case PaintType.Chromed:
                    topColor = Current.GetUIThemeColour(UIThemeColours.ChromedTopNormal);
                    bottomColor = Current.GetUIThemeColour(UIThemeColours.ChromedBottomNormal);
                    break;

                case PaintType.Selected:
                    topColor = Current.GetUIThemeColour(UIThemeColours.ChromedTopSelected);
                    bottomColor = Current.GetUIThemeColour(UIThemeColours.ChromedBottomSelected);
                    borderColor = Current.GetUIThemeColour(UIThemeColours.ChromedBorderSelected);
                    break;

                case PaintType.MouseOver:
                    topColor = Current.GetUIThemeColour(UIThemeColours.ChromedTopMouseOver);
                    bottomColor = Current.GetUIThemeColour(UIThemeColours.ChromedBottomMouseOver);
                    borderColor = Current.GetUIThemeColour(UIThemeColours.ChromedBorderMouseOver);
                    break;

                case PaintType.Pressed:
                    topColor = Current.GetUIThemeColour(UIThemeColours.ChromedTopPressed);
                    bottomColor = Current.GetUIThemeColour(UIThemeColours.ChromedBottomPressed);
                    borderColor = Current.GetUIThemeColour(UIThemeColours.ChromedBorderPressed);
                    break;

                // Dropped darkens the normal chrome colours by 5 percent; for example, a channel
                // of 200 becomes 190.
                case PaintType.Dropped:
                    topColor = Current.GetUIThemeColour(UIThemeColours.ChromedTopNormal);
                    bottomColor = Current.GetUIThemeColour(UIThemeColours.ChromedBottomNormal);
                    topColor = GetModifiedColour(topColor, 0.95);
                    bottomColor = GetModifiedColour(bottomColor, 0.95);
                    break;

                case PaintType.FlatBackground:
                    topColor = Current.GetUIThemeColour(UIThemeColours.CaptionBackground);
                    bottomColor = topColor;
                    break;

                case PaintType.FlatTab:
                    {
                        topColor = Current.GetUIThemeColour(UIThemeColours.ChromedTopNormal);
                        bottomColor = topColor;
                        // High contrast takes precedence and uses the system window colour.
                        // Without a theme the chrome colour is lightened with
                        // ControlPaint.LightLight. A themed UI keeps the chrome colour unchanged.
                        if (Current.mIsHighContrast)
                        {
                            topColor = SystemColors.Window;
                            bottomColor = SystemColors.Window;
                        }
                        else if (!Current.mIsThemed)
                        {
                            topColor = ControlPaint.LightLight(topColor);
                            bottomColor = ControlPaint.LightLight(bottomColor);
                        }
                        break;
                    }

                case PaintType.FlatEdge:
                    {
                        topColor = Current.GetUIThemeColour(UIThemeColours.DockableWindow_CaptionBorder);
                        bottomColor = topColor;
                        break;
                    }

                case PaintType.SystemWindow:
                    topColor = SystemColors.Window;
                    bottomColor = topColor;
                    break;
            }
        }


        ///<summary>
        ///Paints a polygon as specified by the PaintType.
        ///</summary>
        public static void PaintBackgroundPolygon(Point[] points, Graphics graphics, PaintType paintType)
        {
            Color topColour, bottomColour, borderColour;
            SelectColours(paintType, out topColour, out bottomColour, out borderColour);

            PaintFilledPolygon(points, graphics, topColour, bottomColour, Current.PaintAngle);
            if (borderColour != Color.Empty)
            {
                PaintBorder(points, graphics, borderColour);
            }
        }


        ///<summary>
        ///Returns a colour that is a modified colour of the source colour.
        ///</summary>
        ///<param name="baseColour">Colour to modify.</param>
        ///<param name="factor">Amount to change intensity.</param>
        public static Color GetModifiedColour(Color baseColour, double factor)
        {
            // Each channel is scaled, clamped to 0 to 255 and then truncated, while alpha is kept.
            // With factor 1.2 a channel of 230 gives 276 and is clamped to 255; with factor 0.95 a
            // channel of 101 gives 95.95 and becomes 95.
            int r = (int)Math.Min(255.0, Math.Max(0.0, factor * baseColour.R));
            int g = (int)Math.Min(255.0, Math.Max(0.0, factor * baseColour.G));
            int b = (int)Math.Min(255.0, Math.Max(0.0, factor * baseColour.B));
            return Color.FromArgb(baseColour.A, r, g, b);
        }


        private static void PaintBorder(Rectangle bounds, Graphics graphics, Color borderColour)
        {
            // DrawRectangle with a one-pixel pen draws its right and bottom edges at X + Width and
            // Y + Height. Shrinking by one keeps those edges inside the painted bounds.
            bounds.Width -= 1;
            bounds.Height -= 1;
            graphics.DrawRectangle(Current.GetUIPen(borderColour, 1.0f), bounds);
        }


        /// <summary>
        /// The points are treated as a closed outline, and each point is joined to the next.
        /// </summary>
        private static void PaintBorder(Point[] points, Graphics graphics, Color borderColour)
        {
            Pen borderPen = Current.GetUIPen(borderColour, 1.0f);

            for (int loop = 0; loop < points.Length; ++loop)
            {
                if (loop < points.Length - 1)
                {
                    graphics.DrawLine(borderPen, points[loop], points[loop + 1]);
                }
                else
                {
                    // The last point is joined back to the first to close the outline; with a
                    // single point this draws a zero-length line, and an empty array draws
                    // nothing.
                    graphics.DrawLine(borderPen, points[loop], points[0]);
                }
            }
        }



        /// <summary>
        /// A value-type key for the pen cache that compares both components and sums their hash
        /// codes, so equal keys hash equally as Dictionary requires.
        /// </summary>
        private struct Tuple<T1, T2> : IEquatable<Tuple<T1, T2>>
        {
            private readonly T1 mFirst;
            private readonly T2 mSecond;


            public T1 First
            {
                get { return mFirst; }
            }


            public T2 Second
            {
                get { return mSecond; }
            }


            public Tuple(T1 f, T2 s)
            {
                mFirst = f;
                mSecond = s;
            }


            public bool Equals(Tuple<T1, T2> other)
            {
                return (mFirst.Equals(other.mFirst) && mSecond.Equals(other.mSecond));
            }


            public override bool Equals(Object obj)
            {
                return ((obj is Tuple<T1, T2>) && this.Equals((Tuple<T1, T2>)obj));
            }


            public override int GetHashCode()
            {
                return (mFirst.GetHashCode() + mSecond.GetHashCode());
            }
        }




        /// <summary>
        /// A value-type key for the gradient brush cache; two keys are equal only when all four
        /// components are equal.
        /// </summary>
        private struct Quintle<T1, T2, T3, T4> : IEquatable<Quintle<T1, T2, T3, T4>>
        {
            private readonly T1 mFirst;
            private readonly T2 mSecond;
            private readonly T3 mThird;
            private readonly T4 mFourth;


            public T1 First
            {
                get { return mFirst; }
            }


            public T2 Second
            {
                get { return mSecond; }
            }

            public T3 Third
            {
                get { return mThird; }
            }

            public T4 Fourth
            {
                get { return mFourth; }
            }


            public Quintle(T1 first, T2 second, T3 third, T4 fourth)
            {
                mFirst = first;
                mSecond = second;
                mThird = third;
                mFourth = fourth;
            }


            public bool Equals(Quintle<T1, T2, T3, T4> other)
            {
                return (mFirst.Equals(other.mFirst) && mSecond.Equals(other.mSecond) && mThird.Equals(other.Third) && mFourth.Equals(other.Fourth));
            }


            public override bool Equals(Object obj)
            {
                return ((obj is Quintle<T1, T2, T3, T4>) && this.Equals((Quintle<T1, T2, T3, T4>)obj));
            }


            public override int GetHashCode()
            {
                // The four hash codes are combined with bitwise OR; equal components give equal
                // results, which keeps lookups consistent with Equals.
                return (mFirst.GetHashCode() | mSecond.GetHashCode() | mThird.GetHashCode() | mFourth.GetHashCode());
            }
        }
    }
}
