using System;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing.Design;
using System.Runtime.CompilerServices;

namespace i2.Windows.Forms
{
	/// <summary>
	/// Provides a Windows-based list box that can display images, indented items and title items. 
	/// </summary>
	public class ListBox : System.Windows.Forms.ListBox
	{
		enum KeyboardNavigationType
		{
			None,			//no key was pressed
			Up,				//the up/left arrow key
			Down,			//the down/right arrow key
			PageUp,			//the page up key
			PageDown,		//the page down key
			Home,			//the home key
			End				//the end key
		}
	
		#region Constructors

        /// <summary>
		/// Initializes a new instance of the ListBox class.
		/// </summary>
		public ListBox()
			: base()
		{
			// this control sets internal OwnerDrawVariables and one property
			base.DrawMode = DrawMode.OwnerDrawFixed;
			SetStyle(ControlStyles.ResizeRedraw, true);
			//default the indent level
			m_indent = 19;
			m_indentImages = false;
			m_items = new ListBoxItemCollection(this);
			m_lastValidIndex = -1;
		}
		#endregion

		#region Public properties

		/// <summary>
		///	Specifies whether the list box is drawn by ListBox or by the operating system (OwnerDrawn).
		/// </summary>
		[DefaultValue(DrawMode.OwnerDrawFixed)]
		[Browsable(false)]
		public new System.Windows.Forms.DrawMode DrawMode
		{
			get 
			{
				// Read-only and fixed, since the drawing in OnDrawItem needs the control to be
				// owner-drawn.
				return System.Windows.Forms.DrawMode.OwnerDrawFixed;
			}
		}

		/// <summary>
		///	Gets or sets the currently selected item in an i2.Windows.Forms.ListBox.
		/// </summary>
		[Description("The currently selected item in an i2.Windows.Forms.ListBox.")]
		[Browsable(false)]
		public ListBoxItem SelectedItem
		{
			get 
			{
				ListBoxItem item = null;
				if (SelectedIndex != -1)
				{
					item = m_items[SelectedIndex];
				}
				return item;
			}
			set
			{
				if (value != null)
				{
					int index = m_items.IndexOf(value);
					if (index != -1)
					{
						SelectedIndex = index;
					}
				}
			}
		}

		/// <summary>
		///	Gets or sets an i2.Windows.Forms.ListBox.ImageList from which icon images are retrieved.  
		/// </summary>
		[Category("Behavior")]
		[Description("The ImageList to use when displaying icons in an i2.Windows.Forms.ListBox control.")]
		[DefaultValue(null)]
		public System.Windows.Forms.ImageList ImageList
		{
			get
			{
				return m_imageList;
			}
			set
			{
				if (m_imageList != value)
				{
					m_imageList = value;
					
					if (m_imageList != null)
					{
						for (int i = 0; i < m_items.Count; i++)
						{
							m_items[i].SetOwner(this);
						}
						
						// Each indent level is one image width plus 3 pixels, e.g. 16-pixel images
						// give 19, the default. Setting the list to null leaves indent and item
						// height unchanged.
						m_indent = m_imageList.ImageSize.Width + 3;
						
						ItemHeight = m_imageList.ImageSize.Height;
					}
					
					Invalidate();
				}
			}
		}

		/// <summary>
		///	Gets or sets the distance, in pixels, to apply to each indent level of items in an i2.Windows.Forms.ListBox control. 
		/// </summary>
		[Category("Behavior")]
		[Description("The distance, in pixels, to apply to each indent level of items in an i2.Windows.Forms.ListBox control.")]
		[DefaultValue(19)]
		public int Indent
		{
			get
			{
				return m_indent;
			}
			set
			{
				m_indent = value;
			}
		}

		/// <summary>
		///	Gets or sets a value indicating whether the indent level applies to images as well as text for items in an i2.Windows.Forms.ListBox.
		/// </summary>
		[Category("Behavior")]
		[DefaultValue(false)]
		[Description("Determines if the indent level applies to images as well as text for items in an i2.Windows.Forms.ListBox.")]
		public bool IndentImages
		{
			get
			{
				return m_indentImages;
			}
			set
			{
				m_indentImages = value;
			}
		}

		/// <summary>
		///	Gets the collection of items that are contained in an i2.Windows.Forms.ListBox control.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Category("Behavior")]
		[Description("The collection of items that are contained in an i2.Windows.Forms.ListBox control.")]
		public ListBoxItemCollection Items
		{
			get
			{
				return m_items;
			}
		}

		#endregion

		#region Internal methodes (DrawItem)
		
