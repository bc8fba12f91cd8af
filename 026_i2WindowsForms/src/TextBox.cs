using System;
using System.Runtime.InteropServices;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;

namespace i2.Windows.Forms
{
	/// <summary>
	/// Represents a Windows text box control.
	/// </summary>
	public class TextBox : System.Windows.Forms.TextBox
	{
		/// <summary>
		/// Only updated by painting, so it reflects the last paint rather than the current text.
		/// </summary>
		private bool m_isTrimmed;
		private TextBoxAutoCompleteFlags m_autocompleteFlags;
		private TextBoxAutoCompleteListFlags m_autocompleteListFlags;
		private TextBoxAutoCompleteListTypes m_autocompleteListType;
		private string[] m_autocompleteCustomList;
		private string m_autocompleteFormat;
		/// <summary>
		/// Mirrors the state last passed to SetAutoComplete; OnHandleCreated uses it to restore
		/// autocomplete on a new handle.
		/// </summary>
		private bool m_autocompleteEnabled;
		private StringEllipsis m_trimmingStyle;
		private TextBoxValidator m_validator;

		/// <summary>
		/// Initializes a new instance of the <see cref="i2.Windows.Forms.TextBox"/> class.
		/// </summary>
		public TextBox() : base()
		{
			m_isTrimmed = false;
			m_autocompleteFlags = TextBoxAutoCompleteFlags.Default;
			m_autocompleteListFlags =  TextBoxAutoCompleteListFlags.Default;
			m_autocompleteListType = TextBoxAutoCompleteListTypes.None;
			m_autocompleteCustomList =  new string[]{};
			m_autocompleteFormat = string.Empty;
			m_autocompleteEnabled = false;
			m_trimmingStyle = StringEllipsis.None;

			// Going through the setter subscribes to the validator's change events.
			Validator = new TextBoxValidator(this);
            // Records the starting colour so SetForeColor can restore it once the text is valid
            // again.
            Validator.ValidTextColor = this.ForeColor;
		}

		/// <summary>
		/// Releases the unmanaged resources used by the <see cref="i2.Windows.Forms.TextBox"/> and optionally releases the 
		/// managed resources.
		/// </summary>
		/// <param name="disposing">true to release both managed and unmanaged resources; false to release only unmanaged
		/// resources.</param>
		protected override void Dispose(bool disposing)
		{
			base.Dispose(disposing);
		}

		/// <summary>
		///  Raises the ForeColorChanged event
		/// </summary>
		/// <param name="e"></param>
		protected override void OnForeColorChanged(EventArgs e)
		{
			// The base constructor can set ForeColor before this constructor has made the
			// validator; that colour is recorded as the valid colour once the validator exists.
			if ((DesignMode == true) || (m_validator == null)) 
			{
				base.OnForeColorChanged(e);
			}
			else 
			{
				// SetForeColor assigns ForeColor on every WM_PAINT. While the text is invalid with
				// ChangeForeColor, the incoming colour is the validation colour, so it must not
				// replace ValidTextColor or the original colour would be lost.
				if (m_validator.Valid == true) 
				{
					base.OnForeColorChanged(e);
					m_validator.ValidTextColor = this.ForeColor;
				}
				else 
				{
					// Without ChangeForeColor the colour is never switched, so any change is a
					// real user change and is kept as the valid colour.
					if ((m_validator.ValidationStyle & TextCtrlValidationStyles.ChangeForeColor) == 0) 
					{
						base.OnForeColorChanged(e);
						m_validator.ValidTextColor = this.ForeColor;
					}
				}
			}
		}

		/// <summary>
		///  Raises the GotFocus event.
		/// </summary>
		/// <param name="e"></param>
		protected override void OnGotFocus (EventArgs e)
		{
			base.OnGotFocus (e);
			if (DesignMode == false) 
			{
				// Repaint so the full untrimmed text replaces the trimmed drawing.
				Invalidate();
			}
		}

		/// <summary>
		///  Raises the ParentChanged event
		/// </summary>
		/// <param name="e"></param>
		protected override void OnParentChanged(EventArgs e)
		{
			if (Parent != null) 
			{
				CreateParams.Parent = Parent.Handle;
				if (IsHandleCreated == true) 
				{
					//recreate the window
					RecreateHandle();
				}
			}
			base.OnParentChanged(e);
		}

