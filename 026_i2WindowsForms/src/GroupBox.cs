using System;
using System.Drawing;
using System.Drawing.Text;
using System.ComponentModel;
using System.Windows.Forms;
using System.Security.Permissions;
using System.Runtime.InteropServices;

using i2.Windows.Forms.Win32;

namespace i2.Windows.Forms
{
	/// <summary>
	/// Summary description for i2.Windows.Forms.GroupBox.
	/// </summary>
	public class GroupBox : System.Windows.Forms.GroupBox, IMirrorable
	{
		public GroupBox()
		{
			m_MirrorHelper = new MirrorHelper(this);
		}

		[Category("Appearance")]
		[Description("Determines how the frame of an i2.Windows.Forms.GroupBox control is drawn.")]
		[DefaultValue(GroupBoxFrameStyle.System)]
		public GroupBoxFrameStyle FrameStyle
		{
			get
			{
				return m_frameStyle;
			}

			set
			{
				if (value != m_frameStyle)
				{
					m_frameStyle = value;

					// Repaints at once, because OnPaint and WndProc choose their drawing path from
					// this value.
					Invalidate();
				}
			}
		}

		GroupBoxFrameStyle m_frameStyle = GroupBoxFrameStyle.System;

		protected override void OnHandleCreated(EventArgs e)
		{
			base.OnHandleCreated(e);
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			// Custom drawing is only performed when the frame is in a header-only state.
			switch (m_frameStyle)
			{
				// Draws only the caption and one etched line, in place of the full frame that the
				// base class would draw.
				case GroupBoxFrameStyle.HeaderOnly:
					{
						Graphics g = e.Graphics;
						SizeF textSize;

						using (StringFormat stringFormat = new StringFormat())
						{
							stringFormat.Alignment = StringAlignment.Near;
							stringFormat.HotkeyPrefix = HotkeyPrefix.Show;
							stringFormat.Trimming = StringTrimming.Character;

							// With this flag, Near alignment puts the caption at the right edge.
							if (RightToLeft == RightToLeft.Yes)
								stringFormat.FormatFlags |= StringFormatFlags.DirectionRightToLeft;

							// NoWrap keeps the caption on one line, so the measured width is the
							// width of the line-free span used below.
							stringFormat.FormatFlags |= StringFormatFlags.NoWrap;

							// Get the size of the text.
							textSize = g.MeasureString(Text, Font, ClientRectangle.Size,
								stringFormat);

							if (!Enabled)
								ControlPaint.DrawStringDisabled(g, Text, Font, BackColor,
									ClientRectangle, stringFormat);
							else
							{
								using (Brush foreground = new SolidBrush(ForeColor))
								{
									g.DrawString(Text, Font, foreground, ClientRectangle,
										stringFormat);
								}
							}
						}

						// Half the font height puts the line through the middle of the caption.
						// For example, a height of 13 gives an offset of 6 under integer division.
						Point lineStart = new Point(ClientRectangle.Left,
							ClientRectangle.Top + Font.Height / 2);

						// The grey broken line shown at design-time is purely for
						// developer usability and is not a ground-up implementation of the
						// 3D border we are about to draw. The 3D border is drawn
						// independently of design-mode during all other situations.
						if (DesignMode)
						{
							// This dashed outline is drawn only in the designer and marks the area
							// below the header.
							Point[] pointList = new Point[]{
																new Point(ClientRectangle.Left, ClientRectangle.Top + Font.Height),
																new Point(ClientRectangle.Left, ClientRectangle.Bottom - 1),
																new Point(ClientRectangle.Right - 1, ClientRectangle.Bottom - 1),
																new Point(ClientRectangle.Right - 1, ClientRectangle.Top + Font.Height)
															};

							using (Pen foregroundPen = new Pen(ControlPaint.Dark(BackColor)))
							{
								foregroundPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash;
								g.DrawLines(foregroundPen, pointList);
							}
						}

						// Left to right, the line starts after the text. Right to left, it starts
						// at the left edge with the same reduced width. For example, with a width
						// of 200 and text 60 wide: LTR runs from x 60 for 140, RTL from x 0 for
						// 140, stopping where the right-aligned text begins.
						if (RightToLeft != RightToLeft.Yes)
							lineStart.X += (int)textSize.Width;

						// Only the top side of this rectangle is drawn, so its height only needs
						// to be the system 3D border thickness.
						Size bottomLineSize = new Size(
							ClientRectangle.Width - (int)textSize.Width,
							SystemInformation.Border3DSize.Height);

						Rectangle bottomLineBounds = new Rectangle(lineStart, bottomLineSize);

						// We draw the border with lines.
						ControlPaint.DrawBorder3D(g, bottomLineBounds,
							Border3DStyle.Etched, Border3DSide.Top);
						break;
					}

				default:
					base.OnPaint(e);
					break;
			}
		}

