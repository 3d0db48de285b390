// Stands in for the VB6 compatibility library (Microsoft.VisualBasic.Compatibility): VB6's Format rules
// behind Support.Format.
using System;
using System.Globalization;
using System.Text;
using Microsoft.VisualBasic.CompilerServices;

namespace Microsoft.VisualBasic.Compatibility.VB6
{
    internal static class Vb6Format
    {
        private static readonly string[] s_named =
        {
            "general date", "long date", "medium date", "short date", "long time", "medium time", "short time",
            "general number", "currency", "fixed", "standard", "percent", "scientific", "yes/no", "true/false", "on/off",
        };

        private enum Kind { None, Number, Date, Text }

        public static string Format(object expr, string style, FirstDayOfWeek dow, FirstWeekOfYear woy)
        {
            if (expr == null || expr is DBNull) return "";
            if (style.Length == 0) return Strings.Format(expr, "");

            if (Array.IndexOf(s_named, style.ToLowerInvariant()) >= 0)
                return Strings.Format(Coerce(expr), style);

            Kind kind = Classify(style);
            string s = expr as string;
            switch (kind)
            {
                case Kind.Number:
                    if (expr is DateTime) return Strings.Format(((DateTime)expr).ToOADate(), style);
                    if (s != null)
                    {
                        if (Information.IsNumeric(s)) return Strings.Format(Conversions.ToDouble(s), style);
                        if (Information.IsDate(s)) return Strings.Format(Conversions.ToDate(s).ToOADate(), style);
                        return s;
                    }
                    return Strings.Format(expr, style);
                case Kind.Date:
                    if (expr is DateTime) return FormatDate((DateTime)expr, style, dow, woy);
                    if (s != null)
                    {
                        if (Information.IsDate(s)) return FormatDate(Conversions.ToDate(s), style, dow, woy);
                        if (!Information.IsNumeric(s)) return s;
                    }
                    if (expr is bool) return Strings.Format(expr, style);
                    return FormatDate(DateTime.FromOADate(Conversions.ToDouble(expr)), style, dow, woy);
                case Kind.Text:
                    return FormatText(Conversions.ToString(expr), style);
                default:
                    // Only literals: VB6 shows the style's literal characters.
                    return Strings.Format(Coerce(expr), style);
            }
        }

        private static object Coerce(object expr)
        {
            string s = expr as string;
            if (s == null) return expr;
            if (Information.IsNumeric(s)) return Conversions.ToDouble(s);
            if (Information.IsDate(s)) return Conversions.ToDate(s);
            return s;
        }

        private static Kind Classify(string style)
        {
            bool date = false, text = false;
            for (int i = 0; i < style.Length; i++)
            {
                char c = style[i];
                if (c == '\\') { i++; continue; }
                if (c == '"') { int j = style.IndexOf('"', i + 1); i = j < 0 ? style.Length : j; continue; }
                if (c == ';') break;
                if (c == '0' || c == '#') return Kind.Number;
                switch (char.ToLowerInvariant(c))
                {
                    case 'd': case 'y': case 'm': case 'h': case 'n': case 's': case 'w': case 'q': case 'c': case 't':
                        date = true; break;
                    case '@': case '&': case '<': case '>': case '!':
                        text = true; break;
                }
            }
            return date ? Kind.Date : text ? Kind.Text : Kind.None;
        }

        private static int Run(string s, int i, char lower)
        {
            int n = 0;
            while (i + n < s.Length && char.ToLowerInvariant(s[i + n]) == lower) n++;
            return n;
        }

        private static bool At(string s, int i, string word)
        {
            return string.Compare(s, i, word, 0, word.Length, StringComparison.OrdinalIgnoreCase) == 0 && i + word.Length <= s.Length;
        }

