using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Reflection;
using System.Windows.Forms;

namespace i2.Windows.Forms
{
  /// <summary>
  /// Applies mirrored layout styles and right-to-left settings for a control implementing
  /// IMirrorable.
  /// </summary>
  public class MirrorHelper
  {
    private readonly IMirrorable mControl;

    public MirrorHelper( IMirrorable control )
    {
       mControl = control;
    } //MirrorHelper

    public System.Windows.Forms.CreateParams GetMirroredCreateParams( System.Windows.Forms.CreateParams createParams )
    {
       return GetMirroredCreateParams( createParams, null );
    } //GetMirroredCreateParams

    /// <summary>
		/// Adds the mirrored layout styles to the create parameters of a mirrored control
		/// and sets right-to-left on its child controls.
		/// </summary>
		public CreateParams GetMirroredCreateParams(CreateParams createParams, Control[] extraChildControls)
		{
			// In design mode or when not mirrored, the parameters are returned unchanged.
			if (!InDesignMode(mControl) && this.mControl.Mirrored)
			{
				// If we are mirrored, we can use the WS_EX_LAYOUTRTL style in windows 98 and later
				createParams.ExStyle |= WS_EX_LAYOUTRTL;
				// ListView, TabControl, ToolBar and TreeView want to inherit their layout style 
				// (i.e. not set WS_EX_NOINHERITLAYOUT) so that the native common controls mirror
				// their control contents.
				if (!(this.mControl is ListView || this.mControl is TabControl || this.mControl is ToolBar || this.mControl is TreeView))
					createParams.ExStyle |= WS_EX_NOINHERITLAYOUT;

				// collect list of child controls that we want to set RTL for
				List<Control> childControlsToNotMirror = new List<Control>();
				// Both the control's own children and the extra controls passed in receive the
				// right-to-left setting.
				if (mControl is Control)
					foreach (Control c in ((Control)mControl).Controls)
						childControlsToNotMirror.Add(c);
				if (extraChildControls != null)
					foreach (Control c in extraChildControls)
						childControlsToNotMirror.Add(c);

				// set RTL for child controls.
				foreach( Control childControl in childControlsToNotMirror )
				{
					// set mirrored flag if a child Mirrorable control
					// we don't set RTL because we mimic RTL using the mirrored property
					IMirrorable mirrorableControl = childControl as IMirrorable;
					// Mirrorable children get Mirrored set to true instead of RightToLeft, so they
					// repeat this same handling.
					if (mirrorableControl != null)
						mirrorableControl.Mirrored = true;
					else
					{
						// set RTL for any other control
						try
						{
							childControl.RightToLeft = RightToLeft.Yes;
							if (childControl is System.Windows.Forms.ListView)
								((System.Windows.Forms.ListView)childControl).RightToLeftLayout = true;
							if( childControl is TabControl)
								((TabControl)childControl).RightToLeftLayout = true;
						}
						catch(TargetInvocationException)
						{
							// not all controls support right-to-left
						}
					}
				}
			}
			return createParams;
		}

    /// <summary>
    ///  Reads the non-public DesignMode property of the component through reflection.
    /// </summary>
    private static bool InDesignMode( IMirrorable component )
    {        
      // DesignMode is not public on Component, so it is read through reflection.
      PropertyInfo pi = typeof( System.ComponentModel.Component ).GetProperty( "DesignMode", BindingFlags.NonPublic | BindingFlags.Instance );
      return (bool) pi.GetValue( component, null );
    } //InDesignMode

    public bool Mirrored
    {
      get { return mMirrored; }
      set
      {
        // Only a real change raises the simulated event, so setting the same value twice does
        // nothing.
        if (mMirrored != value)
        {
          mMirrored = value;

          try
          {
            if (mControl is Control)
            {
              // simulate RightToLeftChanged event on control
              System.Reflection.MethodInfo methodInfo = typeof(Control).GetMethod("OnRightToLeftChanged", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic);
              methodInfo.Invoke(mControl, new object[] { EventArgs.Empty });
            }
          }
          catch (InvalidOperationException)
          {
            // ignore exception if OnRightToLeftChanged not found
          }
          catch (TargetInvocationException)
          {
            // ignore exception if OnRightToLeftChanged not found
          }
        }
      }
    } //Mirrored

    private bool mMirrored;
    
    /// <summary>
    /// Windows constant that indicates that a window has a right-to-left (RTL) layout.
    /// </summary>
    private const int WS_EX_LAYOUTRTL = 0x400000;

    /// <summary>
    /// Windows constant that indicates that a window does not pass its window layout
    /// to its child window. The window retains its size, but it is reflected based on its
    /// owner's right-to-left (RTL) appearance rather than its own style.
    /// </summary>
    private const int WS_EX_NOINHERITLAYOUT = 0x100000;
  } //class MirrorHelper
}