		int DrawImage(Graphics g, ListBoxItem item, Rectangle bounds, DrawItemEventArgs e)
		{
			int left = bounds.Left;
			int top = bounds.Top;
			bool indentClearImageDone = false;

			// clear the indent area
			if (item.IndentLevel > 0)
			{
				// Example: indent level 2 with Indent 19 on a row starting at 0 gives indentRight
				// 38; with IndentImages the image then starts at x 38.
				int indentRight = left + (item.IndentLevel * m_indent); 
				int indentLeft = RightToLeft == RightToLeft.Yes ? bounds.Right - indentRight + 1 : left;
				using (Brush brush = new SolidBrush(BackColor))
				{
					g.FillRectangle(brush, indentLeft, top, indentRight - 1, ItemHeight - 1);
				}

				indentClearImageDone = true;
				if (m_indentImages)
				{
					left = indentRight;
				}
			}
				
			// if we have an image list, clear the image background 
			// when we just cleared the indent then this isn't necessary
			// then draw the image
			if (m_imageList != null)
			{
				int imgLeft = (RightToLeft == RightToLeft.Yes) ? 
					bounds.Right - left - m_imageList.ImageSize.Width : left;
				if (!indentClearImageDone)
				{
					using (Brush brush = new SolidBrush(BackColor))
					{
						g.FillRectangle(brush, imgLeft, top, m_imageList.ImageSize.Width - 1, ItemHeight - 1);
					}
				}

				if (item.ImageIndex != -1 && item.ImageIndex < m_imageList.Images.Count)
				{					
					//draw the image
					if (Enabled && item.Enabled)
					{
						m_imageList.Draw(g, imgLeft, top, item.ImageIndex);
					}
					else
					{
						ControlPaint.DrawImageDisabled(g, m_imageList.Images[item.ImageIndex], imgLeft, top, BackColor);
					}
				}
				// Returns the x just past the image, which OnDrawItem uses to narrow the text
				// bounds.
				left += m_imageList.ImageSize.Width;
			}
			return left;
		}

		void DrawString(Graphics g, ListBoxItem item, Rectangle bounds, DrawItemEventArgs e)
		{
			int left = bounds.Left;
			int stringPos = bounds.Top + bounds.Height / 2;

			using (StringFormat stringFormat = new StringFormat(StringFormatFlags.NoWrap))
			{
				if (RightToLeft == RightToLeft.Yes)
				{
					stringFormat.FormatFlags |= StringFormatFlags.DirectionRightToLeft;
				}

				stringFormat.Alignment = StringAlignment.Near;
				stringFormat.LineAlignment = StringAlignment.Center;
				Font fntItem;
				
				if (item.IsTitle)
				{
					// A bold copy is created for titles only and disposed at the end; the event's
					// own font is left alone.
					fntItem = new Font(e.Font, FontStyle.Bold);
				}
				else
				{
					fntItem = e.Font;
				}

				//if there is an indent, and IndentImages is false, then indent the text (otherwise, we already handled it)
				if((item.IndentLevel > 0) && (!m_indentImages))
				{
					left += (item.IndentLevel * m_indent);
				}

				// Disabled items, or every item while the control is disabled, get the control
				// background and grey text with no focus rectangle.
				if (Enabled && item.Enabled)
				{
					using (Brush brush = new SolidBrush(e.BackColor))
					{
						g.FillRectangle(brush, bounds);
					}
				
					if (RightToLeft != RightToLeft.Yes)
					{
						using (Brush brush = new SolidBrush(e.ForeColor)) 
						{
							g.DrawString(item.Text, fntItem, brush, left, stringPos, stringFormat);
						}
					}
					else
					{
						using (Brush brush = new SolidBrush(e.ForeColor)) 
						{
							g.DrawString(item.Text, fntItem, brush, bounds.Right - left, stringPos, stringFormat);
						}
					}

					if ((e.State & DrawItemState.Focus) != 0) 
					{
						ControlPaint.DrawFocusRectangle(g, bounds, e.ForeColor, e.BackColor);
					}
				}
				else 
				{
					using (Brush brush = new SolidBrush(BackColor))
					{
						g.FillRectangle(brush, bounds);
					}
				
					Brush brush2 = SystemBrushes.ControlDark;					
					g.DrawString(item.Text, fntItem, brush2, left, stringPos, stringFormat);
				}
				if (item.IsTitle)
				{
					fntItem.Dispose();
				}
			}
		}

		#endregion

		#region Internal methods (EnsureSelectedItemIsValid etc)

