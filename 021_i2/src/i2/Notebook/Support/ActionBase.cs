/*
 * Base for actions bound to a control: it stores the title and the hosting control, and subclasses
 * supply Execute and Update.
 */
using System.Windows.Forms;

namespace i2.Notebook.Support
{
    public abstract class ActionBase : IAction
    {
        #region Fields
        private string mTitle;
        private Control mParent;
        #endregion

        #region Properties
        public Control Visual
        {
            get { return mParent; }
            set { mParent = value; }
        }

        public string Title
        {
            get { return mTitle; }
            // Copies the title into the control's Text only when Visual is already set, so assign
            // Visual before Title or the control keeps its old text.
            set { mTitle = value; if (Visual != null) Visual.Text = mTitle; }
        }
        #endregion

        #region Methods
        public abstract void Execute();
        public abstract void Update();
        #endregion
    }
}
