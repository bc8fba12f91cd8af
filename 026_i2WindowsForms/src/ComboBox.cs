/*
 * Extends the Windows Forms combo box with owner-drawn items that can carry an image, an indent
 * level, a title style and a disabled state, plus ellipsis trimming of the edit text and
 * validation coloring. OnDrawItem paints each list entry through DrawImage and DrawString, while
 * WndProc catches the native child windows as their color messages arrive and subclasses them: the
 * drop-down list through ComboBoxDropDownHook and the edit box through ComboBoxEditHook. Keys
 * pressed in OnKeyDown are stored in m_navigation, and OnSelectedIndexChanged reads that value to
 * move the selection off titles and disabled items. A ComboBoxValidator decides the text color and
 * an optional border, and its events trigger repaints.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using System.Security.Permissions;
using Win32=i2.Windows.Forms.Win32;
	
namespace i2.Windows.Forms
{
	/// <summary>
	/// Owner-draw combo box that keeps its own ComboBoxItemCollection, which all drawing and index
	/// lookups read from.
	/// </summary>
	[Serializable()]
	public class ComboBox : System.Windows.Forms.ComboBox{		
		private bool m_isTrimmed;
		private bool m_autoSizeDropDownWidth;
		private ImageList m_imageList;
		private int m_indent;
		private bool m_indentImages;
		private ComboBoxItemCollection m_items;
		private StringEllipsis m_trimmingStyle;
		/// <summary>
		/// Index of the last selection that was neither a title nor disabled, or -1; it is the
		/// fallback target when a click lands on an item that can't be selected.
		/// </summary>
		private int m_lastValidIndex;
		/// <summary>
		/// Subclass of the open drop-down list, created on the first WM_CTLCOLORLISTBOX and
		/// released when the list closes up.
		/// </summary>
		private ComboBoxDropDownHook m_listHook;
		/// <summary>
		/// Last navigation key pressed; EnsureSelectedItemIsValid reads it once and then resets it
		/// to None.
		/// </summary>
		private KeyboardNavigationType m_navigation;
		/// <summary>
		/// Subclass of the edit child, created once per handle by SetEditPosition and dropped in
		/// OnHandleDestroyed so that a recreated handle gets hooked again.
		/// </summary>
		private ComboBoxEditHook m_editHook;
		private Color m_disabledBackColor;
		/// <summary>
		/// Native GDI brush returned for WM_CTLCOLORSTATIC; SetDisabledBackBrush rebuilds it
		/// whenever DisabledBackColor changes.
		/// </summary>
		private IntPtr m_disabledBackBrush;
		/// <summary>
		/// True when m_disabledBackBrush is a system brush, which must not be deleted; only brushes
		/// created by CreateSolidBrush are freed.
		/// </summary>
		private bool m_usingSystemBrush;
		private ComboBoxValidator m_validator;
				
		public ComboBox()
		{
			// Owner-draw fixed mode is required because every item is painted by OnDrawItem; the
			// hiding DrawMode property below reports this same value.
			base.DrawMode = DrawMode.OwnerDrawFixed;
			m_autoSizeDropDownWidth=false;
			m_indent = 19;
			m_indentImages = false;
			m_items = new ComboBoxItemCollection(this);
			m_trimmingStyle = StringEllipsis.None;
			m_lastValidIndex = -1;
			m_listHook = null;
			m_navigation = KeyboardNavigationType.None;
			m_editHook = null;
			// The field starts as an empty Color, so this assignment counts as a change and runs
			// the setter, which builds the native brush for the first time.
			this.DisabledBackColor = System.Drawing.SystemColors.Control;
			this.Validator = new ComboBoxValidator(this);
		}
		#region Overridden base properties
		public override string Text
		{
			// In DropDownList style the text comes from the selected ComboBoxItem, so it follows
			// that item's Text even when the base text is stale.
			get
			{			
				if(this.DropDownStyle == ComboBoxStyle.DropDownList && 
					this.SelectedIndex != -1)
				{
					return m_items[this.SelectedIndex].Text;
				}

				return base.Text;
			}
			set
			{
				// After the base text is set, the selection follows an exact-match lookup, and
				// text with no match leaves SelectedIndex at -1; a null value clears the selection
				// directly.
				base.Text = value;
				if(!this.DesignMode)
				{
					if(value==null)
					{						
						this.SelectedIndex=-1;
						return;
					}
					this.SelectedIndex = this.FindStringExact(value);
				}
			}
		}
		#endregion
        #region Overridden base methods
        protected override void Dispose(bool disposing)
        {
            // The disabled brush is a native handle, so it is freed on both the disposing and
            // finalizing paths before the base dispose runs.
            FreeDisabledBackBrush();

            base.Dispose(disposing);
        }

        /// <summary>
        /// Draws the item into an offscreen bitmap the size of the visible clip area and then
        /// copies only e.Bounds to the screen, so the background fill and text show up together.
        /// The base call comes last, so DrawItem event handlers paint on top of this drawing.
        /// </summary>
        protected override void OnDrawItem(DrawItemEventArgs e)
        {
            bool callBase = true;
            Rectangle itemBounds = e.Bounds;
            Graphics g = e.Graphics;
            Graphics drawGraphics = null;
            Bitmap drawBitmap = null;
            DrawItemEventArgs drawEventArgs = null;

            // With an empty clip there is nothing visible to buffer, so drawing goes straight to
            // the given Graphics.
            if (e.Graphics.VisibleClipBounds.IsEmpty)
            {
                drawEventArgs = e;
            }
            else
            {
                RectangleF visibleBounds = g.VisibleClipBounds;

                drawBitmap = new Bitmap(Convert.ToInt32(visibleBounds.Left + visibleBounds.Width),
                                        Convert.ToInt32(visibleBounds.Top + visibleBounds.Height), g);
                
                drawGraphics = Graphics.FromImage(drawBitmap);
                drawEventArgs = new DrawItemEventArgs(drawGraphics, e.Font, e.Bounds, e.Index, 
                                                      e.State, e.ForeColor, e.BackColor);
            }

            try
            {
                // Indexes outside the item collection are skipped; the list can send -1 when it
                // has no item to draw.
                if ((e.Index >= 0) && (e.Index < m_items.Count))
                {
                    ComboBoxItem item = m_items[e.Index];
                    // DrawImage returns the x coordinate where the text may start; the text
                    // rectangle is then rebuilt with a 2-pixel gap next to the image.
                    int right = DrawImage(item, itemBounds, drawEventArgs);

                    if (this.RightToLeft == RightToLeft.Yes)
                    {
                        itemBounds = Rectangle.FromLTRB(itemBounds.Left - 2, itemBounds.Top, right - 2, itemBounds.Bottom);
                    }
                    else
                    {
                        itemBounds = Rectangle.FromLTRB(right + 2, itemBounds.Top, itemBounds.Right + 2, itemBounds.Bottom);
                    }

                    DrawString(item, itemBounds, drawEventArgs);
                }
            }
            finally
            {
                if (drawGraphics != null)
                {
                    drawGraphics.Dispose();
                }

                if (drawBitmap != null)
                {
                    // Source and destination are both e.Bounds because the bitmap uses the same
                    // coordinates as the screen Graphics.
                    g.DrawImage(drawBitmap, e.Bounds, e.Bounds, GraphicsUnit.Pixel);
                    drawBitmap.Dispose();
                }

                if (callBase)
                {
                    base.OnDrawItem(e);
                }
            }
        }

        protected override void OnHandleDestroyed(EventArgs e)
        {
            if (m_editHook != null)
            {
                m_editHook.ReleaseHandle();
                m_editHook = null;
            }

            base.OnHandleDestroyed(e);
        }

		/// <summary>
		/// Records which navigation key was pressed, so that if the key lands on a title or
		/// disabled item, EnsureSelectedItemIsValid keeps moving in the same direction. Left and
		/// Right count as Up and Down.
		/// </summary>
		protected override void OnKeyDown(KeyEventArgs e)
		{
			bool callBase = true;

			try
			{
				switch(e.KeyCode)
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
				if(callBase)
				{
					base.OnKeyDown(e);
				}
			}
			
		}

		/// <summary>
		/// The edit hook draws trimmed text only while the control is unfocused, so losing focus
		/// needs a repaint to switch to that drawing.
		/// </summary>
		protected override void OnLostFocus(EventArgs e)
		{
			if(!this.DesignMode)
			{
				//redraw to display trimmed string
				if(this.DropDownStyle != ComboBoxStyle.DropDownList)
				{
					this.Invalidate();
				}
			}

			base.OnLostFocus(e);
		}

		/// <summary>
		/// Moves the selection off titles and disabled items and raises SelectedIndexChanged once,
		/// for the index that finally stays. Example: last valid 2, user presses Down onto title 3,
		/// item 4 is valid; EnsureSelectedItemIsValid sets index 4, the nested call sees 2≠4 and
		/// raises the event and stores 4, then this outer call sees 4=4 and does not raise it
		/// again.
		/// </summary>
		protected override void OnSelectedIndexChanged(EventArgs e)
		{
			bool callBase = true;

			try
			{
				if(this.SelectedIndex == -1)
				{
					m_lastValidIndex = -1;
				}
				if(this.SelectedIndex >= 0 && this.SelectedIndex < m_items.Count)
				{
					this.EnsureSelectedItemIsValid();

					// When the selection bounces back to m_lastValidIndex, both the nested and the
					// outer call see equal indexes, so no event is raised for the rejected pick.
					callBase = (m_lastValidIndex != this.SelectedIndex);
					m_lastValidIndex = this.SelectedIndex;
				}
			}
			finally
			{
				if(callBase)
				{
					base.OnSelectedIndexChanged(e);
				}

				// Editable styles draw their own image and trimmed text in the edit area, so any
				// selection change needs a repaint.
				if(this.DropDownStyle != ComboBoxStyle.DropDownList)
				{
					this.Invalidate();
				}
			}
		}

		protected override void OnSizeChanged(EventArgs e)
		{
			base.OnSizeChanged(e);

			// For left-to-right layout the drop-down width is recomputed on resize; right-to-left
			// layout recomputes it in OnDropDown instead.
			if(m_autoSizeDropDownWidth && this.RightToLeft == RightToLeft.No)
			{
				this.DropDownWidth = this.GetAutosizeDropDownWidth();
			}
		}

		protected override void OnDropDown(EventArgs e)
		{
			//update width for RTL if necessary
			if(m_autoSizeDropDownWidth && this.RightToLeft == RightToLeft.Yes)
			{
				this.DropDownWidth = this.GetAutosizeDropDownWidth();
			}

			base.OnDropDown (e);
		}

		protected override void OnTextChanged(EventArgs e)
		{	
			if(!this.DesignMode)
			{						
				// Validation runs before the base raises TextChanged, so handlers already see the
				// updated Valid state.
				this.m_validator.Validate();
				this.Invalidate();
			}

			base.OnTextChanged (e);
			
			if(!this.DesignMode)
			{				
				this.Invalidate();
			}
		}

		protected override void OnParentChanged(EventArgs e)
		{
			if(this.Parent!=null)
			{
				this.CreateParams.Parent = this.Parent.Handle;
				if (this.IsHandleCreated)
				{
					// A live handle is recreated so the native window is built again under the new
					// parent.
					RecreateHandle();
				}
			}

			base.OnParentChanged(e);
		}

		/// <summary>
		/// While the validator is showing its error color (invalid text and the ChangeForeColor
		/// style), the change is swallowed: the base event is not raised and ValidTextColor is left
		/// alone. This keeps the color set by SetForeColor from replacing the remembered valid
		/// color.
		/// </summary>
		protected override void OnForeColorChanged(EventArgs e)
		{
			if( this.DesignMode )
			{
				base.OnForeColorChanged(e);
				return;
			}

			if(m_validator.Valid)
			{
				base.OnForeColorChanged(e);
				// Every color set while the text is valid becomes the color that SetForeColor
				// restores later.
				m_validator.ValidTextColor=this.ForeColor;
				return;
			}

			if((m_validator.ValidationStyle & TextCtrlValidationStyles.ChangeForeColor) == 0)
			{
				base.OnForeColorChanged(e);
				m_validator.ValidTextColor=this.ForeColor;
				return;
			}
		}

        [SecurityPermission(SecurityAction.LinkDemand, UnmanagedCode = true)]
        protected override void WndProc(ref System.Windows.Forms.Message m)
        {
            bool callBase = true;

            try
            {
                switch (m.Msg)
                {
                    case 0x00002111:	// OCM_COMMAND
                        // The reflected command carries the combo box notification code in the
                        // high word of WParam.
                        Win32.ComboBoxNotification msg = (Win32.ComboBoxNotification)((int)m.WParam >> 16 & 0x0ffff);
                        // When the list closes up, its hook is released and the selection is
                        // checked again, because a mouse pick may have landed on a title or
                        // disabled item.
                        if (msg == Win32.ComboBoxNotification.ClosedUp && m_listHook != null)
                        {                            
                            m_listHook.ReleaseHandle();
                            m_listHook = null;

                            if (this.SelectedIndex >= 0 && this.SelectedIndex < m_items.Count)
                            {
                                this.EnsureSelectedItemIsValid();
                            }
                        }
                        break;
                    case 0x00000134:	// WM_CTLCOLORLISTBOX
                        // LParam holds the list box handle; the message comes before each time the
                        // list is painted, so the hook is attached only once.
                        IntPtr listHandle = m.LParam;

                        if (listHandle != IntPtr.Zero)
                        {
                            if (this.DropDownStyle != ComboBoxStyle.Simple)
                            {
                                this.SetDropDownPosition(listHandle);
                            }

                            if (m_listHook == null)
                            {
                                m_listHook = new ComboBoxDropDownHook(this);
                                m_listHook.AssignHandle(listHandle);
                            }
                        }
                        break;
                    case 0x00000133:    // WM_CTLCOLOREDIT
                        // LParam is the edit child; SetEditPosition moves it past the image and
                        // hooks it on the first call.
                        this.SetEditPosition(m.LParam);
                        break;
                    case 0x00000138:    // WM_CTLCOLORSTATIC
                        this.SetEditPosition(m.LParam);
                        // The disabled edit asks for its background through this message, and
                        // returning the native brush without calling the base paints it in
                        // DisabledBackColor.
                        m.Result = this.m_disabledBackBrush;
                        callBase = false;
                        break;
                    case 0x0000000F:	// WM_PAINT
                        if (!this.DesignMode)
                        {
                            //update fore color to specified color when appropriate
                            this.SetForeColor();

                            // The base paints first so the image and validation border can be
                            // drawn on top. SetForeColor runs before it so the native paint
                            // already uses the validation color.
                            base.WndProc(ref m);
                            callBase = false;

                            if (this.DropDownStyle != ComboBoxStyle.DropDownList)
                            {
                                if (this.ImageList != null)
                                {
                                    ComboBoxItem item = this.SelectedItem;

                                    if (item != null)
                                    {
                                        int key = item.ImageIndex;
                                        if (key != -1)
                                        {
                                            Graphics g = Graphics.FromHwnd(m.HWnd);

                                            try
                                            {
                                                // The image sits just inside the combo border, which
                                                // is the same offset SetEditPosition uses to place
                                                // the edit past it.
                                                int x = SystemInformation.Border3DSize.Width + SystemInformation.BorderSize.Width;
                                                int y = SystemInformation.Border3DSize.Height + SystemInformation.BorderSize.Height;

                                                using (Image image = this.ImageList.Images[key])
                                                {
                                                    g.DrawImage(image, x, y);
                                                }
                                            }
                                            finally
                                            {
                                                if (g != null)
                                                {
                                                    g.Dispose();
                                                }
                                            }
                                        }
                                    }
                                }
                            }

                            if (!m_validator.Valid && this.Enabled)
                            {
                                this.DrawBorderAroundEditBox();
                            }
                        }
                        break;
                    case 0x00000014:	// WM_ERASEBKGND
                        // Returning 1 marks the background as erased, so the base never fills it
                        // before WM_PAINT draws.
                        m.Result = (IntPtr)1;
                        callBase = false;
                        break;
                }
            }
            finally
            {
                if (callBase)
                {
                    base.WndProc(ref m);
                }
            }
        }
		#endregion
        #region Private/internal methods
		/// <summary>
		/// Draws a rectangle in the validation color around the edit child, using the edit's client
		/// rectangle grown by 1 to 3 pixels as the frame. This happens only when the
		/// ValidationStyle includes ChangeBorder.
		/// </summary>
		private void DrawBorderAroundEditBox()
		{
			if((m_validator.ValidationStyle & TextCtrlValidationStyles.ChangeBorder)!=0)
			{
				using(Graphics g = Graphics.FromHwnd(this.Handle))
				{
					IntPtr handle=Win32.User32.FindWindowEx(this.Handle,IntPtr.Zero,"Edit",IntPtr.Zero);
					if(handle != IntPtr.Zero)
					{
						Win32.Rect editRect;

						Win32.User32.GetClientRect(new HandleRef(this, handle), out editRect);

						Rectangle r=editRect.ToRectangle();
						r.X+=1;
						r.Y+=1;
						r.Height+=3;
						r.Width+=3;

						using(Pen p = new Pen(this.m_validator.ValidationColor))
						{
							g.DrawRectangle(p,r);
						}
					}
				}
			}
		}

		/// <summary>
		/// Valid text uses ValidTextColor. Invalid text uses ValidationColor only when
		/// ChangeForeColor is set and the list is closed, so open list entries keep their normal
		/// color.
		/// </summary>
		private void SetForeColor()
		{			
			if(m_validator.Valid)
			{
				this.ForeColor = m_validator.ValidTextColor;
				return;
			}

			if(!this.DroppedDown && (m_validator.ValidationStyle & TextCtrlValidationStyles.ChangeForeColor) != 0)
			{
				this.ForeColor = m_validator.ValidationColor;	
				return;
			}

			this.ForeColor = m_validator.ValidTextColor;
		}

		/// <summary>
		/// If the open list runs past the right edge of the nearest monitor, it is moved so its
		/// right edge lines up with the combo's right edge. Example: combo right 1000 and
		/// DropDownWidth 300 give a list left of 700. NoSize keeps the list's own size.
		/// </summary>
		private void SetDropDownPosition(IntPtr hwnd)
		{
			if(DropDownWidth > 0)
			{
				Win32.Rect parentRect;
				IntPtr monitorHandle = Win32.User32.MonitorFromWindow(this.Handle, Win32.MonitorDefault.Nearest);

				Win32.MonitorInfo monitorInfo = new Win32.MonitorInfo();
				// GetMonitorInfo reads structSize to know the struct layout, so it must be set
				// before the call.
				monitorInfo.structSize = Marshal.SizeOf(monitorInfo);
                
				Win32.User32.GetMonitorInfo(monitorHandle, ref monitorInfo);	
	
				HandleRef handle = new HandleRef(this, hwnd);

				Win32.User32.GetWindowRect(
					new HandleRef(this, this.Handle),
					out parentRect);

				Win32.Rect dropRect;

				Win32.User32.GetWindowRect(handle, out dropRect);

                if (dropRect.Right > monitorInfo.Monitor.Right)
                {
                    dropRect.Left = parentRect.Right - DropDownWidth;
                }

				Win32.User32.SetWindowPos(handle,
					Win32.User32.HwndForTopOrderWindow,
					dropRect.Left,
					dropRect.Top,
					0,
					0,
					Win32.SetWindowPosFlags.NoSize);
			}
		}

		/// <summary>
		/// With an ImageList, the edit child is moved right by the image width, past the border
		/// offset, so the image painted in WM_PAINT is not covered. The edit is then hooked, and
		/// m_editHook being non-null stops this from running again for the same handle.
		/// </summary>
		private void SetEditPosition(IntPtr hwnd)
		{
			if(hwnd != IntPtr.Zero && m_editHook == null)
			{							
				if(this.ImageList!=null)
				{
					Win32.Rect clientRect = new Win32.Rect(0,0,0,0);

					int x;
					int y;
					int imageWidth;

					x = SystemInformation.Border3DSize.Width + SystemInformation.BorderSize.Width;
					y = SystemInformation.Border3DSize.Height + SystemInformation.BorderSize.Height;
					imageWidth = this.ImageList.ImageSize.Width;

					HandleRef handle = new HandleRef(this, hwnd);

					Win32.User32.GetClientRect(handle, out clientRect);

					Win32.User32.SetWindowPos(handle,
						this.Handle,
						x + imageWidth,
						y,
						clientRect.Right - imageWidth,
						clientRect.Bottom,
						Win32.SetWindowPosFlags.NoZOrder);

					// For the editable styles the edit is then placed past the image, its
					// measured client width reduced by the image width.
					if(this.DropDownStyle != ComboBoxStyle.DropDownList)
					{
						Win32.User32.SetWindowPos(handle,
							this.Handle,
							x + imageWidth,
							y,
							clientRect.Right - imageWidth,
							clientRect.Bottom,
							Win32.SetWindowPosFlags.NoZOrder);
					}
				}
				
				m_editHook = new ComboBoxEditHook(this);
				m_editHook.AssignHandle(hwnd);
			}
		}

		/// <summary>
		/// Called from outside this class when items change; with no items left there is no valid
		/// index to fall back to.
		/// </summary>
		internal void UpdateLastValidIndex()
		{
			if(m_items.Count == 0)
			{
				m_lastValidIndex = -1;
			}
		}
		#endregion
		#region Public properties
		[Category("Appearance")]
		[Description("Determines the background color of the combo box when it is disabled.")]
		[DefaultValue(typeof(Color),"Control")]
		public Color DisabledBackColor 
		{
			get { return m_disabledBackColor;}
			set 
			{ 
				// Repainting is only needed when the control is disabled, since that is the only
				// time this color is visible.
				if(value != m_disabledBackColor)
				{
					m_disabledBackColor=value;
					SetDisabledBackBrush();
					if(!this.DesignMode)
					{
						if(!this.Enabled)
						{
							this.Invalidate();
						}
					}
				}
			}
		}
		[Browsable(false)]
		[DefaultValue(DrawMode.OwnerDrawFixed)]
		public new DrawMode DrawMode
		{
			// Always reports OwnerDrawFixed, and because there is no setter here the mode cannot
			// be changed through this type.
			get{return DrawMode.OwnerDrawFixed;}
		}

        [Browsable(false)]
        [Description("Determines if the text within an i2.Windows.Forms.ComboBox control is trimmed.")]
        public bool IsTrimmed
        {
            get { return m_isTrimmed; }
        }

        [Browsable(false)]
        [Description("The currently selected item in an i2.Windows.Forms.ComboBox.")]
        public ComboBoxItem SelectedItem
        {
            get
            {
                ComboBoxItem result = null;
                if (this.SelectedIndex != -1)
                {
                    result = m_items[this.SelectedIndex];
                }

                return result;
            }
            set
            {
                // A null value or an item not in the collection is ignored, so it does not clear
                // the selection.
                if (value != null)
                {
                    int oldSelectedIndex = m_items.IndexOf(value);
                    if (oldSelectedIndex != -1)
                    {
                        this.SelectedIndex = oldSelectedIndex;
                    }
                }
            }
        }
		[Description("Determines whether the drop-down portion of an i2.Windows.Forms.ComboBox control is automatically resized.")]
		[DefaultValue(false)]
		[Category("Behavior")]
		public bool AutoSizeDropDownWidth
		{
			get{return m_autoSizeDropDownWidth;}
			set 
			{
				if(m_autoSizeDropDownWidth != value)
				{
					m_autoSizeDropDownWidth = value;
					if(m_autoSizeDropDownWidth)
					{
						this.DropDownWidth = this.GetAutosizeDropDownWidth();
					}
				}
			}
		}

		[Category("Behavior")]
		[DefaultValue(null)]
		[Description("The ImageList to use when displaying icons in an i2.Windows.Forms.ComboBox control.")]
		public ImageList ImageList
		{			
			get{return m_imageList;}
			set 
			{ 
				// Compared by reference so that only assigning a different ImageList instance
				// triggers the update.
				if((object)m_imageList != (object)value)
				{
					m_imageList = value;					
					if(m_imageList != null)
					{
						// Each existing item gets this control as its owner again, so it can reach
						// the new image list.
						for(int i = 0;i<m_items.Count; i++)
						{
							m_items[i].SetOwner(this);
						}

						// The indent becomes the image width plus 3, so one indent level moves
						// past one image. The item height matches the image height; a null list
						// keeps both values unchanged.
						m_indent = m_imageList.ImageSize.Width + 3;

						this.ItemHeight = m_imageList.ImageSize.Height;
					}

					this.Invalidate();
				}
			}
		}

		[Description("The distance, in pixels, to apply to each indent level of items in the drop-down portion of an i2.Windows.Forms.ComboBox control.")]
		[Category("Behavior")]
		[DefaultValue(19)]
		public int Indent
		{
			get{return m_indent;}
			set 
			{
				if(m_indent != value)
				{
					m_indent = value;
					if(m_autoSizeDropDownWidth)
					{
						this.DropDownWidth = this.GetAutosizeDropDownWidth();
					}
				}
			}
		}

		[DefaultValue(false)]
		[Category("Behavior")]
		[Description("Determines if the indent level applies to images as well as text for items in the drop-down portion of an i2.Windows.Forms.ComboBox.")]
		public bool IndentImages
		{
			get{return m_indentImages;}
			set { m_indentImages = value;}
		}

		[Description("The collection of items that are contained in an i2.Windows.Forms.ComboBox control.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Category("Behavior")]
		public ComboBoxItemCollection Items
		{
			get{return m_items;}
		}

		[Category("Behavior")]
		[DefaultValue(StringEllipsis.None)]
		[Description("Determines how text is trimmed to fit the width of the edit portion of an i2.Windows.Forms.ComboBox control.")]
		public StringEllipsis TrimmingStyle
		{
			get{return m_trimmingStyle;}
			set 
			{ 
				if(m_trimmingStyle != value)
				{
					m_trimmingStyle = value;

					// Trimmed text is drawn only while the control is unfocused, so a focused
					// control needs no repaint.
					if(!this.DesignMode && !this.Focused)
					{
						this.Invalidate();
					}
				}
			}
		}
		#endregion
		#region Events
		[Description("Occurs whenever the text in an i2.Windows.Forms.ComboBox control is trimmed.")]
		[Category("Behavior")]
		public event EventHandler Trimmed;
		#endregion
		#region Private methods for item drawing and dropping
		/// <summary>
		/// Fills the disabled background, places the item image and returns the x coordinate where
		/// the text may begin; in right-to-left layout this is the image's left edge. Example:
		/// bounds.Left 0, IndentLevel 2, Indent 19, IndentImages on, 16-pixel images: left is 38,
		/// the image is drawn at 38 and 54 is returned.
		/// </summary>
		private int DrawImage(ComboBoxItem item, Rectangle bounds,
			DrawItemEventArgs e) 
		{
			bool isRightToLeft = (this.RightToLeft == RightToLeft.Yes);
			int left = isRightToLeft ? bounds.Right : bounds.Left;
			int top = bounds.Top;

			//draw Disabled back color if disabled
			Graphics g = e.Graphics;
			
			if(!this.Enabled)
			{
				if(m_disabledBackColor.IsSystemColor)
				{
					g.FillRectangle(System.Drawing.SystemBrushes.FromSystemColor(m_disabledBackColor),e.Bounds);
				}
				else
				{
					using(Brush backBrush = new SolidBrush(m_disabledBackColor))
					{
						g.FillRectangle(backBrush,e.Bounds);
					}
				}
			}

			//increase offset by Indent*Level
			if(item.IndentLevel > 0 && 
				(e.State & DrawItemState.ComboBoxEdit) == 0)
			{
				int indentOffset = item.IndentLevel * m_indent;

				if(m_indentImages)
				{
					left = isRightToLeft ? left - indentOffset : left + indentOffset; 
				}
			}

            if (m_imageList != null)
            {
                int width, height;

                width = m_imageList.ImageSize.Width;
                height = m_imageList.ImageSize.Height;

                // Centers the image vertically; a 20-pixel row with 16-pixel images gives an
                // offset of 2.
                top += (bounds.Height - height) / 2;

                if (isRightToLeft)
                {
                    left -= width;
                }

                //draw Image
                if (item.ImageIndex != -1 &&
                    item.ImageIndex < m_imageList.Images.Count)
                {
                    if (this.Enabled)
                    {
                        if (item.Enabled)
                        {
                            m_imageList.Draw(g, left, top, item.ImageIndex);
                        }
                        else
                        {
                            using (Image image = m_imageList.Images[item.ImageIndex])
                            {
                                ControlPaint.DrawImageDisabled(g, image, left, top, this.BackColor);
                            }
                        }
                    }
                    else
                    {
                        using (Image image = m_imageList.Images[item.ImageIndex])
                        {
                            ControlPaint.DrawImageDisabled(g, image, left, top, this.BackColor);
                        }
                    }
                }

                if (!isRightToLeft)
                {
                    left += width;
                }
            }

			return left;
		}

		/// <summary>
		/// Paints the row background and the item text. Titles use a bold font and the control's
		/// own colors instead of the selection colors, and get no focus rectangle. List rows are
		/// drawn untrimmed and the edit portion is drawn trimmed. Disabled items and a disabled
		/// control use ControlDark text on BackColor or DisabledBackColor.
		/// </summary>
		private void DrawString(ComboBoxItem item, Rectangle bounds, DrawItemEventArgs e)
		{
			Graphics g = e.Graphics;
			int x = bounds.Left;
			Font textFont;
			Color backColor, foreColor;
			Win32.DrawTextFormatFlags formatFlags = Win32.DrawTextFormatFlags.CenterVertically |  
				Win32.DrawTextFormatFlags.SingleLine | Win32.DrawTextFormatFlags.NoClipping |
				Win32.DrawTextFormatFlags.NoPrefix;

			if(this.RightToLeft == RightToLeft.Yes)
			{
				formatFlags |= Win32.DrawTextFormatFlags.Right | Win32.DrawTextFormatFlags.RightToLeft;
			}

			if(item.IsTitle)
			{				
				// A bold font is created only for titles and is disposed at the end of this
				// method; other items borrow e.Font, which belongs to the caller.
				textFont = new Font(e.Font, FontStyle.Bold);
				backColor = this.BackColor;
				foreColor = this.ForeColor;
			}
			else
			{
				textFont = e.Font;
				backColor = e.BackColor;
				foreColor = e.ForeColor;
			}
			Rectangle textRect = bounds;

			if(item.IndentLevel > 0 && !m_indentImages && 
				(e.State & DrawItemState.ComboBoxEdit) == 0)
			{
				x += item.IndentLevel * m_indent;

				textRect.X = x;
			}

			if(this.Enabled && item.Enabled)
			{
				if(backColor.IsSystemColor)
				{
					g.FillRectangle(System.Drawing.SystemBrushes.FromSystemColor(backColor),bounds);
				}
				else
				{
					using (Brush backBrush = new SolidBrush(backColor))
					{
						g.FillRectangle(backBrush, bounds);
					}
				}

				// Trimming applies only to the edit portion while the list is closed.
				if(this.DroppedDown || (e.State & DrawItemState.ComboBoxEdit) == 0)
				{
					this.DrawUntrimmedString(g,item.Text,textFont,backColor,foreColor,(Win32.Rect)textRect,formatFlags);
				}
				else
				{
					this.DrawTrimmedString(g,item.Text,textFont,backColor,foreColor,(Win32.Rect)textRect,formatFlags);
				}


				if(!item.IsTitle && (e.State & DrawItemState.Focus) != 0)
				{
					ControlPaint.DrawFocusRectangle(g, bounds, e.ForeColor, e.BackColor);
				}
			}
			else
			{
				if(this.Enabled)
				{
					backColor = this.BackColor;
				}
				else
				{
					backColor = m_disabledBackColor;
				}

				//fill background for list items
#region Same as above
				if(backColor.IsSystemColor)
				{
					g.FillRectangle(System.Drawing.SystemBrushes.FromSystemColor(backColor),bounds);
				}
				else
				{
					using (Brush backBrush = new SolidBrush(backColor))
					{
						g.FillRectangle(backBrush, bounds);
					}
				}
#endregion

				foreColor = SystemColors.ControlDark;

				this.DrawTrimmedString(g,item.Text,textFont,backColor,foreColor,(Win32.Rect)textRect,formatFlags);
			}

			if(item.IsTitle)
			{
				textFont.Dispose();
			}
		}
		
		/// <summary>
		/// TextRenderer draws as DrawText does, with the same flags, given the font and colours
		/// that DrawText would take from the device context.
		/// </summary>
		private void DrawUntrimmedString(Graphics g, string text, Font textFont, Color backColor, Color foreColor,Win32.Rect drawRect, Win32.DrawTextFormatFlags formatFlags)
		{
			// A 1-pixel inset on each side keeps the text off the row edges.
			drawRect.Left = drawRect.Left + 1;
			drawRect.Right = drawRect.Right - 1;

			TextRenderer.DrawText(g, text, textFont, drawRect.ToRectangle(), foreColor, backColor,
				(TextFormatFlags)formatFlags | TextFormatFlags.NoPadding);
		}

		/// <summary>
		/// Measures the text against the full rectangle and, if it doesn't fit inside the inset
		/// rectangle, adds the ellipsis flag for TrimmingStyle and raises Trimmed. Example: a 0–100
		/// rectangle insets to 1–99; text 120 wide gives calcRect.Right 120, which is not below 99,
		/// so it is trimmed.
		/// </summary>
		private void DrawTrimmedString(Graphics g, string text, Font textFont, Color backColor, Color foreColor, Win32.Rect drawRect, Win32.DrawTextFormatFlags formatFlags)
		{
			if(this.m_trimmingStyle == StringEllipsis.None)
			{
				this.DrawUntrimmedString(g, text, textFont,backColor,foreColor,
					drawRect,formatFlags);
				return;
			}

			Win32.Rect calcRect = drawRect;
			drawRect.Left = drawRect.Left + 1;
			drawRect.Right = drawRect.Right - 1;

			// The measured width from the left of the full rectangle gives the right edge of the text.
			calcRect.Right = calcRect.Left + TextRenderer.MeasureText(g, text, textFont, calcRect.ToRectangle().Size,
				(TextFormatFlags)formatFlags | TextFormatFlags.NoPadding).Width;

			// Empty text always takes the plain path, so Trimmed is never raised for it.
			if(text.Length == 0 || calcRect.Right < drawRect.Right)
			{
				TextRenderer.DrawText(g, text, textFont, drawRect.ToRectangle(), foreColor, backColor,
					(TextFormatFlags)formatFlags | TextFormatFlags.NoPadding);
			}
			else
			{
				switch(m_trimmingStyle)
				{
					case StringEllipsis.Character:
						formatFlags |= Win32.DrawTextFormatFlags.EndEllipsis;
						break;
					case StringEllipsis.Word:
						formatFlags |= Win32.DrawTextFormatFlags.WordEllipsis;
						break;
					case StringEllipsis.Path:
						formatFlags |= Win32.DrawTextFormatFlags.PathEllipsis;
						break;
				}

				TextRenderer.DrawText(g, text, textFont, drawRect.ToRectangle(), foreColor, backColor,
					(TextFormatFlags)formatFlags | TextFormatFlags.NoPadding);

				// Raised on every paint where the text is cut, not only the first one.
				OnTrimmed(EventArgs.Empty);
			}
		}

		/// <summary>
		/// Gets the maximum width of the display strings in the object.
		/// </summary>
		protected internal int GetAutosizeDropDownWidth() 
		{
			// The result is the widest item text plus 6, plus the image width, plus a scroll bar
			// when there are more items than MaxDropDownItems, and never less than Width. Example:
			// 16-pixel images, widest text 120 measures 126; with a 17-pixel scroll bar the result
			// is 159, which wins over a Width of 100.
			int result = 0;
			int stringWidth = 0;	
			int scrollBarSize = 0;
			
			if(m_imageList!=null)
			{
				result = m_imageList.ImageSize.Width;
			}

			if(m_items.Count > this.MaxDropDownItems)
			{
				scrollBarSize = SystemInformation.VerticalScrollBarWidth;
			}

			using(Graphics g = this.CreateGraphics())
			{
				for(int i = 0; i < m_items.Count; i++)
				{
					ComboBoxItem item = m_items[i];
					// Items with empty text are skipped.
					if(item.Text.Length > 0)
					{
						// The measuring rectangle starts at the client origin, so its Right
						// becomes the text width.
						Win32.Rect calcRect  = (Win32.Rect) this.ClientRectangle;
						Font textFont = null;
						Win32.DrawTextFormatFlags formatFlags = Win32.DrawTextFormatFlags.CenterVertically |  
							Win32.DrawTextFormatFlags.SingleLine | Win32.DrawTextFormatFlags.NoClipping |
							Win32.DrawTextFormatFlags.NoPrefix;

						if(this.RightToLeft == RightToLeft.Yes)
						{
							formatFlags |= Win32.DrawTextFormatFlags.RightToLeft;
						}

						try
						{
							if(item.IsTitle)
							{				
								textFont = new Font(this.Font, FontStyle.Bold);
							}
							else
							{
								textFont = this.Font;
							}

							calcRect.Right = calcRect.Left + TextRenderer.MeasureText(g, item.Text, textFont,
								calcRect.ToRectangle().Size, (TextFormatFlags)formatFlags | TextFormatFlags.NoPadding).Width;
						}
						finally
						{
							// Only the bold font created for a title is disposed, since this.Font
							// belongs to the control.
							if(item.IsTitle && textFont!=null)
							{
								textFont.Dispose();
							}
						}

						calcRect.Right = calcRect.Right + 6;

						stringWidth = Math.Max(calcRect.Right, stringWidth);
					}
				}
			}			

			result = result + stringWidth + scrollBarSize;

			if(result > 0 && result > this.Width)
			{
				return result;
			}

			return this.Width;
		}

		/// <summary>
		/// Gets the drop-down width needed to display the item at the given index.
		/// </summary>
		protected internal int GetAutosizeDropDownWidth(int index) 
		{
			// Same measurement as the overload above, but for the one item at index, which must be
			// a valid index into Items; the floor is the current DropDownWidth instead of Width.
			int result = 0;
			int stringWidth = 0;	
			int scrollBarSize = 0;

			if(m_imageList!=null)
			{
				result = m_imageList.ImageSize.Width;
			}

			if(m_items.Count > this.MaxDropDownItems)
			{
				scrollBarSize = SystemInformation.VerticalScrollBarWidth;
			}

			using(Graphics g = this.CreateGraphics())
			{
				{
					ComboBoxItem item = m_items[index];
					if(item.Text.Length > 0)
					{
						Win32.Rect calcRect  = (Win32.Rect) this.ClientRectangle;
						Font textFont = null;
						Win32.DrawTextFormatFlags formatFlags = Win32.DrawTextFormatFlags.CenterVertically |  
							Win32.DrawTextFormatFlags.SingleLine | Win32.DrawTextFormatFlags.NoClipping |
							Win32.DrawTextFormatFlags.NoPrefix;

						if(this.RightToLeft == RightToLeft.Yes)
						{
							formatFlags |= Win32.DrawTextFormatFlags.RightToLeft;
						}

						try
						{
							if(item.IsTitle)
							{				
								textFont = new Font(this.Font, FontStyle.Bold);
							}
							else
							{
								textFont = this.Font;
							}

							calcRect.Right = calcRect.Left + TextRenderer.MeasureText(g, item.Text, textFont,
								calcRect.ToRectangle().Size, (TextFormatFlags)formatFlags | TextFormatFlags.NoPadding).Width;
						}
						finally
						{
							if(item.IsTitle && textFont != null)
							{
								textFont.Dispose();
							}
						}

						stringWidth = calcRect.Right + 6;
					}				
				}
			}			

			result = result + stringWidth + scrollBarSize;

			if(result > 0 && result > this.DropDownWidth)
			{
				return result;
			}

			return this.DropDownWidth;
		}

		/// <summary>
		/// Precondition: SelectedIndex is within Items. A title or disabled item is replaced by a
		/// valid neighbor in the direction of the last key, or by m_lastValidIndex when no key was
		/// recorded. Setting SelectedIndex runs OnSelectedIndexChanged again, and the key is
		/// cleared first so it is used only once.
		/// </summary>
		private void EnsureSelectedItemIsValid()
		{
			ComboBoxItem item = m_items[this.SelectedIndex];
			if(!item.Enabled || item.IsTitle)
			{
				int newIndex = -1;

				//pick an item based on keyboard action
				switch(m_navigation)
				{
					case KeyboardNavigationType.Up:
						newIndex = this.GetPreviousValidItemIndex();
						break;
					case KeyboardNavigationType.Down:
						newIndex = this.GetNextValidItemIndex();
						break;
					case KeyboardNavigationType.PageUp:
						newIndex = this.GetNextValidItemIndex();
						break;
					case KeyboardNavigationType.PageDown:
						newIndex = this.GetPreviousValidItemIndex();
						break;
					case KeyboardNavigationType.Home:
						newIndex = this.GetFirstValidItemIndex();
						break;
					case KeyboardNavigationType.End:
						newIndex = this.GetLastValidItemIndex();
						break;
					default:
						newIndex = m_lastValidIndex;
						break;
				}

				m_navigation = KeyboardNavigationType.None;

				this.SelectedIndex = newIndex;
			}
		}

		/// <summary>
		/// Scans forward from the selection. The counter moves past each item it checks, so --i
		/// gives the match. Example: selected 2, item 3 a title, item 4 valid: the loop stops with
		/// i at 5 and returns 4. With no match ahead it falls back to the last valid item overall.
		/// </summary>
		private int GetNextValidItemIndex()
		{
			int i = this.SelectedIndex + 1;
			bool valid = false;

			while(!valid && i < this.Items.Count)
			{
				valid = this.Items[i].Enabled && !this.Items[i].IsTitle;
				i++;
			}

			if(!valid)
			{
				return this.GetLastValidItemIndex();
			}

			return --i;
		}

		/// <summary>
		/// Mirror of GetNextValidItemIndex, scanning backward and falling back to the first valid
		/// item; ++i undoes the final decrement.
		/// </summary>
		private int GetPreviousValidItemIndex()
		{
			int i = this.SelectedIndex - 1;
			bool valid = false;

			while(!valid && i >= 0)
			{
				valid = this.Items[i].Enabled && !this.Items[i].IsTitle;
				i--;
			}

			if(!valid)
			{
				return this.GetFirstValidItemIndex();
			}

			return ++i;
		}

		/// <summary>
		/// Returns -1 when every item is a title or disabled.
		/// </summary>
		private int GetFirstValidItemIndex()
		{
			int i = 0;
			bool valid = false;
			
			while(!valid && i < this.Items.Count)
			{
				valid = this.Items[i].Enabled && !this.Items[i].IsTitle;
				i++;
			}

			if(!valid)
			{
				return -1;
			}

			return --i;
		}

		/// <summary>
		/// Returns -1 when every item is a title or disabled; ++i undoes the decrement made after
		/// the matching item was checked.
		/// </summary>
		private int GetLastValidItemIndex()
		{
			int i = this.Items.Count - 1;
			bool valid = false;

			while(!valid && i >= 0)
			{
				valid = this.Items[i].Enabled && !this.Items[i].IsTitle;
				i--;
			}

			if(!valid)
			{
				return -1;
			}

			return ++i;
		}

		/// <summary>
		/// Frees the old brush and builds a new one: a shared system brush for system colors,
		/// otherwise a new solid brush that this control owns and deletes later.
		/// </summary>
		private void SetDisabledBackBrush()
		{
			FreeDisabledBackBrush();

			if(m_disabledBackColor.IsSystemColor)
			{
				// use the low byte of the OLE color as the index
				// of the system color
				Int16 offset = Convert.ToInt16(ColorTranslator.ToOle(m_disabledBackColor) & 0xff);
				// retrieve the brush for this system color
				m_disabledBackBrush = Win32.User32.GetSysColorBrush(offset);
				m_usingSystemBrush = true;
			}
			else
			{
				// non-system color - create a new solid brush
				m_disabledBackBrush = Win32.Gdi32.CreateSolidBrush(ColorTranslator.ToWin32(m_disabledBackColor));
				m_usingSystemBrush = false;
			}
		}

		private void FreeDisabledBackBrush()
		{
			// System brushes are not deleted; the handle is cleared in both cases so a second call
			// does nothing.
			if(!m_usingSystemBrush && m_disabledBackBrush != IntPtr.Zero)
			{
				Win32.Gdi32.DeleteObject(new HandleRef(this, m_disabledBackBrush));
			}

			m_disabledBackBrush = IntPtr.Zero;
		}

		#endregion
		#region Private class based on NativeWindow used to hook the Windows ComboBox drop down list.
		/// <summary>
		/// Subclasses the open drop-down list so that clicks on title or disabled items are
		/// swallowed and never reach the native list.
		/// </summary>
		private class ComboBoxDropDownHook : NativeWindow
		{
			private ComboBox m_owner;

			public ComboBoxDropDownHook(ComboBox owner)
			{
				if(owner == null)
				{
					throw new ArgumentNullException("owner","Argument cannot be null.");
				}

				m_owner = owner;
			}


            [SecurityPermission(SecurityAction.LinkDemand, UnmanagedCode = true)]
			protected override void WndProc(ref Message m)
			{
				bool callBase = true;

				try
				{
					switch(m.Msg)
					{
						case 0x0201:	 // WM_LBUTTONDOWN
						case 0x0202:	 // WM_LBUTTONUP
						case 0x0203:	 // WM_LBUTTONDBLCLK
							// Mouse messages pack the client coordinates as low word x and high
							// word y of LParam.
							int x=(int)m.LParam & 0xffff;
							int y=(int)m.LParam >> 16 & 0xffff;

							Point p = new Point(x,y);

							Rectangle r;
							Win32.Rect winRect;
							
							Win32.User32.GetClientRect(new HandleRef(this, this.Handle),out winRect);
							
							r = (Rectangle)winRect;

							if(r.Contains(p))
							{
								// LB_ITEMFROMPOINT returns the item index in the low word; a
								// nonzero high word means the point is outside every item, and the
								// click is then passed on.
								int index = Win32.User32.SendListBoxMessage(
									new HandleRef(this,this.Handle),
									Win32.ListBoxMessage.GetItemIndexFromPoint,
									IntPtr.Zero,
									m.LParam); 

								if((index >> 16 & 0xffff) == 0)
								{
									ComboBoxItem item = m_owner.Items[index & 0xffff];

									// The message reaches the native list only for an item that is
									// enabled and not a title.
									callBase = (item.Enabled && !item.IsTitle);
								}
							}

							break;
					}
				}
				finally
				{
					if(callBase)
					{
						base.WndProc (ref m);
					}
				}
			}
		}

		#endregion
		#region Private class based on NativeWindow used to hook the Windows ComboBox edit box.
		/// <summary>
		/// Subclasses the edit child so that, while the control is unfocused, its text is drawn by
		/// DrawTrimmedString in the current colors instead of by the native edit.
		/// </summary>
		private class ComboBoxEditHook : NativeWindow
		{
			private ComboBox m_owner;

			public ComboBoxEditHook(ComboBox owner)
			{
				if(owner == null)
				{
					throw new ArgumentNullException("owner","Argument cannot be null.");
				}

				m_owner = owner;
			}

            [SecurityPermission(SecurityAction.LinkDemand, UnmanagedCode = true)]
            protected override void WndProc(ref Message m)
			{
				bool callBase = true;

				try
				{					
					switch(m.Msg)
					{
						case 0x000F:	// WM_PAINT
							// While focused the native edit paints itself, so the caret and typing
							// behave normally.
							if(!m_owner.DesignMode && !m_owner.Focused)
							{
									
								Win32.PaintStruct paintStruct;
								IntPtr hdc = Win32.User32.BeginPaint(new HandleRef(this, m.HWnd), out paintStruct);

								try
								{
									using(Graphics g = Graphics.FromHdc(hdc))
									{
										Win32.Rect clientRect=new Win32.Rect(0,0,0,0);

										Win32.User32.GetClientRect(new HandleRef(this, m.HWnd),out clientRect);								

										using(Bitmap b=new Bitmap(clientRect.Right, clientRect.Bottom,g))
										{
											using(Graphics gB=Graphics.FromImage(b))
											{

												Color backColor, foreColor;

												if(m_owner.Enabled)
												{
													backColor = m_owner.BackColor;
													foreColor = m_owner.ForeColor;
												}
												else
												{
													backColor = m_owner.DisabledBackColor;
													foreColor = SystemColors.ControlDark;
												}

												IntPtr hdcBitmap = gB.GetHdc();

												Win32.DrawTextFormatFlags formatFlags = Win32.DrawTextFormatFlags.SingleLine | Win32.DrawTextFormatFlags.NoClipping |
													Win32.DrawTextFormatFlags.NoPrefix;

												if(m_owner.RightToLeft == RightToLeft.Yes)
												{
													formatFlags |= Win32.DrawTextFormatFlags.Right | Win32.DrawTextFormatFlags.RightToLeft;
												}

												// The native handler gets the bitmap DC in WParam,
												// so it paints into the bitmap and not onto the
												// screen; the bitmap is then cleared and redrawn
												// with the owner's text.
												m.WParam = hdcBitmap;
												base.WndProc(ref m);
												gB.ReleaseHdc(hdcBitmap);

												gB.Clear(backColor);

												// Widening by 1 on each side cancels the 1-pixel
												// inset that DrawTrimmedString applies, so the text
												// starts at the edit's own left edge.
												clientRect.Left = clientRect.Left - 1;
												clientRect.Right = clientRect.Right + 1;

												m_owner.DrawTrimmedString(gB,m_owner.Text,
													m_owner.Font,backColor,foreColor,clientRect,formatFlags);
											}

											g.DrawImage(b,0,0);
										}
									}
								}
								finally
								{
									// EndPaint sits in finally so the region validated by
									// BeginPaint is always released, even if drawing throws.
									Win32.User32.EndPaint(new HandleRef(this, m.HWnd), ref paintStruct);	
								}

								callBase = false;
							}
							break;
						case 0x00000014:	// WM_ERASEBKGND
							if(!m_owner.DesignMode && !m_owner.Focused)
							{
								// The whole client area is repainted from the bitmap, so erasing
								// is skipped while unfocused.
								m.Result = (IntPtr) 1;							
								callBase = false;
							}
							break;
					}
				}
				finally
				{
					if(callBase)
					{
						base.WndProc (ref m);
					}
				}
			}
		}
		#endregion Private class based on NativeWindow used to hook the Windows ComboBox edit box.
		#region KeyboardNavigationType Enumeration
		/// <summary>
		/// Direction of the last navigation key, used to choose where the selection moves when it
		/// lands on a title or disabled item.
		/// </summary>
		private enum KeyboardNavigationType
		{
			None,
			Up,
			Down,
			PageUp,
			PageDown,
			Home,
			End
		}
		#endregion KeyboardNavigationType Enumeration
		#region Public Validation properties
		[Category("Validation")]
		[Description("Determines the Validation object for this Control.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public ComboBoxValidator Validator
		{
			get{return m_validator;}
			set
			{
				// A null validator is ignored; the new one's events are subscribed so that
				// validation and style changes repaint the control.
				if(value != null)
				{
					m_validator=value;
					m_validator.ValidationColorChanged += new EventHandler( m_validator_ValidationColorChanged );
					m_validator.ValidationStyleChanged += new EventHandler(m_validator_ValidationStyleChanged);
					m_validator.Validated += new ValidatedEventHandler(m_validator_Validated);
				}
			}
		}

		private void m_validator_Validated(object sender, ValidatedEventArgs e)
		{
			if(!this.DesignMode)
			{
				this.Invalidate();
			}
		}

		private void m_validator_ValidationStyleChanged(object sender, EventArgs e)
		{
			if(!this.DesignMode)
			{
				this.Invalidate();
			}
		}

		private void m_validator_ValidationColorChanged(object sender, EventArgs e)
		{
			if(!this.DesignMode)
			{
				// A color change is visible only while the text is invalid, so a repaint is needed
				// only then.
				if(!m_validator.Valid)
				{
					this.Invalidate();
				}
			}
		}
		#endregion
        #region OnTrimmed Event Handler
        /// <summary>
        /// Raises Trimmed from DrawTrimmedString whenever the drawn text had to be shortened with
        /// an ellipsis.
        /// </summary>
        protected virtual void OnTrimmed(EventArgs e)
        {
            if (Trimmed != null)
            {
                Trimmed(this, e);
            }
        }
        #endregion OnTrimmed Event Handler
    }
}
