using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Runtime.InteropServices;
using System.Drawing.Design;
using i2.Notebook.Internal;
using System.ComponentModel.Design;
using Interop.cyriRo;

namespace i2.Notebook.Support
{
	/// <summary>
	/// A themed tab control that draws its own tabs.
	/// </summary>
	[System.Drawing.ToolboxBitmap(typeof(TabControl))]
	[System.ComponentModel.Designer(typeof(i2.Notebook.Support.ThemedTabControlDesigner))]
	public class ThemedTabControl : TabControl
	{
		private const int TabHeight = 16;
		private const int TCM_ADJUSTRECT = 4904;
		private TabPage mHotTab;
	
		private Container components = null;

        internal struct Rect
        {
            internal int left;
            internal int top;
            internal int right;
            internal int bottom;
        }
		public ThemedTabControl()
		{
			InitializeComponent();
			
			if (!DesignMode) 
			{
				// Fix the font
				CommonFunctions.SetControlFontsToSystemFont(Controls);
				SetStyle(ControlStyles.UserPaint 
					| ControlStyles.ResizeRedraw 
					| ControlStyles.AllPaintingInWmPaint
					| ControlStyles.DoubleBuffer, true);
			}
		}

        /// <summary>
        /// Disposes this control and any resources
        /// it has allocated.  
        /// </summary>		
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            components = new Container();
        }

        /// <summary>
        /// Enlarges the display area of the tab pages outside design mode.
        /// </summary>
        /// <param name="m">A windows message passed in from Windows.</param>
        protected override void WndProc(ref Message m)
        {
            if (m.Msg == TCM_ADJUSTRECT && !DesignMode)
            {
                Rect rect = (Rect)m.GetLParam(typeof(Rect));
                rect.left = rect.left - 4;
                rect.right = rect.right + 4;
                rect.top = rect.top - 3;
                rect.bottom = rect.bottom + 4;
                Marshal.StructureToPtr(rect, m.LParam, true);
            }
            base.WndProc(ref m);
        }

    #region Tab Control Specific Members

        /// <summary>
        /// Gets the collection of thememed tab pages.
        /// </summary>
        [Editor(typeof(ThemedTabPageCollectionEditor), typeof(UITypeEditor))]
        public new TabPageCollection TabPages
        {
            get { return base.TabPages; }
        }
        
        internal class ThemedTabPageCollectionEditor : System.ComponentModel.Design.CollectionEditor
        {
            public ThemedTabPageCollectionEditor(Type type) : base(type)
            {
            }
            protected override Type CreateCollectionItemType()
            {
                return typeof(ThemedTabPage);
            }
        }


		/// <summary>
		/// Gets and sets the tab control's hot tab.
		/// </summary>
		private TabPage HotTab
		{
			get
			{
				return mHotTab;
			}
			set
			{
				TabPage oldTab = mHotTab;
				mHotTab = value;
				if (mHotTab!=null)
					this.InvalidateTabRect(TabPages.IndexOf(mHotTab));
				if (oldTab!=null)
					this.InvalidateTabRect(TabPages.IndexOf(oldTab));
			}
		}

		/// <summary>
		/// Paint the background, shields the base class from having to redraw the underlying
		/// forms.
		/// </summary>
		/// <param name="pevent">Event arguments.</param>
		protected override void OnPaintBackground(PaintEventArgs pevent)
		{
			if (!DesignMode)
                TaskBarTheming.PaintBackgroundRectangle(pevent.ClipRectangle, pevent.Graphics, PaintType.FlatBackground);
			else
				base.OnPaintBackground(pevent);
		}

		/// <summary>
		/// Invalidates the tab rectangle so that it repaints on the next paint cycle.
		/// </summary>
		/// <param name="index"></param>
		private void InvalidateTabRect(int index)
		{
			if (index>-1) 
			{
				Rectangle r = this.GetTabRect(index);
				int adjust = r.Height - TabHeight - ((index == this.SelectedIndex) ? 1 : 0);
				r.Height += 2 - adjust;
				r.Width += r.Height / 2;
				r.Offset(1, adjust - 3);
				this.Invalidate(r);
			}
		}
		
		// when a tab is deselected, make sure we invalidate the old
		// tab's rectangle.
		protected override void OnDeselected(TabControlEventArgs e)
		{
			base.OnDeselected (e);
			this.InvalidateTabRect(e.TabPageIndex);
		}