		/// <summary>
		///  Raises the HandleCreated event.
		/// </summary>
		/// <param name="e"></param>
		protected override void OnHandleCreated(EventArgs e)
		{
			base.OnHandleCreated (e);
			// Autocomplete is bound to the window handle, so a new handle, for example after
			// RecreateHandle, must have it applied again.
			if ((DesignMode == false) && (m_autocompleteEnabled == true)) 
			{
				SetAutoComplete(true);
			}
		}

		/// <summary>
		///  Raises the HandleDestroyed event.
		/// </summary>
		/// <param name="e"></param>
		protected override void OnHandleDestroyed(EventArgs e)
		{
			base.OnHandleDestroyed (e);
			if ((DesignMode == false) && (m_autocompleteEnabled == true)) 
			{
				// SetAutoComplete(false) clears m_autocompleteEnabled as a side effect.
				SetAutoComplete(false);
				// OnHandleDestroyed is invoked before our DestroyHandle method unsets the autocomplete value, so this
				// next call resets it until the next OnHandleCreated call
				m_autocompleteEnabled = true;
			}
		}

		/// <summary>
		///  Raises the LostFocus event.
		/// </summary>
		/// <param name="e"></param>
		protected override void OnLostFocus(EventArgs e)
		{
			if (DesignMode == false) 
			{
				// Repaint so trimming is applied again now that the edit control no longer shows
				// the full text.
				Invalidate();
			}
			base.OnLostFocus(e);
		}

		/// <summary>
		///  Raises the Paint event
		/// </summary>
		/// <param name="e"></param>
		protected override void OnPaint(PaintEventArgs e)
		{
			Graphics g = e.Graphics;
			// When focused, the edit control's full text is shown untrimmed, just as in a standard
			// text box.
			if (this.Focused == false) 
			{
				// Draw the text string on the control unless the control is currently focused since we
				// want to behave like the standard textbox does.
				DrawTrimmedString(g);
			}
			else 
			{
				m_isTrimmed = false;
			}

			// Draw the colored border using the validity
			if ((m_validator.Valid == false) && (Enabled == true)) 
			{
				DrawBorder(g);
			}
		}

		/// <summary>
		///  Raises the TextChanged event
		/// </summary>
		/// <param name="e"></param>
		protected override void OnTextChanged(EventArgs e)
		{
			// Validation runs before TextChanged is raised, so handlers see the updated validity.
			if (DesignMode == false) 
			{
				m_validator.Validate();
				Invalidate();
			}

			base.OnTextChanged(e);
		}

		/// <summary>
		/// Default windows procedure for this object.
		/// </summary>
		/// <param name="m">Message</param>
		/// <remarks>Handle messages</remarks>
		[System.Security.Permissions.SecurityPermissionAttribute(System.Security.Permissions.SecurityAction.LinkDemand,
					  Flags =  System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)]
		protected override void WndProc(ref Message m)
		{
			bool callOriginal = true;

			try
			{
				// Check the message
				switch (m.Msg) 
				{
					// The edit control paints its text straight onto the window (the device context
					// in WParam is not used here), so the trimmed text and the border go on top.
					case Messages.WM_PAINT:
						if (DesignMode == false) 
						{
							// Set the appropriate text color
							SetForeColor();

							// Let the original handler paint, then perform our own painting
							base.WndProc(ref m);
							using (Graphics dc = Graphics.FromHwnd(m.HWnd)) 
							{
								using (PaintEventArgs ePaint = new PaintEventArgs(dc, ClientRectangle)) 
								{
									OnPaint(ePaint);
								}
							}
							// We've already performed the OnPaint. Don't call the original again
							callOriginal = false;
						}
						break;
					case Messages.WM_ERASEBKGND:
						if (DesignMode == false) 
						{
							// We don't want to erase the background because it will flicker more than is 
							// nessecary.
							m.Result = (IntPtr)1;
							callOriginal = false;
						}
						break;
				}
			}
			finally 
			{
				// Call the original WndProc when needed
				if (callOriginal == true) 
				{
					base.WndProc(ref m);
				}
			}
		}

