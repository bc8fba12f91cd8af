using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Drawing;

namespace i2.Notebook.Support
{
	/// <summary>
	/// ThemedTabControlDesigner is the designer for the theme-friendly tabcontrol
	/// </summary>
	internal class ThemedTabControlDesigner : ParentControlDesigner
	{
	
		#region Private Variables

		// no decent win froms .NET include file at the moment...
		private enum TabControlHitTest
		{
			TCHT_NOWHERE        = 1,
			TCHT_ONITEMICON     = 2,
			TCHT_ONITEMLABEL    = 4,
			TCHT_ONITEM         = ( TCHT_ONITEMICON | TCHT_ONITEMLABEL)
		}

		private const int WM_NCHITTEST  = 0x0084;
		private const int HTTRANSPARENT = -1;
		private const int HTCLIENT      = 1;	
		private const int TCM_HITTEST = 4877;

		private struct TCHITTESTINFO
		{
			public Point pt;
			public TabControlHitTest flags;
		}

		private DesignerVerbCollection mVerbs = new DesignerVerbCollection();

		#endregion

		public ThemedTabControlDesigner()
		{
			DesignerVerb addVerb = new DesignerVerb("Add Tab", new EventHandler(OnAddPage));
			DesignerVerb insertVerb = new DesignerVerb("Insert Tab", new EventHandler(OnInsertPage));
			DesignerVerb removeVerb = new DesignerVerb("Remove Tab", new EventHandler(OnRemovePage));
			mVerbs.AddRange(new DesignerVerb[] { addVerb, insertVerb, removeVerb });
		}

		#region Client Area HitTest

		/// <summary>
		/// Allows normal designer hit-testing behaviour from Control being designed, else
		/// we can't select anything BUT the main control itself because this guy (us)
		/// always succeeds the hit test!.
		/// </summary>
		/// <param name="m">A windows message passed in from Windows.</param>
		protected override void WndProc(ref Message m) 
		{
			base.WndProc(ref m);	
		
			if (m.Msg == WM_NCHITTEST)
			{
				if (m.Result.ToInt32() == HTTRANSPARENT)
				{
					m.Result = (IntPtr)HTCLIENT;
				}
			}
		}

		/// <summary>
		/// Tests for clicks on a control.
		/// </summary>
		/// <param name="point">The coordinates of the mouse.</param>
		/// <returns>true if the point is over a tab of the selected control.</returns>
		protected override bool GetHitTest(Point point)
		{
		
			if (SelectionService.PrimarySelection == Control)
			{
				// transparent so pass message up to parent, which
				// may or may not be the same thing as our Parent property...
				//
				TCHITTESTINFO ht	= new TCHITTESTINFO();
				ht.pt				= Control.PointToClient(point);
				ht.flags			= 0;


				Message m			= new Message();
				m.HWnd				= Control.Handle;
				m.Msg				= TCM_HITTEST;
				IntPtr lParam		= Marshal.AllocHGlobal(Marshal.SizeOf(ht));
				Marshal.StructureToPtr(ht, lParam, false);
				m.LParam			= lParam;

				base.WndProc(ref m);

				Marshal.FreeHGlobal(lParam);

				if (m.Result.ToInt32() != HTTRANSPARENT)
				{
					return (ht.flags != TabControlHitTest.TCHT_NOWHERE);
				}
			}

			return false;
		}
		/// <summary>
		/// Suppresses the default designer adornments.
		/// </summary>
		/// <param name="pe">information about the object to be drawn and the drawing surface to draw it on.</param>
		protected override void OnPaintAdornments(PaintEventArgs pe)
		{
		}

		#endregion

		#region Design Time Verbs

		public override DesignerVerbCollection Verbs
		{
			
			get
			{
				if (mVerbs.Count == 3)
				{
					ThemedTabControl tc = (ThemedTabControl)Control;

					if (tc.TabCount > 0)
					{
						mVerbs[1].Enabled = true;
						mVerbs[2].Enabled = true;
					}
					else
					{
						mVerbs[1].Enabled = false;
						mVerbs[2].Enabled = false; 
					}
				}

				return mVerbs;
			}
		}

		public override SelectionRules SelectionRules
		{
			get
			{
				if (Control.Dock == DockStyle.Fill)
				{
					return SelectionRules.Visible;
				}
				return base.SelectionRules;
			}
		}

		private IDesignerHost mDesignerHost;
		public IDesignerHost DesignerHost
		{
			get
			{
				// If we haven't got the designer host yet then get it.
				if (mDesignerHost == null)
				{
					mDesignerHost = (IDesignerHost)GetService(typeof(IDesignerHost));
				}

				return mDesignerHost;
			}
		}

		private ISelectionService mSelectionService;
		public ISelectionService SelectionService
		{
			get
			{
				// If we haven't got the selection service host yet then get it.
				if (mSelectionService == null)
				{
					mSelectionService = (ISelectionService)GetService(typeof(ISelectionService));
				}

				return mSelectionService;
			}
		}