		/// <summary>
		/// Requires SelectedIndex to be in range, which OnSelectedIndexChanged checks first. A
		/// title or disabled selection is moved to a selectable item, searching in the direction of
		/// the last navigation key.
		/// </summary>
		void EnsureSelectedItemIsValid()
		{
			ListBoxItem selectedItem = m_items[SelectedIndex];
			
			if (!selectedItem.Enabled || selectedItem.IsTitle)
			{
				int selectValueIndex = -1;
				
				switch (m_navigation)
				{
					case KeyboardNavigationType.Up:
						selectValueIndex = GetPreviousValidItemIndex();
						break;
					case KeyboardNavigationType.Down:
						selectValueIndex = GetNextValidItemIndex();
						break;
					// After Page Up the search runs downward, back toward where the selection came
					// from; Page Down does the reverse.
					case KeyboardNavigationType.PageUp:
						selectValueIndex = GetNextValidItemIndex();
						break;
					case KeyboardNavigationType.PageDown:
						selectValueIndex = GetPreviousValidItemIndex();
						break;
					case KeyboardNavigationType.Home:
						selectValueIndex = GetFirstValidItemIndex();
						break;
					case KeyboardNavigationType.End:
						selectValueIndex = GetLastValidItemIndex();
						break;
					default:
						//this is a mouse navigation
						selectValueIndex = m_lastValidIndex;
						break;
				}
				
				// Cleared before the assignment below, because setting SelectedIndex re-enters
				// OnSelectedIndexChanged, which must not reuse this key direction.
				m_navigation = KeyboardNavigationType.None;

				SelectedIndex = selectValueIndex;
			}
		}

		/// <summary>
		/// Scans forward from the item after the selection; the loop steps past the match, hence
		/// the -1 on return. If nothing valid lies ahead it falls back to the last valid item,
		/// which can be above the selection. Example: selection at 2, item 3 disabled, item 4
		/// enabled gives 4.
		/// </summary>
		int GetNextValidItemIndex()
		{
			int newIndex = this.SelectedIndex + 1;

			bool preciseMatch = false;

			while (!preciseMatch && newIndex < Items.Count)
			{
				bool isvalid = Items[newIndex].Enabled && !Items[newIndex].IsTitle;
				preciseMatch = isvalid;
				
				newIndex++;
			}
			if (!preciseMatch)
			{
				//alternative : return the last valid item
				return GetLastValidItemIndex();
			}	
			return newIndex - 1;
		}

		int GetPreviousValidItemIndex()
		{
			int newIndex = this.SelectedIndex - 1;

			bool preciseMatch = false;
			while (!preciseMatch && newIndex >= 0)
			{
				bool isvalid = Items[newIndex].Enabled && !Items[newIndex].IsTitle;
				preciseMatch = isvalid;
				
				newIndex--;
			}

			if (!preciseMatch)
			{
				//alternative : return the first valid item
				return GetFirstValidItemIndex();
			}

			return newIndex + 1;
		}

		int GetFirstValidItemIndex()
		{
			int newIndex = 0;
			bool preciseMatch = false;
			while (!preciseMatch && newIndex < Items.Count)
			{
				bool isvalid = Items[newIndex].Enabled && !Items[newIndex].IsTitle;
				preciseMatch = isvalid;				
				
				newIndex++;
			}

			// -1 when the list is empty or every item is a title or disabled.
			if (!preciseMatch)
			{
				return -1;
			}
					
			return newIndex - 1;
		}

		int GetLastValidItemIndex()
		{
			int newIndex = Items.Count - 1;
			bool preciseMatch = false;
			while (!preciseMatch && newIndex >= 0)
			{
				bool isvalid = Items[newIndex].Enabled && !Items[newIndex].IsTitle;
				preciseMatch = isvalid;
				
				newIndex--;
			}
			if (!preciseMatch)
			{
				// -1 when the list is empty or every item is a title or disabled.
				return -1;
			}
					
			return newIndex + 1;
		}

		#endregion

		#region Public overrides

		/// <summary>
		///	Gets or sets the value of the currently selected item in an i2.Windows.Forms.ListBox control. 
		/// </summary>
		public override string Text 
		{
			get 
			{
                string val = "";
				if (SelectedIndex != -1)
				{
					val = m_items[SelectedIndex].Text;
				}
				return val;
			}
			set
			{
				if (value == null)
				{
					SelectedIndex = -1;
					return;
				}
				int index = 0;
				bool found = false;
				while (!found && index < m_items.Count)
				{
					found = m_items[index].Text == value;
					index++;
				}
				index--;
				// Only an enabled item is selected; a title with matching text passes here and is
				// then redirected by OnSelectedIndexChanged.
				if (found && m_items[index].Enabled)
				{
					SelectedIndex = index;
				}
			}
		}