		/// <summary>
		/// Draws a border around the control to show that it is invalid
		/// </summary>
		/// <param name="g">Graphics interface where the text is to be drawn</param>
		private void DrawBorder(System.Drawing.Graphics g)
		{
			if ((m_validator.ValidationStyle & TextCtrlValidationStyles.ChangeBorder) != 0) 
			{
				Rectangle bounds = ClientRectangle;
                // DrawRectangle covers width + 1 pixels, so shrinking by 1 keeps the right and
                // bottom edges visible. For example, a 100-wide client gives a rectangle from x 0
                // to 99.
                bounds.Height -= 1;
				bounds.Width -= 1;
                using (Pen borderPen = new Pen(m_validator.ValidationColor)) 
				{
					g.DrawRectangle(borderPen, bounds);
				}
			}
		}

		/// <summary>
		/// Trims the string displayed in the control and adds a trimm char.
		/// </summary>
		/// <param name="g">Graphics untility use to draw the trimmed string with</param>
		/// <remarks>This method uses the DrawText PInvoke call from the 
		/// User32.dll to draw the trimmed string.</remarks>
		private void DrawTrimmedString(Graphics g)
		{
			switch(m_trimmingStyle)
			{
				case StringEllipsis.Character :
				case StringEllipsis.Word:
				case StringEllipsis.Path:
					Win32.Rect rc = ClientRectangle;

					// Draw the text
					Win32.Rect paintRc = rc;
					string txt = this.Text;
					// NoPrefix draws '&' literally, as the edit control does, instead of treating
					// it as a mnemonic underline.
					Win32.DrawTextFormatFlags format = Win32.DrawTextFormatFlags.NoClipping | Win32.DrawTextFormatFlags.NoPrefix;

					// Adjust the rectangle to compensate if the displayed string is 
					// aligned left, right, or to the center
					rc.Left += 1;
					// The right edge sits 2 pixels past the client area, so text counts as trimmed
					// only when its width reaches 2 pixels beyond. For example, with a client
					// width of 100, text 101 wide is drawn as is and text 102 wide is trimmed.
					rc.Right += 2;
					switch (TextAlign)
					{
						case HorizontalAlignment.Left :
							break;
						case HorizontalAlignment.Center :
							format |= Win32.DrawTextFormatFlags.Center;
							break;
						case HorizontalAlignment.Right:
							format |= Win32.DrawTextFormatFlags.Right;
							break;
					}

					if (Multiline == true)
					{
						// determine drawing flags for multiline control
						format |= Win32.DrawTextFormatFlags.EditControl;
						if (WordWrap == true)
						{
							format |= Win32.DrawTextFormatFlags.WordBreak;
						}
					}
					else
					{
						format |= Win32.DrawTextFormatFlags.SingleLine;
						if (AutoSize == true)
						{
							// Vertical centering only takes effect together with SingleLine.
							format |= Win32.DrawTextFormatFlags.CenterVertically;
						}
						else
						{
							// Without auto-size, the text is shifted down one pixel to line up
							// with the edit control's own drawing.
							rc.Top += 1;
							rc.Bottom += 1;
						}
					}
							
					if (RightToLeft == RightToLeft.Yes)
					{
						format |= Win32.DrawTextFormatFlags.RightToLeft;
					}

					// TextRenderer draws as DrawText does, with the same flags, given the font and
					// the colours DrawText would take from the device context.
					Color backColor = BackColor;
					Color textColor = ForeColor;
					if ((Enabled == false) || (ReadOnly == true))
					{
						backColor = SystemColors.Control;
						textColor = SystemColors.GrayText;
					}

					// Measure once to check if trimming is necessary
					Size textSize = TextRenderer.MeasureText(g, txt, Font, paintRc.ToRectangle().Size, 
						(TextFormatFlags)format | TextFormatFlags.NoPadding);

					// Empty text is never trimmed. paintRc is the unadjusted client rectangle, so
					// its Left plus the text width is where the text ends.
					m_isTrimmed = txt.Length > 0 && paintRc.Left + textSize.Width >= rc.Right ? true : false;

					// Prepare for trimming if needed
					if (m_isTrimmed == true)
					{
						switch (m_trimmingStyle)
						{
							case StringEllipsis.Character:
								format |= Win32.DrawTextFormatFlags.EndEllipsis;
								break;
							case StringEllipsis.Word:
								format |= Win32.DrawTextFormatFlags.WordEllipsis;
								break;
							case StringEllipsis.Path:
								format |= Win32.DrawTextFormatFlags.PathEllipsis;
								break;
						}
						// Draw the trimmed string in place of the text the edit control painted.
						using (Brush backBrush = new SolidBrush(backColor))
						{
							g.FillRectangle(backBrush, ClientRectangle);
						}
						TextRenderer.DrawText(g, txt, Font, rc.ToRectangle(), textColor, backColor, 
							(TextFormatFlags)format | TextFormatFlags.NoPadding);
						// Raised on every unfocused paint while the text does not fit, not
						// once per text change, so handlers may run many times.
						OnTrimmed(EventArgs.Empty);
					}
					break;
				// With no trimming style the edit control's own text is left alone and IsTrimmed
				// stays false.
				default:
					m_isTrimmed = false;
					break;
			}
		}

