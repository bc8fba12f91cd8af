/*
 * Drives the library's WinForms controls and helpers in tests that need a real window or message
 * loop: column-click sorting in ThemedListView, cell tooltips on hover, FilterHeaderControl's
 * events, theme-coloured painting and form translation. Protected members are reached through
 * small subclasses, and menu clicks through reflection on ToolStrip.OnItemClicked. The hover test
 * moves the real pointer with Xlib calls, so it needs an X display. Asynchronous effects are
 * awaited with Ui.PumpUntil, whose five-second limit turns a missing effect into a failed
 * assertion.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Interop.cyriRo;
using Xunit;

namespace i2.Notebook.Support.Tests
{
	public class ControlTests
	{
		/// <summary>
		/// Exposes the protected OnColumnClick and IsHeaderSorted, so the test can click a header
		/// without a mouse.
		/// </summary>
		private sealed class ClickableListView : ThemedListView
		{
			public void ClickColumn(int column)
			{
				OnColumnClick(new ColumnClickEventArgs(column));
			}

			public bool ShowsArrow(int column)
			{
				return IsHeaderSorted(column);
			}
		}

		[Fact]
		public void ListViewSortsByTheClickedColumnAndMovesTheArrow()
		{
			using (ClickableListView list = new ClickableListView())
			{
				list.Columns.Add(new ListViewColumnHeader("Name"));
				// The Size column compares its text as integers, so descending gives 10, 9, 2,
				// that is c, b, a; ordinal string order would put "9" first.
				list.Columns.Add(new ListViewColumnHeader("Size", new ListViewIntComparer()));
				foreach (string[] row in new[] { new[] { "b", "9" }, new[] { "c", "10" }, new[] { "a", "2" } })
					list.Items.Add(new ListViewItem(row));

				// A column other than the first starts descending; a second click flips it.
				list.ClickColumn(1);
				Assert.Equal(new[] { "c", "b", "a" }, list.Items.Cast<ListViewItem>().Select(i => i.Text));
				Assert.True(list.ShowsArrow(1));
				list.ClickColumn(1);
				Assert.Equal(new[] { "a", "b", "c" }, list.Items.Cast<ListViewItem>().Select(i => i.Text));
				Assert.Equal(SortOrder.Ascending, list.ColumnSorter.SortOrder);

				// The first column starts ascending, so the rows keep the order a, b, c and only
				// the arrow moves.
				list.ClickColumn(0);
				Assert.Equal(new[] { "a", "b", "c" }, list.Items.Cast<ListViewItem>().Select(i => i.Text));
				Assert.True(list.ShowsArrow(0));
				Assert.False(list.ShowsArrow(1));
			}
		}

		/// <summary>
		/// Records which cell asked for tooltip text and leaves the text itself to the base class;
		/// TippedCell stays null until a request arrives.
		/// </summary>
		private sealed class HoveredListView : ThemedListView
		{
			public string TippedCell;

			protected override string GetItemToolTipText(int row, int column)
			{
				TippedCell = row + "," + column;
				return base.GetItemToolTipText(row, column);
			}
		}

		/// <summary>
		/// Xlib calls used to move the real pointer, so the list view sees a genuine hover.
		/// </summary>
		[DllImport("libX11.so.6")]
		private static extern IntPtr XOpenDisplay(string name);

		[DllImport("libX11.so.6")]
		private static extern IntPtr XDefaultRootWindow(IntPtr display);

		[DllImport("libX11.so.6")]
		private static extern int XWarpPointer(IntPtr display, IntPtr from, IntPtr to, int fromX, int fromY, uint fromWidth, uint fromHeight, int toX, int toY);

		[DllImport("libX11.so.6")]
		private static extern int XCloseDisplay(IntPtr display);

		/// <summary>
		/// Moves the X server's pointer to the centre of the rectangle, given in the control's client points.
		/// </summary>
		private static void MovePointer(Control control, Rectangle bounds)
		{
			// The centre is taken in client coordinates and converted to screen coordinates,
			// because the warp below aims at the root window; for bounds (0, 0, 40, 17) the client
			// point is (20, 8).
			Point to = control.PointToScreen(new Point(bounds.X + bounds.Width / 2, bounds.Y + bounds.Height / 2));
			// A null name opens the default display, which is closed again after the single warp.
			IntPtr display = XOpenDisplay(null);
			// With no source window and a zero source rectangle, the move does not depend on where
			// the pointer is, and to.X and to.Y are absolute root-window coordinates.
			XWarpPointer(display, IntPtr.Zero, XDefaultRootWindow(display), 0, 0, 0, 0, to.X, to.Y);
			XCloseDisplay(display);
		}

		[Fact]
		public void HoveringAListViewShowsTheTipOfACellWhoseTextIsCutAndNoneElse()
		{
			// The manual position and fixed size put the list at a known place on the screen, so
			// the computed pointer targets fall inside it.
			using (Form form = new Form { StartPosition = FormStartPosition.Manual, Location = new Point(200, 150), Size = new Size(300, 200) })
			{
				HoveredListView list = new HoveredListView { Dock = DockStyle.Fill, View = View.Details, ShowItemToolTips = true };
				list.Columns.Add(new ListViewColumnHeader("Name"));
				// The narrow column is what cuts the long note in the second row.
				list.Columns.Add(new ListViewColumnHeader("Note") { Width = 40 });
				list.Items.Add(new ListViewItem(new[] { "a", "short" }));
				list.Items.Add(new ListViewItem(new[] { "b", "a note far too long for its column" }));
				form.Controls.Add(list);
				form.Show();
				// The move counter lets the test wait until the first hover has arrived before it
				// checks that no tip was asked for.
				int moves = 0;
				list.MouseMove += (sender, e) => moves++;

				MovePointer(list, list.Items[0].SubItems[0].Bounds);
				Assert.True(Ui.PumpUntil(() => moves > 0));
				// The first cell's text "a" fits its column, so no tooltip text is requested.
				Assert.Null(list.TippedCell);

				MovePointer(list, list.Items[1].SubItems[1].Bounds);
				Assert.True(Ui.PumpUntil(() => list.TippedCell != null));
				// "1,1" is the second item's second column, the cut note.
				Assert.Equal("1,1", list.TippedCell);
			}
		}

		[Fact]
		public void FilterHeaderRaisesModeValueAndSearchEvents()
		{
			using (Form form = new Form())
			{
				FilterHeaderControl header = new FilterHeaderControl { Dock = DockStyle.Fill, FilterPrefix = "Show" };
				form.Controls.Add(header);
				form.Show();
				FilterMode? mode = null;
				bool? showValues = null;
				string search = null;
				// Each handler keeps the last value raised; the nullable locals stay null if the
				// event never fires.
				header.FilterModeChanged += (sender, m) => mode = m;
				header.ShowValuesChanged += (sender, v) => showValues = v;
				header.SearchTextChanged += (sender, text) => search = text;

				Click(header.FilterMenu, header.RecentlyUsedToolStripMenuItem);
				Assert.Equal(FilterMode.RecentlyUsed, mode);
				Assert.Equal(FilterMode.RecentlyUsed, header.FilterMode);
				Assert.Equal("Recently Used", header.FilterDescription);

				// Toggling Show Values raises ShowValuesChanged with true and leaves the filter
				// mode as it was.
				Click(header.FilterMenu, header.FilterMenu.Items.Cast<ToolStripItem>().Single(i => i.Text == "Show Values"));
				Assert.True(showValues);
				Assert.Equal(FilterMode.RecentlyUsed, header.FilterMode);

				// Search text is raised once typing pauses.
				header.FilterMode = FilterMode.Search;
				header.SearchText = "Smith";
				// Straight after the assignment nothing has been raised yet; the event arrives on
				// a later pass of the message loop.
				Assert.Null(search);
				Assert.True(Ui.PumpUntil(() => search != null));
				Assert.Equal("Smith", search);
			}
		}

		/// <summary>
		/// Raises the menu's ItemClicked for the item, as a user's click on it does.
		/// </summary>
		private static void Click(ToolStrip menu, ToolStripItem item)
		{
			// OnItemClicked is protected on ToolStrip, so it is reached through reflection.
			typeof(ToolStrip).GetMethod("OnItemClicked", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic)
				.Invoke(menu, new object[] { new ToolStripItemClickedEventArgs(item) });
		}

		[Fact]
		public void ThemedPanelsPaintInTheHostsColoursWhenGivenElseTheSystems()
		{
			// The host answers every theme colour with pure red (0x0000FF in Windows byte order).
			LNUIThemeColours colours = Fake<LNUIThemeColours>.Create((name, args) =>
				name == "GetColour" ? (object)0x0000FF : name == "get_IsThemed" ? (object)true : false);
			// With the flat background style the panel is filled with one colour, so its centre
			// pixel shows the background colour.
			using (ThemedFlowLayoutPanel panel = new ThemedFlowLayoutPanel { Size = new Size(20, 20), PaintStyle = PaintType.FlatBackground })
			{
				try
				{
					// TaskBarTheming.Current is shared state, so the finally block clears the
					// colours even when an assertion fails, leaving later tests unthemed.
					TaskBarTheming.Current.ThemeColours = colours;
					Assert.True(TaskBarTheming.IsThemed);
					Assert.Equal(Color.Red.ToArgb(), CentrePixel(panel).ToArgb());
				}
				finally
				{
					TaskBarTheming.Current.ThemeColours = null;
				}
				Assert.False(TaskBarTheming.IsThemed);
				// Without host colours the panel falls back to SystemColors.Control.
				Assert.Equal(SystemColors.Control.ToArgb(), CentrePixel(panel).ToArgb());
			}
		}

		private static Color CentrePixel(Control control)
		{
			// DrawToBitmap renders the control without showing it; for the 20 by 20 panel the
			// pixel read is (10, 10).
			using (Bitmap bitmap = new Bitmap(control.Width, control.Height))
			{
				control.DrawToBitmap(bitmap, new Rectangle(Point.Empty, control.Size));
				return bitmap.GetPixel(control.Width / 2, control.Height / 2);
			}
		}

		[Fact]
		public void FormsAreTranslatedThroughThePluginTranslator()
		{
			// The verbatim escapes put a backslash and an "n" in the text, which translation turns
			// into CR LF.
			using (Form form = new Form { Text = "Title\\nLine" })
			{
				Label label = new Label { Text = "First\\nSecond" };
				form.Controls.Add(label);

				HelperWrapper.TranslateForm(form);

				Assert.Equal("Title\r\nLine", form.Text);
				Assert.Equal("First\r\nSecond", label.Text);
			}
		}
	}
}
