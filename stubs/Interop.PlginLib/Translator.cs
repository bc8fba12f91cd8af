// Stands in for the translator of the host's plug-in helper library (PlgInLib Ci2VBHTranslator7).
// No translation tables are shipped, so text translates to itself ("\n" in a text becomes a line
// break). Measures follow the locale given to InitLibrary: user units are inches where the locale
// measures in imperial units and centimetres where it is metric; imperial values are inches, metric
// values centimetres, and soft pixels (chart units) are 80 to the inch. Date and time pictures are .NET custom formats, which the date pickers take.
using System;
using System.Globalization;
using System.Text;

namespace Interop.PlginLib
{
    public interface _Ci2VBHTranslator7
    {
        string Translate(ref object Text);
        string UnTranslate(ref object Text);
        string IntlFormat(string Format, params object[] Args);
        double ImperialToUser(double Value);
        double UserToImperial(double Value);
        double ImperialToSoftPixel(double Value);
        double MetricToSoftPixel(double Value);
        double SoftPixelToUser(double Value);
        string Measurement(double Value);
        bool FromMeasurementString(string Text, ref double Value);
        string MeasureWord { get; }
        string NumericDatePicture { get; }
        string NumericTimePicture { get; }
        bool RightToLeft { get; }
    }

    public interface Ci2VBHTranslator7 : _Ci2VBHTranslator7 { }

    public sealed class Ci2VBHTranslator7Class : Ci2VBHTranslator7
    {
        private const double SoftPixelsPerInch = 80;
        private const double CmPerInch = 2.54;
        private CultureInfo culture = CultureInfo.CurrentCulture;

        internal Ci2VBHTranslator7Class() { }

        internal void SetLocale(int locale)
        {
            try { culture = CultureInfo.GetCultureInfo(locale); }
            catch (ArgumentException) { culture = CultureInfo.CurrentCulture; }
        }

        private bool Metric
        {
            get
            {
                try { return new RegionInfo(culture.Name).IsMetric; }
                catch (ArgumentException) { return false; }
            }
        }

        // A text may carry its context after "@#" ("&Width@#Dimension"); without a table only the text stays.
        public string Translate(ref object Text)
        {
            string text = Convert.ToString(Text);
            int at = text.IndexOf("@#");
            return (at < 0 ? text : text.Substring(0, at)).Replace("\\n", "\r\n");
        }

        public string UnTranslate(ref object Text) { return Convert.ToString(Text); }

        // The translated format with its tokens filled in order: %s the translated argument, %S and
        // %d the argument as it is, %% a percent sign. A token without an argument stays.
        public string IntlFormat(string Format, params object[] Args)
        {
            object format = Format;
            string text = Translate(ref format);
            StringBuilder result = new StringBuilder();
            int next = 0;
            for (int i = 0; i < text.Length; i++)
            {
                char token = i + 1 < text.Length && text[i] == '%' ? text[i + 1] : '\0';
                if (token == '%') { result.Append('%'); i++; }
                else if ((token == 's' || token == 'S' || token == 'd') && Args != null && next < Args.Length)
                {
                    object arg = Args[next++];
                    result.Append(token == 's' ? Translate(ref arg) : Convert.ToString(arg, culture));
                    i++;
                }
                else result.Append(text[i]);
            }
            return result.ToString();
        }

        public double ImperialToUser(double Value) { return Metric ? Value * CmPerInch : Value; }
        public double UserToImperial(double Value) { return Metric ? Value / CmPerInch : Value; }
        public double ImperialToSoftPixel(double Value) { return Value * SoftPixelsPerInch; }
        public double MetricToSoftPixel(double Value) { return Value / CmPerInch * SoftPixelsPerInch; }
        public double SoftPixelToUser(double Value) { return ImperialToUser(Value / SoftPixelsPerInch); }

        // A number in the locale's format with at most two decimals, as the host's pages take it.
        public string Measurement(double Value) { return Value.ToString("0.##", culture); }

        // A number in the locale's format, optionally followed by the measure word.
        public bool FromMeasurementString(string Text, ref double Value)
        {
            string text = (Text ?? "").Trim();
            if (text.EndsWith(MeasureWord, StringComparison.OrdinalIgnoreCase)) text = text.Substring(0, text.Length - MeasureWord.Length);
            double parsed;
            if (!double.TryParse(text, NumberStyles.Float | NumberStyles.AllowThousands, culture, out parsed)) return false;
            Value = parsed;
            return true;
        }

        public string MeasureWord { get { return Metric ? "cm" : "in"; } }
        public string NumericDatePicture { get { return culture.DateTimeFormat.ShortDatePattern; } }
        public string NumericTimePicture { get { return culture.DateTimeFormat.LongTimePattern; } }
        public bool RightToLeft { get { return culture.TextInfo.IsRightToLeft; } }
    }
}