        private static string FormatDate(DateTime d, string style, FirstDayOfWeek dow, FirstWeekOfYear woy)
        {
            DateTimeFormatInfo fi = CultureInfo.CurrentCulture.DateTimeFormat;
            bool twelve = style.IndexOf("am/pm", StringComparison.OrdinalIgnoreCase) >= 0
                || style.IndexOf("ampm", StringComparison.OrdinalIgnoreCase) >= 0
                || style.IndexOf("a/p", StringComparison.OrdinalIgnoreCase) >= 0;
            StringBuilder sb = new StringBuilder();
            bool lastWasHour = false;
            int i = 0;
            while (i < style.Length)
            {
                char c = style[i];
                char l = char.ToLowerInvariant(c);
                if (c == '\\' && i + 1 < style.Length) { sb.Append(style[i + 1]); i += 2; continue; }
                if (c == '"')
                {
                    int j = style.IndexOf('"', i + 1);
                    if (j < 0) j = style.Length;
                    sb.Append(style, i + 1, j - i - 1);
                    i = j + 1;
                    continue;
                }
                if (At(style, i, "am/pm")) { string t = d.Hour < 12 ? "AM" : "PM"; sb.Append(char.IsLower(c) ? t.ToLowerInvariant() : t); i += 5; continue; }
                if (At(style, i, "ampm")) { sb.Append(d.Hour < 12 ? fi.AMDesignator : fi.PMDesignator); i += 4; continue; }
                if (At(style, i, "a/p")) { string t = d.Hour < 12 ? "A" : "P"; sb.Append(char.IsLower(c) ? t.ToLowerInvariant() : t); i += 3; continue; }
                int n = Run(style, i, l);
                switch (l)
                {
                    case 'd':
                        if (n == 1) sb.Append(d.Day);
                        else if (n == 2) sb.Append(d.Day.ToString("00"));
                        else if (n == 3) sb.Append(fi.GetAbbreviatedDayName(d.DayOfWeek));
                        else if (n == 4) sb.Append(fi.GetDayName(d.DayOfWeek));
                        else if (n == 5) sb.Append(d.ToString(fi.ShortDatePattern, fi));
                        else sb.Append(d.ToString(fi.LongDatePattern, fi));
                        lastWasHour = false;
                        break;
                    case 'm':
                        if (n <= 2 && (lastWasHour || NextIsSecond(style, i + n)))
                            sb.Append(n == 1 ? d.Minute.ToString() : d.Minute.ToString("00"));
                        else if (n == 1) sb.Append(d.Month);
                        else if (n == 2) sb.Append(d.Month.ToString("00"));
                        else if (n == 3) sb.Append(fi.GetAbbreviatedMonthName(d.Month));
                        else sb.Append(fi.GetMonthName(d.Month));
                        lastWasHour = false;
                        break;
                    case 'y':
                        if (n == 1) sb.Append(d.DayOfYear);
                        else if (n < 4) sb.Append((d.Year % 100).ToString("00"));
                        else sb.Append(d.Year.ToString("0000"));
                        lastWasHour = false;
                        break;
                    case 'h':
                        int h = d.Hour;
                        if (twelve) { h %= 12; if (h == 0) h = 12; }
                        sb.Append(n == 1 ? h.ToString() : h.ToString("00"));
                        lastWasHour = true;
                        break;
                    case 'n':
                        sb.Append(n == 1 ? d.Minute.ToString() : d.Minute.ToString("00"));
                        lastWasHour = false;
                        break;
                    case 's':
                        sb.Append(n == 1 ? d.Second.ToString() : d.Second.ToString("00"));
                        lastWasHour = false;
                        break;
                    case 'w':
                        if (n == 1) sb.Append(DateAndTime.Weekday(d, dow));
                        else sb.Append(DateAndTime.DatePart(DateInterval.WeekOfYear, d, dow, woy));
                        lastWasHour = false;
                        break;
                    case 'q':
                        sb.Append((d.Month + 2) / 3);
                        lastWasHour = false;
                        break;
                    case 'c':
                        sb.Append(Strings.Format(d, "General Date"));
                        break;
                    case 't':
                        if (n >= 5) { sb.Append(d.ToString(fi.LongTimePattern, fi)); break; }
                        sb.Append(style, i, n);
                        break;
                    case ':':
                        sb.Append(fi.TimeSeparator);
                        break;
                    case '/':
                        sb.Append(fi.DateSeparator);
                        break;
                    default:
                        sb.Append(style, i, n);
                        break;
                }
                i += n;
            }
            return sb.ToString();
        }

        // "mm" followed (after separators) by seconds is minutes, as in "mm:ss".
        private static bool NextIsSecond(string style, int i)
        {
            while (i < style.Length && !char.IsLetter(style[i])) i++;
            return i < style.Length && char.ToLowerInvariant(style[i]) == 's';
        }

        // @ (character or space), & (character or nothing), < lower case, > upper case, ! fill left to right.
        private static string FormatText(string value, string style)
        {
            int semi = style.IndexOf(';');
            if (semi >= 0) style = value.Length == 0 ? style.Substring(semi + 1) : style.Substring(0, semi);
            bool lower = style.IndexOf('<') >= 0, upper = style.IndexOf('>') >= 0, leftToRight = style.IndexOf('!') >= 0;
            if (upper) value = value.ToUpper();
            else if (lower) value = value.ToLower();
            int slots = 0;
            foreach (char c in style) if (c == '@' || c == '&') slots++;
            if (slots == 0) return style.Replace("<", "").Replace(">", "").Replace("!", "") + value;
            string extra = "";
            if (value.Length > slots)
            {
                if (leftToRight) value = value.Substring(value.Length - slots);
                else { extra = value.Substring(0, value.Length - slots); value = value.Substring(value.Length - slots); }
            }
            char[] chars = new char[slots];
            int missing = slots - value.Length;
            for (int k = 0; k < slots; k++)
            {
                int v = leftToRight ? k : k - missing;
                chars[k] = v >= 0 && v < value.Length ? value[v] : '\0';
            }
            StringBuilder sb = new StringBuilder(extra);
            int slot = 0;
            foreach (char c in style)
            {
                if (c == '<' || c == '>' || c == '!') continue;
                if (c == '@' || c == '&')
                {
                    char v = chars[slot++];
                    if (v != '\0') sb.Append(v);
                    else if (c == '@') sb.Append(' ');
                }
                else sb.Append(c);
            }
            return sb.ToString();
        }
    }
}