		/// <summary>
		/// Sets the appropriate text ForeColor depending on validity mode
		/// </summary>
		private void SetForeColor()
		{
			if (m_validator.Valid == true)
			{
				ForeColor = m_validator.ValidTextColor;
			}
			else
			{
				if ((m_validator.ValidationStyle & TextCtrlValidationStyles.ChangeForeColor) != 0) 
				{
					ForeColor = m_validator.ValidationColor;
				}
				else 
				{
					ForeColor = m_validator.ValidTextColor;
				}
			}
		}

		/// <summary>
		/// Gets a value indicating whether the text is trimmed.
		/// </summary>
		/// <value><c>true</c> if the text is trimmed, otherwise <c>false</c>.</value>
		/// <remarks>This property will always test false if <see cref="TrimmingStyle"/> is <b>None</b>.</remarks>
		[Browsable (false)]
		[Description ("Determines if the text within an i2.Windows.Forms.TextBox control is trimmed.")]
		public bool IsTrimmed 
		{
			get	{ return m_isTrimmed; }
		}

		/// <summary>
		/// Gets or sets the configuration of the autocomplete feature for the text box control.
		/// </summary>
		/// <value>Combination of <see cref="i2.Windows.Forms.TextBoxAutoCompleteFlags"/> values. The default value is <see cref="i2.Windows.Forms.TextBoxAutoCompleteFlags.Default"/>.</value>
		/// <remarks>This property is <b>only</b> relevant when <see cref="AutoCompleteListType"/> is not set to <see cref="i2.Windows.Forms.TextBoxAutoCompleteListTypes.None"/>.</remarks>
		[Category ("AutoComplete")]
		[DefaultValue (TextBoxAutoCompleteFlags.Default)]
		[Editor (typeof (i2.Windows.Forms.Design.FlaggedEnumEditor), typeof (System.Drawing.Design.UITypeEditor))]
		[Description ("Determines how autocompletion is applied to an i2.Windows.Forms.TextBox control.")]
		public TextBoxAutoCompleteFlags AutoCompleteOptions 
		{
			set	
			{
				if (m_autocompleteFlags != value) 
				{
					// Set the instance flags
					m_autocompleteFlags = value;
					// In design mode the value is only stored. At run time autocomplete is enabled
					// only when both the options and the list type are non-None; otherwise it is
					// initialised and then disabled.
					if (DesignMode == false) 
					{
						/* Enable or disable autocomplete depending if any autocomplete flags are set.
						   MSDN says :-
						   "To disable auto-complete, call UnInit or pass a null 00 master string list, and 
						   a flag that is set to zero".
						*/
						SetAutoComplete(((m_autocompleteFlags != TextBoxAutoCompleteFlags.None) && 
										 (m_autocompleteListType != TextBoxAutoCompleteListTypes.None)) ? true : false);
					}
				}
			}
			get	{ return m_autocompleteFlags; }
		}