		#region Verb Delegates
	
		/// <summary>
		/// Called when the "Add" verb is selected.
		/// </summary>
		/// <param name="sender">Object that sent the event</param>
		/// <param name="e">Event arguments.</param>
		/// <returns>Nothing.</returns>
		private void OnAddPage(Object sender, EventArgs e) 
		{
			// Get the tab control
			ThemedTabControl tc = (ThemedTabControl)Control;

			// Get the control collection
			Control.ControlCollection formControls = tc.Controls;

			// Notify the designer host that we are about to significantly change the 
			// Pages of the tab control.
			RaiseComponentChanging(TypeDescriptor.GetProperties(tc)["TabPages"]);

			// Create new tab using the design time host
			ThemedTabPage tp = (ThemedTabPage)DesignerHost.CreateComponent(typeof(ThemedTabPage));
	
			// Set its text property to its name
			tp.Text = tp.Name;

			// Add the new tab page to the control's pages.
			tc.TabPages.Add(tp);
		
			// Notify any component change listeners
			RaiseComponentChanged(TypeDescriptor.GetProperties(tc)["TabPages"], formControls ,  tc.TabPages);

			// Select the new tab page.
			tc.SelectedTab = tp;

			SetVerbs();
		}

		/// <summary>
		/// Called when the "Insert" verb is selected.
		/// </summary>
		/// <param name="sender">Object that sent the event</param>
		/// <param name="e">Event arguments.</param>
		/// <returns>Nothing.</returns>
		private void OnInsertPage(Object sender, EventArgs e) 
		{

			// Get the tab control
			ThemedTabControl tc = (ThemedTabControl)Control;
		
			// Store the existing control collection
			Control.ControlCollection formControls = tc.Controls;
			int TabIndex = tc.SelectedIndex;
		
			// Notify the designer host that we are about to significantly change the 
			// Pages of the tab control.
			RaiseComponentChanging(TypeDescriptor.GetProperties(tc)["TabPages"]);


			// Create new tab using the design time host
			ThemedTabPage tp = (ThemedTabPage)DesignerHost.CreateComponent(typeof(ThemedTabPage));

			// Set its text property to its name
			tp.Text = tp.Name;

			ThemedTabPage[] mTP = new ThemedTabPage[tc.TabCount];
			for (int i = TabIndex; i<=mTP.Length-1; i++)
			{
				mTP[i] = (ThemedTabPage)tc.TabPages[TabIndex];
				tc.TabPages.Remove(tc.TabPages[TabIndex]);
			}
			tc.TabPages.Add(tp);
			for (int i = TabIndex; i <= mTP.Length-1; i++)
			{
				tc.TabPages.Add(mTP[i]);
			}

			// Notify any component change listeners
			RaiseComponentChanged(TypeDescriptor.GetProperties(tc)["TabPages"], formControls ,  tc.TabPages);

			// Select the new tab page.
			tc.SelectedTab = tp;

			SetVerbs();
		}

		/// <summary>
		/// Called when the "Remove" verb is selected.
		/// </summary>
		/// <param name="sender">Object that sent the event</param>
		/// <param name="e">Event arguments.</param>
		/// <returns>Nothing.</returns>
		private void OnRemovePage(Object sender, EventArgs e) 
		{

			// Get the tab control
			ThemedTabControl tc = (ThemedTabControl)Control;

			// Store the existing control collection for change notification
			Control.ControlCollection formControls = tc.Controls;

			// Anything with a SelectedIndex of -1 does not have a TabPage
			if (tc.SelectedIndex < 0)
				return;
				
			// Notify the designer host that we are about to significantly change the 
			// Pages of the tab control.
			RaiseComponentChanging(TypeDescriptor.GetProperties(tc)["TabPages"]);

			// Use the designer host to remove the TabItem
			DesignerHost.DestroyComponent(tc.TabPages[tc.SelectedIndex]);

			// Notify any component change listeners to OnRemovePage
			RaiseComponentChanged(TypeDescriptor.GetProperties(tc)["TabPages"], formControls ,  tc.TabPages);

			// Move the selection to the tab control and update the verbs because we've
			// changed what this object may provide.

			SelectionService.SetSelectedComponents(new IComponent[]{tc}, SelectionTypes.Auto);
			SetVerbs();
		}

		private void SetVerbs() 
		{
			ThemedTabControl tc = (ThemedTabControl)Control;
			switch (tc.TabPages.Count)
			{
				case 0:
					Verbs[1].Enabled = false;
					Verbs[2].Enabled = false;
					break;
				case 1:
					Verbs[1].Enabled = false;
					Verbs[2].Enabled = true;
					break;
				default:
					Verbs[1].Enabled = true;
					Verbs[2].Enabled = true;
					break;
			}
		}	
		#endregion



		#endregion
	}
}
