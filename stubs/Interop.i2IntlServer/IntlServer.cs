// Stands in for the host's native international server (COM type library i2IntlServer): text
// translation and the locale's measures, dates and writing direction. No translation tables are
// shipped, so text translates to itself; the locale facts come from .NET's culture data for the
// locale id the caller gives.
using System;
using System.Globalization;
using System.Runtime.InteropServices;

namespace Interop.i2IntlServer
{
    public interface Ii2IntlInitialize
    {
        void Initialize(string RegistryKey, int Locale, string TableFolder);
    }

    public interface Ii2IntlLocale
    {
        string MeasureName { get; }
        string MeasureWord { get; }
        object ImperialToUser(double Value);
        object UserToImperial(double Value);
        bool FromValidDateTimeString(string Text, int Locale, string DateSeparator, string TimeSeparator,
            ref int Day, ref int Month, ref int Year, ref int Hour, ref int Minute, ref int Second);
        bool FromNumericDateTimeString(string Text, int Locale, string DateSeparator, string TimeSeparator,
            ref int Day, ref int Month, ref int Year, ref int Hour, ref int Minute, ref int Second);
        string DateSeparator { get; }
        string TimeSeparator { get; }
        bool FromMeasurementString(string Text, ref double Value);
        string Measurement(double Value);
    }

    public interface Ii2IntlWritingSys
    {
        void GetRightToLeftSetting(ref bool RightToLeft);
    }

    [ComImport, Guid("9079CCA9-632F-4ED7-888A-28F3F9DD1F9E"), CoClass(typeof(CIntlTranslateClass))]
    public interface CIntlTranslate
    {
        void AddTable(string Table, ref object Exists);
        int GetLanguage();
        void SetLanguage(int Locale);
        string Translate(string Text);
        string UnTranslate(string Text);
        string GetSystemLanguage();
    }

    [ClassInterface(ClassInterfaceType.None)]
    public class CIntlTranslateClass : CIntlTranslate, Ii2IntlInitialize, Ii2IntlLocale, Ii2IntlWritingSys
    {
        private const double CmPerInch = 2.54;
        private int _language = CultureInfo.CurrentCulture.LCID;

        public virtual void Initialize(string RegistryKey, int Locale, string TableFolder) { _language = Locale; }

        // There are no tables to load, so none exists.
        public virtual void AddTable(string Table, ref object Exists) { Exists = false; }
        public virtual int GetLanguage() { return _language; }
        public virtual void SetLanguage(int Locale) { _language = Locale; }
        // A text may carry its context after "@#" ("Copy@#verb"); without a table only the text stays.
        public virtual string Translate(string Text) { int at = Text.IndexOf("@#"); return at < 0 ? Text : Text.Substring(0, at); }
        public virtual string UnTranslate(string Text) { return Text; }
        public virtual string GetSystemLanguage() { return CultureInfo.InstalledUICulture.EnglishName; }

        public virtual void GetRightToLeftSetting(ref bool RightToLeft) { RightToLeft = Culture(-1).TextInfo.IsRightToLeft; }

        public virtual string MeasureName { get { return Metric ? "metric" : "imperial"; } }
        public virtual string MeasureWord { get { return Metric ? "cm" : "in"; } }
        public virtual object ImperialToUser(double Value) { return Metric ? Value * CmPerInch : Value; }
        public virtual object UserToImperial(double Value) { return Metric ? Value / CmPerInch : Value; }
        public virtual string Measurement(double Value) { return Value.ToString(Culture(-1)); }

        // A number in the locale's format, optionally followed by the measure word.
        public virtual bool FromMeasurementString(string Text, ref double Value)
        {
            string text = (Text ?? "").Trim();
            if (text.EndsWith(MeasureWord, StringComparison.OrdinalIgnoreCase)) text = text.Substring(0, text.Length - MeasureWord.Length);
            return double.TryParse(text, NumberStyles.Float | NumberStyles.AllowThousands, Culture(-1), out Value);
        }

        public virtual string DateSeparator { get { return Culture(-1).DateTimeFormat.DateSeparator; } }
        public virtual string TimeSeparator { get { return Culture(-1).DateTimeFormat.TimeSeparator; } }