		#endregion

		#region Protected event handlers
		
		/// <summary>
		///	Raises the DrawItem event.
		/// </summary>
		/// <param name="e">A DrawItemEventArgs object that contains the event data.</param>
		protected override void OnDrawItem(DrawItemEventArgs e)
		{
			bool callDefault = true;

			Rectangle bounds = e.Bounds;
			Graphics g = e.Graphics;

			try
			{
				if (e.Index >= 0 && e.Index < m_items.Count)
				{
					ListBoxItem item = m_items[e.Index];
                    int left = DrawImage(g, item, bounds, e);
					if (RightToLeft == RightToLeft.No)
					{
						bounds = Rectangle.FromLTRB(left, bounds.Top, bounds.Right, bounds.Bottom);
					}
					else
					{
						bounds = Rectangle.FromLTRB(bounds.Left, bounds.Top, bounds.Right - left, bounds.Bottom);
					}

					DrawString(g, item, bounds, e);
				}
			}
			finally
			{
				if (callDefault)
				{
					// base.OnDrawItem always runs after the custom painting, so DrawItem handlers
					// are still raised.
					base.OnDrawItem(e);
				}
			}
		}

		/// <summary>
		///	Raises the KeyDown  event.
		/// </summary>
		/// <param name="e">A KeyEventArgs object that contains the event data.</param>
		protected override void OnKeyDown(KeyEventArgs e)
		{
			bool callDefault = true;
			try
			{
				// Recorded before base.OnKeyDown so that the selection change the base control
				// makes for this key can read the direction. Left and Right count as Up and Down.
				switch (e.KeyCode)
				{
					case Keys.Left:
					case Keys.Up:
						m_navigation = KeyboardNavigationType.Up;
						break;
					case Keys.Right:
					case Keys.Down:
						m_navigation = KeyboardNavigationType.Down;
						break;
					case Keys.PageUp:
						m_navigation = KeyboardNavigationType.PageUp;
						break;
					case Keys.PageDown:
						m_navigation = KeyboardNavigationType.PageDown;
						break;
					case Keys.Home:
						m_navigation = KeyboardNavigationType.Home;
						break;
					case Keys.End:
						m_navigation = KeyboardNavigationType.End;
						break;
					default:
						m_navigation = KeyboardNavigationType.None;
						break;
				}
			}
			finally
			{
				if (callDefault)
				{
					base.OnKeyDown(e);
				}
			}
		}

		/// <summary>
		///	Raises the SelectedIndexChanged event.
		/// </summary>
		/// <param name="e">A EventArgs object that contains the event data.</param>
		protected override void OnSelectedIndexChanged(EventArgs e)
		{
			bool callDefault = true;
			try
			{
				if (SelectedIndex == -1)
				{
					m_lastValidIndex = -1;
				}
				if (SelectedIndex >= 0 && SelectedIndex < m_items.Count)
				{	
					EnsureSelectedItemIsValid();
					// When EnsureSelectedItemIsValid moves the selection, the nested call raises
					// the event and records the new index, so this outer call sees no change and
					// stays silent. A redirect back to the last valid item raises nothing at all.
					callDefault = m_lastValidIndex != SelectedIndex;
					m_lastValidIndex = SelectedIndex;				
				}
			}
			finally
			{
				if (callDefault)
				{
					base.OnSelectedIndexChanged(e);
				}
			}		
		}

		#endregion

		protected override void OnParentChanged(EventArgs e)
		{
			// This overcomes a problem with the ListBox control in .NET Framework SP 4, where the list is not redrawn when clicking a button
			// after calling SuspendLayout and Resume layout on the tabcontrol
			if (this.Parent != null)
			{
				this.CreateParams.Parent = this.Parent.Handle;
				// Without an existing handle there is nothing to recreate.
				if (this.IsHandleCreated)
				{
					this.RecreateHandle();
				}
			}
			base.OnParentChanged (e);
		}

		#region Private Fields (lastValidIndex, imageList etc)

		private int m_lastValidIndex;		//this is the last index that was selected (used for ui selection)
		private KeyboardNavigationType m_navigation;	//stores if any navigation keys are pressed or not.


        private ListBoxItemCollection m_items;		//the items in the control.		
		private ImageList m_imageList;      //stores the array of images
		private int m_indent;               //the indent for each indent level
		private bool m_indentImages;        //whether the images are displayed within the indent area or not

		#endregion
	}
}