		/// <summary>
		/// Gets or sets the configuration of the autocomplete lists for the text box control.
		/// </summary>
		/// <value>Combination of <see cref="i2.Windows.Forms.TextBoxAutoCompleteListFlags"/> values. The default value is <see cref="i2.Windows.Forms.TextBoxAutoCompleteListFlags.Default"/>.</value>
		/// <remarks>This property is <b>only</b> relevant when <see cref="AutoCompleteListType"/> is set to <see cref="i2.Windows.Forms.TextBoxAutoCompleteListTypes.FileSystem"/>.</remarks>
		[DefaultValue (TextBoxAutoCompleteListFlags.Default)]
		[Description ("Determines the contents of autocompletion lists applied to an i2.Windows.Forms.TextBox control.")]
		[Editor (typeof (i2.Windows.Forms.Design.FlaggedEnumEditor), typeof (System.Drawing.Design.UITypeEditor))]
		[Category ("AutoComplete")]
		public TextBoxAutoCompleteListFlags AutoCompleteListOptions 
		{
			set	
			{
				if (m_autocompleteListFlags != value) 
				{
					// Set the instance flags
					m_autocompleteListFlags = value;
					if (DesignMode == false) 
					{
						/* Enable or disable autocomplete depending if any autocomplete flags are set.
						   MSDN says :-
						   "To disable auto-complete, call UnInit or pass a null 00 master string list, and 
						   a flag that is set to zero".
						*/
						SetAutoComplete(((m_autocompleteFlags != TextBoxAutoCompleteFlags.None) && 
										 (m_autocompleteListType != TextBoxAutoCompleteListTypes.None)) ? true : false);
					}
				}
			}
			get	{ return m_autocompleteListFlags; }
		}

		/// <summary>
		/// Gets or sets the configuration of the autocomplete lists for the text box control.
		/// </summary>
		/// <value>Combination of <see cref="i2.Windows.Forms.TextBoxAutoCompleteListTypes"/> values. The default value is <see cref="i2.Windows.Forms.TextBoxAutoCompleteListTypes.None"/>.</value>
		[Description ("Determines what autocompletion lists are applied to an i2.Windows.Forms.TextBox control.")]
		[DefaultValue (TextBoxAutoCompleteListTypes.None)]
		[Editor (typeof (i2.Windows.Forms.Design.FlaggedEnumEditor), typeof (System.Drawing.Design.UITypeEditor))]
		[Category ("AutoComplete")]
		public TextBoxAutoCompleteListTypes AutoCompleteListType 
		{
			set	
			{
				if (m_autocompleteListType != value) 
				{
					// Set the instance type
					m_autocompleteListType = value;
					if (DesignMode == false) 
					{
						/* Enable or disable autocomplete depending if any autocomplete flags are set.
						   MSDN says :-
						   "To disable auto-complete, call UnInit or pass a null 00 master string list, and 
						   a flag that is set to zero".
						*/
						SetAutoComplete(((m_autocompleteFlags != TextBoxAutoCompleteFlags.None) && 
										 (m_autocompleteListType != TextBoxAutoCompleteListTypes.None)) ? true : false);
					}
				}
			}
			get	{ return m_autocompleteListType; }
		}

		/// <summary>
		/// Gets or sets the configuration of a custom list of autocompleted words for the text box control.
		/// </summary>
		/// <value>
		/// A string array that each contain a word that is autocompleted by the
		/// text box control. 
		/// </value>
		/// <remarks>
		/// This property is <b>only</b> relevant when <see cref="AutoCompleteListType"/> is
		/// set to <see cref="i2.Windows.Forms.TextBoxAutoCompleteListTypes.Custom"/>.
		/// </remarks>
		[Editor ("System.Windows.Forms.StringArrayEditor", "System.Drawing.Design.UITypeEditor")]
		[Category ("AutoComplete")]
		[Description ("Determines what autocompletion lists are applied to an i2.Windows.Forms.TextBox control.")]
		[DesignerSerializationVisibility (DesignerSerializationVisibility.Content)]
		public string[] AutoCompleteCustomList 
		{
			set	
			{
				// This is a reference comparison, so assigning the same array again after editing
				// its contents does not rebuild the list. Assign a new array instead.
				if (m_autocompleteCustomList != value) 
				{
					// Set the instance list
					m_autocompleteCustomList = value;
					if (DesignMode == false) 
					{
						/* Enable or disable autocomplete depending if any autocomplete flags are set.
						   MSDN says :-
						   "To disable auto-complete, call UnInit or pass a null 00 master string list, and 
						   a flag that is set to zero".
						*/
						SetAutoComplete(((m_autocompleteFlags != TextBoxAutoCompleteFlags.None) && 
										 (m_autocompleteListType != TextBoxAutoCompleteListTypes.None)) ? true : false);
					}
				}
			}
			get	{ return m_autocompleteCustomList; }
		}