        // Digits only: the date in the locale's day/month/year order, then an optional time
        // (hours, minutes, optional seconds, optional AM/PM designator). The parts are set only when
        // they make a real date; otherwise they are all zero.
        public virtual bool FromNumericDateTimeString(string Text, int Locale, string DateSeparator, string TimeSeparator,
            ref int Day, ref int Month, ref int Year, ref int Hour, ref int Minute, ref int Second)
        {
            Day = Month = Year = Hour = Minute = Second = 0;
            CultureInfo culture = Culture(Locale);
            DateTimeFormatInfo info = culture.DateTimeFormat;
            string[] parts = (Text ?? "").Trim().Split(new[] { ' ' }, 2, StringSplitOptions.RemoveEmptyEntries);
            if (parts.Length == 0) return false;
            string[] date = parts[0].Split(new[] { string.IsNullOrEmpty(DateSeparator) ? info.DateSeparator : DateSeparator }, StringSplitOptions.None);
            if (date.Length != 3) return false;
            string order = DateOrder(info.ShortDatePattern);
            int[] dmy = new int[3];
            for (int i = 0; i < 3; i++)
            {
                int n;
                if (!int.TryParse(date[i], NumberStyles.None, CultureInfo.InvariantCulture, out n)) return false;
                int at = "dMy".IndexOf(order[i]);
                dmy[at] = at == 2 && date[i].Length <= 2 ? info.Calendar.ToFourDigitYear(n) : n;
            }
            int[] hms = new int[3];
            if (parts.Length == 2)
            {
                string time = parts[1].Trim();
                bool? pm = null;
                if (info.PMDesignator.Length > 0 && time.EndsWith(info.PMDesignator, StringComparison.OrdinalIgnoreCase)) pm = true;
                else if (info.AMDesignator.Length > 0 && time.EndsWith(info.AMDesignator, StringComparison.OrdinalIgnoreCase)) pm = false;
                if (pm.HasValue) time = time.Substring(0, time.Length - (pm.Value ? info.PMDesignator : info.AMDesignator).Length).Trim();
                string[] fields = time.Split(new[] { string.IsNullOrEmpty(TimeSeparator) ? info.TimeSeparator : TimeSeparator }, StringSplitOptions.None);
                if (fields.Length < 2 || fields.Length > 3) return false;
                for (int i = 0; i < fields.Length; i++)
                    if (!int.TryParse(fields[i], NumberStyles.None, CultureInfo.InvariantCulture, out hms[i])) return false;
                if (pm.HasValue && (hms[0] < 1 || hms[0] > 12)) return false;
                if (pm == true && hms[0] < 12) hms[0] += 12;
                else if (pm == false && hms[0] == 12) hms[0] = 0;
            }
            if (dmy[2] < 1 || dmy[2] > 9999 || dmy[1] < 1 || dmy[1] > 12 || dmy[0] < 1 || dmy[0] > DateTime.DaysInMonth(dmy[2], dmy[1])
                || hms[0] > 23 || hms[1] > 59 || hms[2] > 59)
                return false;
            Day = dmy[0]; Month = dmy[1]; Year = dmy[2]; Hour = hms[0]; Minute = hms[1]; Second = hms[2];
            return true;
        }

        // Any date and time the locale can read, month names included.
        public virtual bool FromValidDateTimeString(string Text, int Locale, string DateSeparator, string TimeSeparator,
            ref int Day, ref int Month, ref int Year, ref int Hour, ref int Minute, ref int Second)
        {
            if (FromNumericDateTimeString(Text, Locale, DateSeparator, TimeSeparator, ref Day, ref Month, ref Year, ref Hour, ref Minute, ref Second))
                return true;
            DateTime value;
            if (!DateTime.TryParse(Text, Culture(Locale), DateTimeStyles.AllowWhiteSpaces, out value)) return false;
            Day = value.Day; Month = value.Month; Year = value.Year; Hour = value.Hour; Minute = value.Minute; Second = value.Second;
            return true;
        }

        // "dMy" in the order the pattern shows them (day-month-year when the pattern lacks one).
        private static string DateOrder(string pattern)
        {
            string order = "";
            foreach (char c in pattern)
                if ("dMy".IndexOf(c) >= 0 && order.IndexOf(c) < 0) order += c;
            return order.Length == 3 ? order : "dMy";
        }

        private bool Metric
        {
            get
            {
                try { return new RegionInfo(Culture(-1).Name).IsMetric; }
                catch (ArgumentException) { return false; }
            }
        }

        // The given locale id, or the server's language for -1; the current culture when .NET has none.
        private CultureInfo Culture(int locale)
        {
            try { return CultureInfo.GetCultureInfo(locale == -1 ? _language : locale); }
            catch (ArgumentException) { return CultureInfo.CurrentCulture; }
        }
    }
}
