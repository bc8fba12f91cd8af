/*
 * Tests the i2 WinForms controls. ListViewSortingTests clicks column headers through a subclass
 * that exposes OnColumnClick, and reads the native header's sort arrow with two SendMessage calls.
 * ListControlTests covers selection rules in the list and combo boxes, the wait-cursor scope of
 * HourGlass, and right-to-left mirroring of a form and its children. The mirroring test shows the
 * form and pumps messages with ValidationTests.Pump, so the window and its children have handles.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Xunit;
using I2 = i2.Windows.Forms;

namespace i2.Windows.Forms.Tests
{
	public class ListViewSortingTests
	{
		/// <summary>
		/// Header item format flags for the two sort arrows, compared against what the native
		/// header reports.
		/// </summary>
		private const int SortDown = 0x200, SortUp = 0x400;

		/// <summary>
		/// Raises a column click through OnColumnClick directly, with no mouse or visible window
		/// needed.
		/// </summary>
		private class ClickableListView : I2.ListView
		{
			public void ClickColumn(int column)
			{
				OnColumnClick(new ColumnClickEventArgs(column));
			}
		}

		/// <summary>
		/// Laid out field for field like the native header item, so the system call can fill
		/// Format; only Mask and Format are used.
		/// </summary>
		[StructLayout(LayoutKind.Sequential)]
		private struct HeaderItem
		{
			public int Mask, Width;
			public IntPtr Text, Bitmap;
			public int TextMax, Format;
			public IntPtr LParam;
			public int Image, Order, FilterType;
			public IntPtr Filter;
		}

		[DllImport("user32.dll", EntryPoint = "SendMessageW")]
		private static extern IntPtr SendMessage(IntPtr hwnd, int msg, IntPtr wParam, IntPtr lParam);

		/// <summary>
		/// Passing the item by reference lets the call write its fields back into the struct.
		/// </summary>
		[DllImport("user32.dll", EntryPoint = "SendMessageW")]
		private static extern int SendMessage(IntPtr hwnd, int msg, int index, ref HeaderItem item);

		/// <summary>
		/// The sort arrow format flags of a header item (LVM_GETHEADER, then HDM_GETITEMW with HDI_FORMAT).
		/// </summary>
		private static int ArrowOf(ListView listView, int column)
		{
			// Reading Handle creates the list view's window if it does not exist yet, so the
			// header can be queried before the control is shown.
			IntPtr header = SendMessage(listView.Handle, 0x101F, IntPtr.Zero, IntPtr.Zero);
			HeaderItem item = new HeaderItem();
			item.Mask = 0x4;
			SendMessage(header, 0x120B, column, ref item);
			// Other format bits are masked away, so 0 means no arrow.
			return item.Format & (SortUp | SortDown);
		}

		private static ClickableListView NewListView(SortOrder sorting)
		{
			ClickableListView listView = new ClickableListView();
			listView.Columns.Add("A");
			listView.Columns.Add("B");
			listView.Columns.Add("C");
			listView.Sorting = sorting;
			return listView;
		}

		[Fact]
		public void ColumnClickSortsByTheColumnWithAnArrowAndRaisesEvents()
		{
			using (ClickableListView listView = NewListView(SortOrder.Ascending))
			{
				List<string> events = new List<string>();
				listView.SortIndexChanged += delegate { events.Add("index " + listView.SortIndex); };
				listView.SortingChanged += delegate { events.Add("order " + listView.Sorting); };
				listView.ColumnClick += delegate(object sender, ColumnClickEventArgs e) { events.Add("click " + e.Column); };

				// Clicking a new column changes SortIndex but keeps the order, so the first click
				// raises only the index and click events.
				listView.ClickColumn(2);
				Assert.Equal(2, listView.SortIndex);
				Assert.Equal(SortUp, ArrowOf(listView, 2));
				Assert.Equal(0, ArrowOf(listView, 0));

				// A second click on the sorted column flips Ascending to Descending, and the
				// change event comes before ColumnClick.
				listView.ClickColumn(2);
				Assert.Equal(SortOrder.Descending, listView.Sorting);
				Assert.Equal(SortDown, ArrowOf(listView, 2));
				Assert.Equal(new[] { "index 2", "click 2", "order Descending", "click 2" }, events);
			}
		}

		[Theory]
		[InlineData(SortOrder.Ascending, SortOrder.Descending)]
		[InlineData(SortOrder.Descending, SortOrder.Ascending)]
		[InlineData(SortOrder.None, SortOrder.None)]
		public void ClickOnTheSortedColumnTurnsTheOrder(SortOrder before, SortOrder after)
		{
			using (ClickableListView listView = NewListView(before))
			{
				listView.ClickColumn(0);
				Assert.Equal(after, listView.Sorting);
				Assert.Equal(0, listView.SortIndex);
			}
		}

		[Fact]
		public void SortIndexOutsideTheColumnsIsRefused()
		{
			using (ClickableListView listView = NewListView(SortOrder.Ascending))
			{
				// With three columns the valid range is 0 to 2; a refused value leaves the index
				// at 0.
				Assert.Throws<ArgumentOutOfRangeException>(() => listView.SortIndex = 3);
				Assert.Equal(0, listView.SortIndex);
			}
		}
	}

	public class ListControlTests
	{
		[Fact]
		public void ListBoxSelectionSkipsTitlesAndDisabledItems()
		{
			using (I2.ListBox box = new I2.ListBox())
			{
				box.Items.Add("Group").IsTitle = true;
				box.Items.Add("one").IndentLevel = 1;
				box.Items.Add("two").Enabled = false;
				// Item 0 is a title and item 2 is disabled, so only index 1 can be selected.
				box.SelectedIndex = 1;

				box.SelectedIndex = 0;
				Assert.Equal(1, box.SelectedIndex);
				box.SelectedIndex = 2;
				Assert.Equal(1, box.SelectedIndex);
				Assert.Equal("one", box.Text);

				int changes = 0;
				box.SelectedIndexChanged += delegate { changes++; };
				// Clearing the selection and choosing item 1 again each raise one change.
				box.SelectedIndex = -1;
				box.SelectedIndex = 1;
				Assert.Equal(2, changes);
			}
		}

		[Fact]
		public void ComboBoxSizesItemsToItsImagesAndSkipsTitles()
		{
			using (I2.ComboBox combo = new I2.ComboBox())
			{
				ImageList images = new ImageList();
				images.ImageSize = new Size(20, 18);
				combo.DropDownStyle = ComboBoxStyle.DropDownList;
				combo.Items.Add(new I2.ComboBoxItem("Timescales", -1, true, true));
				combo.Items.Add(new I2.ComboBoxItem("Days", 0, true, false, 1));
				// Setting the image list resizes items: 20-pixel-wide images give an indent of 23,
				// and 18-pixel-high images set the item height to 18.
				combo.ImageList = images;
				Assert.Equal(23, combo.Indent);
				Assert.Equal(18, combo.ItemHeight);

				combo.SelectedIndex = 1;
				// Item 0 is the title item, so selecting it leaves the selection on item 1.
				combo.SelectedIndex = 0;
				Assert.Equal(1, combo.SelectedIndex);
				Assert.Equal("Days", combo.Text);

				int changes = 0;
				combo.SelectedIndexChanged += delegate { changes++; };
				combo.SelectedIndex = -1;
				combo.SelectedIndex = 1;
				Assert.Equal(2, changes);
			}
		}

		[Fact]
		public void HourGlassShowsTheWaitCursorUntilDisposed()
		{
			using (Control control = new Control())
			{
				using (new I2.HourGlass(control))
				{
					Assert.Same(Cursors.WaitCursor, control.Cursor);
				}
				// Disposing restores the default cursor and leaves UseWaitCursor off.
				Assert.Same(Cursors.Default, control.Cursor);
				Assert.False(control.UseWaitCursor);
			}
		}

		private class MirroredForm : I2.Form
		{
			public int ExStyle
			{
				// CreateParams is protected, so the subclass exposes its extended style.
				get { return CreateParams.ExStyle; }
			}
		}

		[Fact]
		public void MirroredFormLaysOutRightToLeftAndMirrorsItsChildren()
		{
			using (MirroredForm form = new MirroredForm())
			{
				I2.GroupBox group = new I2.GroupBox();
				I2.TextBox box = new I2.TextBox();
				form.Controls.Add(group);
				form.Controls.Add(box);
				// Mirrored is set after the children are added, so they are updated along with the
				// form.
				form.Mirrored = true;
				form.Show();
				ValidationTests.Pump();

				// The extended style must carry the 0x400000 bit. The group box follows as
				// mirrored, and the text box switches to right-to-left.
				Assert.NotEqual(0, form.ExStyle & 0x400000);
				Assert.True(group.Mirrored);
				Assert.Equal(RightToLeft.Yes, box.RightToLeft);
			}
		}
	}
}
