// Stands in for the host's native date/time library (COM type library i2DateTime): a date and time
// that compares, subtracts and adds spans, and a parser that reads a date by a format picture
// (d, M, y, h, H, m, s, f, t as in .NET custom date formats; other characters are literals).
using System;
using System.Globalization;
using System.Runtime.InteropServices;

namespace Interop.i2DateTime
{
    [ComImport, Guid("96429827-CF0F-46F1-8563-B0A730B7DA51"), CoClass(typeof(CDateTimeClass))]
    public interface CDateTime
    {
        DateTime Date { get; set; }
        bool LessThan(CDateTime Other);
        bool LessThanOrEqualTo(CDateTime Other);
        bool GreaterThan(CDateTime Other);
        bool Equal(CDateTime Other);
        CDateTimeSpan Difference(CDateTime Other);
        void Add(CDateTimeSpan Span);
        bool SetDateTimeFromParser(CDateTimeParser Parser, bool AllowMissingDate);
    }

    [ComImport, Guid("AF8AA232-262F-4D65-9E5A-9C9AFEE58412"), CoClass(typeof(CDateTimeSpanClass))]
    public interface CDateTimeSpan
    {
        void SetSpan(int Days, int Hours, int Minutes, int Seconds, int Milliseconds);
        double TotalSeconds { get; }
    }

    [ComImport, Guid("F3E0D161-E8A2-430B-B267-D1693D7C4B47"), CoClass(typeof(CDateTimeParserClass))]
    public interface CDateTimeParser
    {
        bool MatchLiterals { get; set; }
        bool ParseDateTime(string Text, string Format, ref int EndIndex);
    }

    [ClassInterface(ClassInterfaceType.None)]
    public class CDateTimeClass : CDateTime
    {
        private DateTime _date;

        public virtual DateTime Date { get { return _date; } set { _date = value; } }
        public virtual bool LessThan(CDateTime Other) { return _date < Other.Date; }
        public virtual bool LessThanOrEqualTo(CDateTime Other) { return _date <= Other.Date; }
        public virtual bool GreaterThan(CDateTime Other) { return _date > Other.Date; }
        public virtual bool Equal(CDateTime Other) { return _date == Other.Date; }

        // This date minus the other one.
        public virtual CDateTimeSpan Difference(CDateTime Other)
        {
            return new CDateTimeSpanClass { Span = _date - Other.Date };
        }

        public virtual void Add(CDateTimeSpan Span)
        {
            _date = _date + ((CDateTimeSpanClass)Span).Span;
        }

        // Builds the date from the fields the last parse read. Time fields not read are zero; date
        // fields not read fail unless AllowMissingDate, when they come from the zero date 30/12/1899.
        public virtual bool SetDateTimeFromParser(CDateTimeParser Parser, bool AllowMissingDate)
        {
            CDateTimeParserClass p = (CDateTimeParserClass)Parser;
            if (!AllowMissingDate && (p.Year < 0 || p.Month < 0 || p.Day < 0)) return false;
            int year = p.Year < 0 ? 1899 : p.Year, month = p.Month < 0 ? 12 : p.Month, day = p.Day < 0 ? 30 : p.Day;
            int hour = p.Hour < 0 ? 0 : p.Hour;
            if (p.Pm == true && hour < 12) hour += 12;
            else if (p.Pm == false && hour == 12) hour = 0;
            if (year < 1 || year > 9999 || month < 1 || month > 12 || day < 1 || day > DateTime.DaysInMonth(year, month)
                || hour > 23 || p.Minute > 59 || p.Second > 59)
                return false;
            _date = new DateTime(year, month, day, hour, Math.Max(p.Minute, 0), Math.Max(p.Second, 0)).AddMilliseconds(Math.Max(p.Millisecond, 0));
            return true;
        }
    }

    [ClassInterface(ClassInterfaceType.None)]
    public class CDateTimeSpanClass : CDateTimeSpan
    {
        internal TimeSpan Span;

        public virtual void SetSpan(int Days, int Hours, int Minutes, int Seconds, int Milliseconds)
        {
            Span = new TimeSpan(Days, Hours, Minutes, Seconds, Milliseconds);
        }

        public virtual double TotalSeconds { get { return Span.TotalSeconds; } }
    }

    [ClassInterface(ClassInterfaceType.None)]
    public class CDateTimeParserClass : CDateTimeParser
    {
        // Fields read by the last parse; -1 (or null for Pm) where the picture did not reach them.
        internal int Year, Month, Day, Hour, Minute, Second, Millisecond;
        internal bool? Pm;

        public virtual bool MatchLiterals { get; set; }