		// when a tab is selected, make sure we invalidate the new
		// tab's rectangle.
		protected override void OnSelected(TabControlEventArgs e)
		{
			base.OnSelected (e);
			this.InvalidateTabRect(e.TabPageIndex);
		}

		private static Point[] ConvertToPoint(PointF[] points)
		{
			Point[] p = new Point[points.Length];
			for (int i=0; i<points.Length; i++)
				p[i] = ConvertToPoint(points[i]);
			return p;
		}

		private static Point ConvertToPoint(PointF point)
		{
			return new Point((int)point.X, (int)point.Y);
		}

		/// <summary>
		/// Progam-defined drawing for the tab control items, the system default will take a shot otherwise...
		/// </summary>
		protected override void OnPaint(PaintEventArgs e)
		{
			if (this.TabCount > 0)					// no drawing required if there are no tabs.
			{
				Pen darkPen = TaskBarTheming.Current.GetUIPen(TaskBarTheming.GetColourFromTheme(UIThemeColours.Highlight), 1);
				Rectangle r = this.SelectedTab.Bounds;
				r.Inflate(1, 1);
				r.Width -= 1;
				r.Height -= 1;
                TaskBarTheming.PaintBackgroundRectangle(r, e.Graphics, PaintType.FlatTab);
				e.Graphics.DrawRectangle(darkPen, r);

				// modify the draw order; draw inactive tabs first
				int[] SortedIndex = new int[this.TabCount];
				int j = 0;
				for(int i = 0; i<this.TabCount; i++) 
				{
					if(i != this.SelectedIndex) 
					{
						SortedIndex[j] = i;
						j = j + 1;
					}
				}
				// now draw the selected tab
				if (this.SelectedIndex > -1)
					SortedIndex[this.TabCount-1] = this.SelectedIndex;


				for (int i = 0; i <= this.TabCount - 1; i++) 
				{
                    bool isSelected = (SortedIndex[i] == this.SelectedIndex);
					// The selected tab overlaps the page
                    int adjust = isSelected ? 0 : -1;

					TabPage tp = this.TabPages[SortedIndex[i]];
					bool isHot = tp.Equals(HotTab) && (!isSelected);

					r = this.GetTabRect(SortedIndex[i]);
                    int yAdjust = r.Height - TabHeight - (isSelected ? 1 : 0);
                    r.Height += 2 - yAdjust;
                    r.Width += r.Height / 2;
                    r.Offset(1, yAdjust - 3);

                    using (GraphicsPath path1 = new GraphicsPath())
                    {
                        path1.AddLine(new Point(r.Left, r.Bottom + adjust), new Point(r.Left, r.Top + 3));
                        path1.AddCurve(new Point[] { new Point(r.Left, r.Top + 3), new Point(r.Left + 3, r.Top) });
                        path1.AddLine(new Point(r.Left + 2 + (isSelected ? 1 : 0), r.Top), new Point(r.Right - r.Height - 2, r.Top));
                        path1.AddCurve(new Point[] {new Point(r.Right - r.Height - 2, r.Top), new Point(r.Right - r.Height + 3, r.Top + 3)});
                        path1.AddLine(new Point(r.Right - r.Height + 3, r.Top + 3), new Point(r.Right, r.Bottom + adjust));

                        if ( isSelected || isHot )
                            TaskBarTheming.PaintBackgroundPolygon(ConvertToPoint(path1.PathPoints), e.Graphics, PaintType.FlatTab);
                        else
                            TaskBarTheming.PaintBackgroundPolygon(ConvertToPoint(path1.PathPoints), e.Graphics, PaintType.FlatBackground);

                    }

                    using (GraphicsPath path2 = new GraphicsPath())
                    {
                        path2.AddLine(new Point(r.Left, r.Bottom), new Point(r.Left, r.Top + 2));
                        path2.AddCurve(new Point[] { new Point(r.Left, r.Top + 2), new Point(r.Left + 2, r.Top) });
                        path2.AddLine(new Point(r.Left + 2, r.Top), new Point(r.Right - r.Height - 2, r.Top));
                        path2.AddCurve(new Point[] { new Point(r.Right - r.Height - 2, r.Top), new Point(r.Right - r.Height + 3, r.Top + 3) });
                        path2.AddLine(new Point(r.Right - r.Height + 3, r.Top + 3), new Point(r.Right, r.Bottom));

                        e.Graphics.DrawPolygon(darkPen, path2.PathPoints);
                    }

					// Draw String
					SizeF sz = e.Graphics.MeasureString(tp.Text, this.Font);
					Rectangle rc = new Rectangle(
						new Point(r.Left + 2, r.Top + (int)Math.Ceiling((r.Height - sz.Height) / 2)), 
						new Size((int)Math.Ceiling(sz.Width), (int)Math.Ceiling(sz.Height)));
					Color c = SystemColors.GrayText;
					if (Enabled)
						c = SystemColors.ControlText;

					StringFormat format = new StringFormat(StringFormatFlags.NoWrap 
						| ((this.RightToLeft == RightToLeft.Yes) ? StringFormatFlags.DirectionRightToLeft : 0));
					e.Graphics.DrawString(tp.Text, this.Font, TaskBarTheming.Current.GetUISolidBrush(c), rc, format);

				}
			}
		}
		#endregion

