/*
 * Integer point and edge-based rectangle structs, with conversions to and from System.Drawing
 * types. Their field order sets their memory layout, and RECT is passed by reference to native
 * theme drawing.
 */
using System;
using System.Drawing;

namespace i2.Notebook.Support.XPExplorerBar
{
  /// <summary>
  /// Points are POINT structures.
  /// </summary>
  [Serializable()]
  public struct POINT
  {
    public POINT(int x, int y)
    {
      this.x = x;
      this.y = y;
    }
    public static POINT FromPoint(Point p)
    {
      return new POINT(p.X, p.Y);
    }

    public Point ToPoint()
    {
      return new Point(x, y);
    }

    public int x;
    public int y;
  }

  /// <summary>
  /// Rectangels are RECT structures.
  /// </summary>
  [Serializable()]
  public struct RECT
  {
    public RECT(int left, int top, int right, int bottom)
    {
      this.left = left;
      this.top = top;
      this.right = right;
      this.bottom = bottom;
    }
    public static RECT FromRectangle(System.Drawing.Rectangle rect)
    {
      return new RECT(rect.Left, rect.Top, rect.Right, rect.Bottom);
    }
    /// <summary>
    /// Turns a size into edges: (10, 20, 30, 40) gives right 40 and bottom 60, and ToRectangle
    /// turns these back into width 30 and height 40.
    /// </summary>
    public static RECT FromXYWH(int x, int y, int width, int height)
    {
      return new RECT(x, y, x + width, y + height);
    }
    public System.Drawing.Rectangle ToRectangle()
    {
      return new System.Drawing.Rectangle(left, top, right - left, bottom - top);
    }
    public int left;
    public int top;
    public int right;
    public int bottom;

  }
}
