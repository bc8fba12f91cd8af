/*
 * Gives the application static access to one shared helper object and its translator. Plain
 * strings, form controls and menu items are passed through the translator, and the public fields
 * of a type can be filled from translation or from string resources. The helper is created on
 * first use and can be replaced through the setter.
 */
using System;
using System.Text;
using Interop.PlginLib;
using i2.Notebook.Internal;
using System.Resources;
using System.Reflection;
using System.Windows.Forms;
using System.Globalization;

namespace i2.Notebook.Support
{
	[CLSCompliant(false)]
    public class HelperWrapper
    {
        public static Ci2VBHelper7 Helper
        {
            get
            {
                // Created lazily on first read; assigning null makes the next read create a fresh
                // one.
                if (mHelper == null)
                {
                    mHelper = new Ci2VBHelper7Class();
                }
                return mHelper;
            }
            set
            {
                mHelper = value;
            }
        }

        public static string TranslateText(string text)
        {
            // The translator takes its argument by ref as object, so the string is boxed into a
            // local first.
            object refObject = text;
            return Translator.Translate(ref refObject);
        }

        public static string UnTranslateText(string text)
        {
            object refObject = text;
            return Translator.UnTranslate(ref refObject);
        }

        public static string Translate(ref object obj)
        {
            return Translator.Translate(ref obj);
        }

        public static void TranslateForm(Form form)
        {
            TranslationHelper.TranslateForm(Translator, form);
        }

        public static void TranslateControls(Control.ControlCollection coll)
        {
            TranslationHelper.TranslateControls(Translator, coll);
        }

		public static void TranslateMenu( ContextMenuStrip menuStrip )
		{
			// Only the menu's own items are translated; separators are skipped, and drop-down
			// children are not visited.
			foreach (ToolStripItem item in menuStrip.Items)
				if (! (item is ToolStripSeparator) )
					item.Text = TranslateText(item.Text);
		}

        public static CultureInfo CultureInfo
        {
            get { return m_CultureInfo; }
            set { m_CultureInfo = value; }
        }

        public static void TranslateLiterals(Type thisType)
        {
            // GetFields returns every public field. Each one must be a static string, because it
            // is read and written with a null target.
            FieldInfo[] fields = thisType.GetFields();
            foreach (FieldInfo field in fields)
            {
                field.SetValue(null, TranslateText((string)field.GetValue(null)));
            }
        }

        public static void LoadLiterals(string resourceRef, Type thisType)
        {
            System.Resources.ResourceManager stringresources = new System.Resources.ResourceManager(resourceRef, thisType.Assembly);
            FieldInfo[] fields = thisType.GetFields();
            foreach (FieldInfo field in fields)
            {
                try
                {
                    // A field whose lookup throws keeps its current value.
                    field.SetValue(null, stringresources.GetString(field.Name));
                }
                catch { }
            }
        }

		#region private

		private static Ci2VBHelper7 mHelper = null;
		private static CultureInfo m_CultureInfo = CultureInfo.CurrentUICulture;

        /// <summary>
        /// Read through Helper each time, so after the helper is replaced its translator is used
        /// from then on.
        /// </summary>
        private static Ci2VBHTranslator7 Translator
        {
            get { return Helper.Translator; }
        }
		
		#endregion
    }
}
