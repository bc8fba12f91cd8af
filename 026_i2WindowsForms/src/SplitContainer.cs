/*
 * Builds a split container whose window creation parameters come from a shared MirrorHelper, which
 * also stores the Mirrored setting. Each time the window parameters are requested, the direct
 * children of both panels are collected and handed to that helper with the base parameters.
 */
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using Win32 = i2.Windows.Forms.Win32;

namespace i2.Windows.Forms
{
    /// <summary>
    /// Represents a splitter that can be mirrored
    /// </summary>
	public class SplitContainer : System.Windows.Forms.SplitContainer, IMirrorable
	{
        // Members
        private MirrorHelper mHelper;

		public SplitContainer()
		{
            // The CreateParams getter below also creates this helper when it is null, because an
            // overridden property can be read before this constructor body has run.
            mHelper = new MirrorHelper(this);
		}

        protected override CreateParams CreateParams
        {
            get
            {
                // Get the controls
                List<Control> mirrorable = new List<Control>();
                // Each panel and its Controls collection is checked first, so a missing panel adds
                // no children.
                if ((object.ReferenceEquals(Panel1, null) == false) &&
                    (object.ReferenceEquals(Panel1.Controls, null) == false))
                {
                    foreach (Control child in Panel1.Controls)
                    {
                        mirrorable.Add(child);
                    }
                }
                if ((object.ReferenceEquals(Panel2, null) == false) &&
                    (object.ReferenceEquals(Panel2.Controls, null) == false))
                {
                    foreach (Control child in Panel2.Controls)
                    {
                        mirrorable.Add(child);
                    }
                }

                // Create params
                if (mHelper == null) mHelper = new MirrorHelper(this);
                // The array lists Panel1's children first, then Panel2's, each in collection
                // order.
                return mHelper.GetMirroredCreateParams(base.CreateParams, mirrorable.ToArray());
            }
        }

        /// <summary>
        /// Gets a value indicating whether the control is mirrored.
        /// </summary>
        /// <value><c>true</c> if mirrored, <c>false</c> otherwise</value>
        [Browsable(false)]
        public bool Mirrored { get { return mHelper.Mirrored; } set { mHelper.Mirrored = value; } }
    }
}