		#region Designer Hooks

		/// <summary>
		/// Called to insert a new tabpage to a specific index on the tabcontrol collection.
		/// </summary>
		/// <param name="tabpage">The tabpage to be added.</param>
		/// <param name="index">The index tabpage will assume.</param>
		public void InsertTabPage(TabPage tabpage, int index)
		{
			if ((index < 0) || (index > TabCount))
			{
				throw new System.ArgumentException("Index out of Range.");
			}
			// Add the tabpage, to be moved to desired location, later.
			TabPages.Add(tabpage);
			// If a move is requird, swap the tabpage, until index is reached..
			if (index < TabCount-1)
			{
				do
				{
					SwapTabPages (tabpage,TabPages[TabPages.IndexOf(tabpage)-1]);
				}while(TabPages.IndexOf(tabpage) != index);
			}
			// Always select the new tab page..
			SelectedTab = tabpage;
		}

		/// <summary>
		/// Called to swap the location of tab pages.
		/// </summary>
		/// <param name="tp1">The first tabpage.</param>
		/// <param name="tp2">The second tabpage.</param>
		public void SwapTabPages(TabPage tp1, TabPage tp2)
		{
			if((!TabPages.Contains(tp1)) || (!TabPages.Contains(tp2)))
			{
				throw new System.ArgumentException("TabPages must be in the TabControl TabPageCollection.");
			}
			int Index1 = TabPages.IndexOf(tp1);
			int Index2 = TabPages.IndexOf(tp2);
			TabPages[Index1] = tp2;
			TabPages[Index2] = tp1;
		}

		#endregion

		#region Tab Control Testing

/// <summary>   
/// This function is used to tell which object is at the X,Y location   
/// determined by the pt values.
/// </summary>   
/// <param name="pt">Location of the mouse.</param>   
/// <returns>The TabPage that was found. Null if one isn't found.</returns>   
private TabPage TestTab(Point pt)
{   
    for (int i = 0; i <= TabCount - 1; i++)
        if (GetTabRect(i).Contains(pt.X, pt.Y))   
			return TabPages[i];
    return null;   
} 

		protected override void OnMouseMove(MouseEventArgs e)
		{
			base.OnMouseMove (e);
            this.HotTab = this.TestTab(new Point(e.X, e.Y));
		}
		protected override void OnMouseEnter(EventArgs e)
		{
			base.OnMouseEnter (e);
            this.HotTab = this.TestTab(this.PointToClient(Cursor.Position));
		}

		protected override void OnMouseLeave(EventArgs e)
		{
			base.OnMouseLeave (e);
            this.HotTab = this.TestTab(this.PointToClient(Cursor.Position));
		}
		#endregion
   }
    
    public class ThemedTabControlEventArgs : EventArgs
    {
        
        private System.Windows.Forms.TabPage mTabPage;
        
        public bool Cancel;
        private int mTabPageIndex = -1;
        
        /// <summary>
        /// Create a new event args object that provides the tab page and index details 
        /// of a tab control event.
        /// </summary>
        public ThemedTabControlEventArgs(System.Windows.Forms.TabPage tabPage, int TabPageIndex)
        {
            mTabPage = tabPage;
            this.mTabPageIndex = TabPageIndex;
        }
        
        /// <summary>
        /// Gets the tab page that the event relates to.
        /// </summary>
        public System.Windows.Forms.TabPage TabPage
        {
            get
            {
                return mTabPage;
            }
        }
        
        /// <summary>
        /// Gets the index of the tab page that the event relates to.
        /// </summary>
        public int TabPageIndex
        {
            get
            {
                return mTabPageIndex;
            }
        }
    }
}
