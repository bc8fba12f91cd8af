using System.Windows.Forms;
using Interop.PlginLib;

namespace i2.Notebook.Internal
{
    /// <summary>
    /// Puts the captions of a form and its controls through the host's translator. Controls whose
    /// text is the user's data (text boxes, lists, combo boxes, up-downs, date pickers) keep it.
    /// </summary>
    public static class TranslationHelper
    {
        public static void TranslateForm(Ci2VBHTranslator7 translator, Form form)
        {
            form.Text = Translate(translator, form.Text);
            TranslateControls(translator, form.Controls);
        }

        public static void TranslateControls(Ci2VBHTranslator7 translator, Control.ControlCollection controls)
        {
            foreach (Control control in controls)
            {
                if (!(control is TextBoxBase || control is ListControl || control is UpDownBase || control is DateTimePicker))
                    control.Text = Translate(translator, control.Text);
                TranslateControls(translator, control.Controls);
            }
        }

        private static string Translate(Ci2VBHTranslator7 translator, string text)
        {
            if (string.IsNullOrEmpty(text)) return text;
            object value = text;
            return translator.Translate(ref value);
        }
    }
}