		/// <summary>
		/// Gets or sets the configuration of quick autocomplete formatting for the text box control.
		/// </summary>
		/// <value>The default value is an empty <c>string value</c>.</value>
		/// <remarks>
		/// This is the format used to add entries to the list of possible
		/// completions for an autocomplete subsequent to the first one. It can contain
		/// letters as tokens for specifying the format, including:
		/// <list type="bullet">
		///		<item>
		///			<description>'r'-Replace current entry with the new string</description>
		///		</item>
		///		<item>
		///			<description>'j'-Remove the current entry before inserting the new one</description>
		///		</item>
		///		<item>
		///			<description>'c'-Combine if more than one existing delimited entry</description>
		///		</item>
		///		<item>
		///			<description>'h'-Before inserting the new entry prepend a space (delimiter) to separate
		///	the entries</description>
		///		</item>
		///		<item>
		///			<description>','-Use a comma (delimiter) to separate the entries</description>
		///		</item>
		///		<item>
		///			<description>';'-Use a semi-colon (delimiter) to separate the entries</description>
		///		</item>
		///		<item>
		///			<description>'|'-Use a pipe symbol (delimiter) to separate the entries</description>
		///		</item>
		///		<item>
		///			<description>' '-Use a space (delimiter) to separate the entries</description>
		///		</item>
		///		<item>
		///			<description>'t'-No delimiter</description>
		///		</item>
		/// </list>
		/// </remarks>
		[Category ("AutoComplete")]
		[Description ("Determines how quick autocomplete formatting is applied to an i2.Windows.Forms.TextBox control.")]
		public string AutoCompleteQuickFormat 
		{
			set	
			{
				if (m_autocompleteFormat != value) 
				{
					// Set the instance format
					m_autocompleteFormat = value;
					if (DesignMode == false) 
					{
						/* Enable or disable autocomplete depending if any autocomplete flags are set.
						   MSDN says :-
						   "To disable auto-complete, call UnInit or pass a null 00 master string list, and 
						   a flag that is set to zero".
						*/
						SetAutoComplete(((m_autocompleteFlags != TextBoxAutoCompleteFlags.None) && 
										 (m_autocompleteListType != TextBoxAutoCompleteListTypes.None)) ? true : false);
					}
				}
			}
			get	{ return m_autocompleteFormat; }
		}

		/// <summary>
		/// Sets the autocomplete list, flags and enable state of the text box
		/// </summary>
		/// <param name="enabled"><c>true</c> to enable, <c>false</c> to disable</param>
		/// <remarks>The autocomplete of the base text box does what the shell autocomplete object
		/// does, and it needs no COM object.</remarks>
		private void SetAutoComplete(bool enabled)
		{
			AutoCompleteMode mode = AutoCompleteMode.None;

			// Apply the flags and the list if enabling autocomplete
			if (enabled == true)
			{
				bool append = (m_autocompleteFlags & TextBoxAutoCompleteFlags.AutoAppend) != 0;
				bool suggest = (m_autocompleteFlags & TextBoxAutoCompleteFlags.AutoSuggest) != 0;
				// Without either flag the standard behaviour applies, which appends the completion.
				if (suggest == true)
				{
					mode = (append == true) ? AutoCompleteMode.SuggestAppend : AutoCompleteMode.Suggest;
				}
				else
				{
					mode = AutoCompleteMode.Append;
				}
				AutoCompleteSource = GetAutoCompleteSource();
			}

			// Enable/disable
			AutoCompleteMode = mode;

			// Save state
			m_autocompleteEnabled = enabled;
		}

		/// <summary>
		/// Chooses the list the completions come from: the custom list, else the file system (the
		/// shell namespace), else the history, else the most recently used list.
		/// </summary>
		private AutoCompleteSource GetAutoCompleteSource()
		{
			if ((m_autocompleteListType & TextBoxAutoCompleteListTypes.Custom) != 0)
			{
				AutoCompleteCustomSource.Clear();
				AutoCompleteCustomSource.AddRange(m_autocompleteCustomList);
				return AutoCompleteSource.CustomSource;
			}
			if ((m_autocompleteListType & TextBoxAutoCompleteListTypes.ShellNamespace) != 0)
			{
				// The list flags matter only for the shell namespace list.
				if ((m_autocompleteListFlags & TextBoxAutoCompleteListFlags.FileSystemDirectories) != 0)
				{
					return AutoCompleteSource.FileSystemDirectories;
				}
				return AutoCompleteSource.FileSystem;
			}
			if ((m_autocompleteListType & TextBoxAutoCompleteListTypes.History) != 0)
			{
				return AutoCompleteSource.HistoryList;
			}
			return AutoCompleteSource.RecentlyUsedList;
		}
		/// <summary>
		/// Gets or sets the configuration of trimming for the text box control.
		/// </summary>
		/// <value>Can be one of <c>StringEllipsis</c> values. The default value is <see cref="i2.Windows.Forms.StringEllipsis.None"/>.</value>
		[DefaultValue (StringEllipsis.None)]
		[Category ("Behavior")]
		[Description ("Determines how text is trimmed to fit the width of an i2.Windows.Forms.TextBox control.")]
		public StringEllipsis TrimmingStyle
		{
			set	
			{
				if (m_trimmingStyle != value) 
				{
					// Set the instance style
					m_trimmingStyle = value;

					// Update the control
					if ((DesignMode == false) && (Focused == false)) 
					{
						Invalidate();
					}
				}
			}
			get	{ return m_trimmingStyle; }
		}