		/// <summary>
		/// Callers must hold unmanaged code permission, since this path calls BeginPaint and
		/// EndPaint directly.
		/// </summary>
		[SecurityPermission(SecurityAction.LinkDemand, UnmanagedCode = true)]
		protected override void WndProc(ref Message m)
		{
			// We only want to perform custom drawing if we are in the header-only state.
			switch (FrameStyle)
			{
				case GroupBoxFrameStyle.HeaderOnly:
					{
						switch (m.Msg)
						{
							// With FlatStyle.System the native control paints itself and OnPaint
							// is not raised, so WM_PAINT is taken over here. Other flat styles
							// reach OnPaint through the base handling.
							case User32.WM_PAINT:
								{
									if (FlatStyle == FlatStyle.System)
									{
										// We get a reference to the original DC, then use it to
										// construct a new PaintEventArgs object. This allows us
										// to pass it to the OnPaint method, where it can be
										// explicitly handled.

										// Get a copy of the hdc we should be drawing into.
										HandleRef hwnd = new HandleRef(this, m.HWnd);
										PaintStruct paintStruct;
										// BeginPaint must always be paired with EndPaint, which is
										// why EndPaint sits in the outer finally.
										IntPtr controlHdc = User32.BeginPaint(hwnd, out paintStruct);

										try
										{
											// This is the graphics that we want to draw on.
											Graphics controlGraphics = Graphics.FromHdc(controlHdc);

											try
											{
												// Create a graphics object to use as a buffer.
												using (Bitmap backBuffer = new Bitmap(ClientRectangle.Width,
														   ClientRectangle.Height, controlGraphics))
												{
													// Get the compatible device context, then set it as
													// the WParam in the message.
													using (Graphics bufferContext =
															   Graphics.FromImage(backBuffer))
													{
														// Perform the default message handling. After this
														// call, the buffer contains a copy of the group box
														// in its traditional state.
														IntPtr bufferHdc = bufferContext.GetHdc();

														try
														{
															// WParam carries the target DC, so the native
															// painting lands in the bitmap. The bitmap is never
															// copied to the control, so only the output of
															// OnPaint below reaches the screen.
															m.WParam = bufferHdc;
															base.WndProc(ref m);
														}
														finally
														{
															// The HDC must be released before bufferContext is
															// used again or disposed.
															bufferContext.ReleaseHdc(bufferHdc);
														}

														// Perform the custom drawing onto the control's
														// device context, using its ClientRectangle as the
														// PaintEventArgs.ClipRectangle.
														using (PaintEventArgs paintEventArgs =
																   new PaintEventArgs(controlGraphics,
																   ClientRectangle))
														{
															// Runs after the native paint, drawing straight onto
															// the DC that BeginPaint returned.
															OnPaint(paintEventArgs);
														}
													}
												}
											}
											finally
											{
												// Disposed before EndPaint releases the DC it wraps.
												controlGraphics.Dispose();
											}
										}
										finally
										{
											User32.EndPaint(hwnd, ref paintStruct);
										}
									}
									else
										base.WndProc(ref m);

									break;
								}

							default:
								base.WndProc(ref m);
								break;
						}

						break;
					}

				default:
					base.WndProc(ref m);
					break;
			}
		}

		protected override CreateParams CreateParams
		{
			get
			{
				if (m_MirrorHelper == null)
				{
					m_MirrorHelper = new MirrorHelper(this);
				}
				return m_MirrorHelper.GetMirroredCreateParams(base.CreateParams);
			}
		}

		[Browsable(false)]
		public bool Mirrored
		{
			get
			{
				return m_MirrorHelper.Mirrored;
			}
			set
			{
				m_MirrorHelper.Mirrored = value;
			}
		}

		private MirrorHelper m_MirrorHelper;
	}
}