        // Reads Text by the picture Format with the current culture's names. Returns True when the
        // whole picture was matched; EndIndex is the count of characters of Text read.
        public virtual bool ParseDateTime(string Text, string Format, ref int EndIndex)
        {
            Year = Month = Day = Hour = Minute = Second = Millisecond = -1;
            Pm = null;
            DateTimeFormatInfo info = CultureInfo.CurrentCulture.DateTimeFormat;
            int pos = 0, i = 0;
            bool matched = true;
            while (i < Format.Length && matched)
            {
                char c = Format[i];
                int run = 1;
                while (i + run < Format.Length && Format[i + run] == c) run++;
                int value;
                switch (c)
                {
                    case 'd':
                        if (run > 2) matched = ReadName(Text, ref pos, run == 3 ? info.AbbreviatedDayNames : info.DayNames, out value);
                        else if (matched = ReadNumber(Text, ref pos, 2, out value)) Day = value;
                        break;
                    case 'M':
                        if (run > 2) matched = ReadName(Text, ref pos, run == 3 ? info.AbbreviatedMonthNames : info.MonthNames, out value);
                        else matched = ReadNumber(Text, ref pos, 2, out value);
                        if (matched) Month = run > 2 ? value + 1 : value;
                        break;
                    case 'y':
                        int start = pos;
                        if (matched = ReadNumber(Text, ref pos, run > 2 ? 4 : 2, out value))
                            Year = pos - start <= 2 ? info.Calendar.ToFourDigitYear(value) : value;
                        break;
                    case 'h': case 'H':
                        if (matched = ReadNumber(Text, ref pos, 2, out value)) Hour = value;
                        break;
                    case 'm':
                        if (matched = ReadNumber(Text, ref pos, 2, out value)) Minute = value;
                        break;
                    case 's':
                        if (matched = ReadNumber(Text, ref pos, 2, out value)) Second = value;
                        break;
                    case 'f': case 'F':
                        int from = pos;
                        if (matched = ReadNumber(Text, ref pos, run, out value) || c == 'F')
                            Millisecond = pos == from ? 0 : (int)(value * Math.Pow(10, 3 - (pos - from)));
                        break;
                    case 't':
                        matched = ReadDesignator(Text, ref pos, run, info);
                        break;
                    case '\'': case '"':
                        int close = Format.IndexOf(c, i + 1);
                        if (close < 0) close = Format.Length;
                        matched = ReadLiteral(Text, ref pos, Format.Substring(i + 1, close - i - 1));
                        run = close - i + 1;
                        break;
                    case '\\':
                        matched = ReadLiteral(Text, ref pos, i + 1 < Format.Length ? Format.Substring(i + 1, 1) : "");
                        run = 2;
                        break;
                    default:
                        matched = ReadLiteral(Text, ref pos, new string(c, run));
                        break;
                }
                i += run;
            }
            EndIndex = pos;
            return matched;
        }

        private static bool ReadNumber(string text, ref int pos, int maxDigits, out int value)
        {
            value = 0;
            int start = pos;
            while (pos < text.Length && pos - start < maxDigits && char.IsDigit(text[pos]))
                value = value * 10 + (text[pos++] - '0');
            return pos > start;
        }

        // Takes the longest name that Text has at pos (case ignored); value is its index.
        private static bool ReadName(string text, ref int pos, string[] names, out int value)
        {
            value = -1;
            int best = 0;
            for (int n = 0; n < names.Length; n++)
                if (names[n].Length > best && string.Compare(text, pos, names[n], 0, names[n].Length, StringComparison.CurrentCultureIgnoreCase) == 0)
                {
                    best = names[n].Length;
                    value = n;
                }
            pos += best;
            return value >= 0;
        }

        private bool ReadDesignator(string text, ref int pos, int run, DateTimeFormatInfo info)
        {
            string am = run == 1 && info.AMDesignator.Length > 0 ? info.AMDesignator.Substring(0, 1) : info.AMDesignator;
            string pm = run == 1 && info.PMDesignator.Length > 0 ? info.PMDesignator.Substring(0, 1) : info.PMDesignator;
            int index;
            if (!ReadName(text, ref pos, new[] { am, pm }, out index)) return am.Length == 0 && pm.Length == 0;
            Pm = index == 1;
            return true;
        }

        // With MatchLiterals the text must hold the literal (a space matches any run of white space);
        // without it, a literal matches any run of characters that are neither letters nor digits.
        private bool ReadLiteral(string text, ref int pos, string literal)
        {
            if (!MatchLiterals)
            {
                while (pos < text.Length && !char.IsLetterOrDigit(text[pos])) pos++;
                return true;
            }
            for (int i = 0; i < literal.Length; i++)
            {
                if (char.IsWhiteSpace(literal[i]))
                {
                    if (pos >= text.Length || !char.IsWhiteSpace(text[pos])) return false;
                    while (pos < text.Length && char.IsWhiteSpace(text[pos])) pos++;
                    while (i + 1 < literal.Length && char.IsWhiteSpace(literal[i + 1])) i++;
                }
                else if (pos < text.Length && char.ToUpperInvariant(text[pos]) == char.ToUpperInvariant(literal[i])) pos++;
                else return false;
            }
            return true;
        }
    }
}