		/// <summary>
		/// Occurs whenever the text in the TextBox is trimmed.
		/// </summary>
		[Description ("Occurs whenever the text in an i2.Windows.Forms.TextBox control is trimmed.")]
		[Category ("Behavior")]
		public event EventHandler Trimmed;

		/// <summary>
		/// Raises the Trimmed event.
		/// </summary>
		/// <param name="e">
		/// An <b>EventArgs</b> that contains the data of the event.
		/// </param>
		protected virtual void OnTrimmed (EventArgs e)
		{
			if (Trimmed != null)
			{
				Trimmed(this, e);
			}
		}


		#region Validation Functions
		/// <summary>
		/// Removes the invalid characters from the string and returns true or false if the string is different from the original.
		/// </summary>
		/// <returns>true if the string is different from the original, false otherwise</returns>
		public bool RemoveInvalidCharacters()
		{
			string strTemp = string.Empty;
			bool bChanged = false;

			switch (m_validator.ValidationMode)
			{
				case TextBoxValidationMode.ValidateAgainstInvalid:
				{
					strTemp = m_validator.TextValidator.RemoveInvalidCharactersUsingInvalidMode(this.Text, m_validator.ValidationString);
					break;
				}
				case TextBoxValidationMode.ValidateAgainstValid:
				{
					strTemp = m_validator.TextValidator.RemoveInvalidCharactersUsingValidMode(Text, m_validator.ValidationString);
					break;
				}
				default:
				{
					// With no validation mode the text is left unchanged and the method returns
					// false.
					strTemp = this.Text;
					break;
				}
			}

			// A change is detected by length alone. For example, if "a1b" becomes "ab", 3 differs
			// from 2, so Text is reassigned, and OnTextChanged then validates again.
			bChanged = (strTemp.Length != this.Text.Length) ? true : false;

			if (bChanged == true)
			{
				this.Text = strTemp;
			}

			return bChanged;
		}

		/// <summary>
		/// Gets or sets the validation object.
		/// </summary>
		/// <value>Should be a valid <see cref="TextBoxValidator"/> instance.</value>
		[Category ("Validation")]
		[DesignerSerializationVisibility (DesignerSerializationVisibility.Content)]
		[Description ("Gets or sets the Validation object for this Control.")]
		public TextBoxValidator Validator
		{
			get	{ return m_validator; }
			set
			{
				// A null value is ignored and the current validator stays in place.
				if (value != null)
				{
					m_validator = value;

					// Add the event handler delegates
					m_validator.ValidationStringChanged += m_validator_ValidationPropertyChanged;
					m_validator.ValidationSeparatorChanged += m_validator_ValidationPropertyChanged;
					m_validator.ValidationNumberStyleChanged += m_validator_ValidationPropertyChanged;
					m_validator.UseValidationSeparatorChanged += m_validator_ValidationPropertyChanged;
					m_validator.UseCaseSensitiveValidationChanged += m_validator_ValidationPropertyChanged;
					m_validator.ValidationModeChanged += m_validator_ValidationPropertyChanged;
				}
			}
		}

		/// <summary>
		/// Updates the validity when a validation property has been changed
		/// </summary>
		/// <param name="sender">sender of the event</param>
		/// <param name="e">arguments of the event</param>
		private void m_validator_ValidationPropertyChanged(object sender, EventArgs e)
		{
			// A change to any validation setting can change validity without any change to the
			// text.
			if (DesignMode == false) 
			{
				m_validator.Validate();
			}
		}
		
		#endregion

	}
}
