namespace GalraNo.Hie.Discrete.Parsing.Utils
{
    using System;
    using System.Globalization;
    using System.Text.RegularExpressions;

    //
    //************************************************
    //* Duration schema type class (PnYnMnDTnHnMnS)
    //************************************************
    //

    public class SchemaDuration : ISchemaType
    {
        private static readonly Regex DurationPattern = new Regex(
            @"^(-)?P(?:(\d+)Y)?(?:(\d+)M)?(?:(\d+)D)?(?:T(?:(\d+)H)?(?:(\d+)M)?(?:(\d+(?:\.\d+)?)S)?)?$",
            RegexOptions.CultureInvariant);

        #region constructors ...
        public SchemaDuration()
        {
            isEmpty = true;
        }

        public SchemaDuration(SchemaDuration obj)
        {
            months = obj.months;
            span = obj.span;
            isEmpty = obj.isEmpty;
            isNull = obj.isNull;
        }

        public SchemaDuration(TimeSpan newvalue)
        {
            span = newvalue;
            isEmpty = false;
        }

        public SchemaDuration(string newvalue)
        {
            Parse(newvalue);
        }
        #endregion

        #region properties ...
        /// <summary>
        /// Years and months, which have no fixed length, are kept apart from the day-time part.
        /// </summary>
        public int Months
        {
            get { return months; }
        }

        public TimeSpan Value
        {
            get { return span; }
        }
        #endregion

        #region methods ...
        public void Parse(string newvalue)
        {
            if (newvalue == null || newvalue.Length == 0)
            {
                months = 0;
                span = TimeSpan.Zero;
                isEmpty = true;
                isNull = newvalue == null;
                return;
            }
            Match m = DurationPattern.Match(newvalue.Trim());
            // "P" alone and a "T" with nothing after it are not durations.
            if (!m.Success || newvalue.Trim() == "P" || newvalue.Trim() == "-P" || newvalue.Trim().EndsWith("T"))
                throw new StringParseException(newvalue + " cannot be converted to a duration value", 0);
            int sign = m.Groups[1].Success ? -1 : 1;
            months = sign * (Number(m.Groups[2]) * 12 + Number(m.Groups[3]));
            double seconds = m.Groups[7].Success ? double.Parse(m.Groups[7].Value, CultureInfo.InvariantCulture) : 0;
            span = new TimeSpan(Number(m.Groups[4]), Number(m.Groups[5]), Number(m.Groups[6]), 0)
                   + TimeSpan.FromTicks((long)(seconds * TimeSpan.TicksPerSecond));
            if (sign < 0) span = span.Negate();
            isEmpty = false;
            isNull = false;
        }

        private static int Number(Group g)
        {
            return g.Success ? int.Parse(g.Value, CultureInfo.InvariantCulture) : 0;
        }

        public override string ToString()
        {
            if (isEmpty) return "";
            bool negative = months < 0 || span < TimeSpan.Zero;
            int m = Math.Abs(months);
            TimeSpan s = span.Duration();
            string result = (negative ? "-" : "") + "P";
            if (m / 12 != 0) result += (m / 12) + "Y";
            if (m % 12 != 0) result += (m % 12) + "M";
            if (s.Days != 0) result += s.Days + "D";
            if (s.Hours != 0 || s.Minutes != 0 || s.Seconds != 0 || s.Milliseconds != 0)
            {
                result += "T";
                if (s.Hours != 0) result += s.Hours + "H";
                if (s.Minutes != 0) result += s.Minutes + "M";
                if (s.Seconds != 0 || s.Milliseconds != 0)
                    result += (s.Seconds + s.Milliseconds / 1000.0).ToString(CultureInfo.InvariantCulture) + "S";
            }
            if (result.EndsWith("P")) result += "T0S";
            return result;
        }

        public int CompareTo(object obj)
        {
            SchemaDuration other = (SchemaDuration)obj;
            int c = months.CompareTo(other.months);
            return c != 0 ? c : span.CompareTo(other.span);
        }

        public object Clone()
        {
            return new SchemaDuration(this);
        }

        public bool BoolValue()
        {
            return months != 0 || span != TimeSpan.Zero;
        }

        public bool IsEmpty()
        {
            return isEmpty;
        }

        public void SetEmpty(bool bIsEmpty)
        {
            isEmpty = bIsEmpty;
        }

        public bool IsNull()
        {
            return isNull;
        }

        public void SetNull(bool bIsNull)
        {
            isNull = bIsNull;
            if (bIsNull) isEmpty = true;
        }

        public override int GetHashCode()
        {
            return span.GetHashCode() ^ months;
        }

        public override bool Equals(object obj)
        {
            if (!(obj is SchemaDuration)) return false;
            return CompareTo(obj) == 0;
        }
        #endregion

        #region private members ...
        private int months;
        private TimeSpan span;
        private bool isEmpty;
        private bool isNull;
        #endregion
    }
}
