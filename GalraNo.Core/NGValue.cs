using System;
using System.Globalization;
using System.Text.RegularExpressions;

namespace GalraNo.Core
{
    /// <summary>
    /// A loosely typed value (from a database column, an agent option or an XML node) read as the type the
    /// caller needs. GetX throws when the value does not convert; GetXSafe gives the type's default instead.
    /// Indicators are "Y"/"N" columns.
    /// </summary>
    [Serializable]
    public class NGValue
    {
        private static readonly Regex s_Hl7Date = new Regex(@"^(\d{4})(\d{2})?(\d{2})?(\d{2})?(\d{2})?(\d{2})?(?:\.?(\d{1,4}))?([+-]\d{4})?$");

        public NGValue()
        {
        }

        public NGValue(object value)
        {
            Value = value is NGValue ? ((NGValue)value).Value : value;
        }

        public object Value { get; set; }

        public bool IsNull
        {
            get { return Value == null || Value is DBNull; }
        }

        /// <summary>Same as IsNull: the column held no value.</summary>
        public bool IsDBNull
        {
            get { return IsNull; }
        }

        /// <summary>The raw value.</summary>
        public object GetValue()
        {
            return Value;
        }

        public bool IsNullOrEmpty
        {
            get { return IsNull || Value.ToString().Length == 0; }
        }

        public bool IsGUID
        {
            get { Guid g; return !IsNull && (Value is Guid || Guid.TryParse(Value.ToString().Trim(), out g)); }
        }

        public override string ToString()
        {
            if (IsNull)
                return string.Empty;
            // A binary column holds text its writers stored as ASCII bytes: it reads back as that text.
            byte[] bytes = Value as byte[];
            return bytes != null ? System.Text.Encoding.ASCII.GetString(bytes) : Convert.ToString(Value, CultureInfo.CurrentCulture);
        }

        public string ToString(string format)
        {
            if (IsNull)
                return string.Empty;
            IFormattable f = Value as IFormattable;
            return f != null ? f.ToString(format, CultureInfo.CurrentCulture) : Value.ToString();
        }

        public string GetString()
        {
            return ToString();
        }

        /// <summary>The SSN as stored: its digits alone (123-45-6789 gives 123456789).</summary>
        public string GetNGSSN()
        {
            return DigitsOf(GetString());
        }

        /// <summary>The sex as a word: M Male, F Female, anything else Unknown.</summary>
        public string GetNGSexFormatted()
        {
            string sex = GetString().Trim().ToUpperInvariant();
            return sex == "M" ? "Male" : sex == "F" ? "Female" : "Unknown";
        }

        /// <summary>The zip code as stored: its digits alone (12345-6789 gives 123456789).</summary>
        public string GetNGZip()
        {
            return DigitsOf(GetString());
        }

        /// <summary>The phone number as stored: its digits alone ((555) 123-4567 gives 5551234567).</summary>
        public string GetNGPhone()
        {
            return DigitsOf(GetString());
        }

        private static string DigitsOf(string text)
        {
            System.Text.StringBuilder digits = new System.Text.StringBuilder();
            foreach (char c in text ?? "")
            {
                if (char.IsDigit(c))
                    digits.Append(c);
            }
            return digits.ToString();
        }

        /// <summary>The text, or null when there is no value.</summary>
        public string GetNullableString()
        {
            return IsNull ? null : ToString();
        }

        public int GetInt32()
        {
            if (IsNull)
                throw new FormatException("The value is null.");
            return Convert.ToInt32(Value is string ? ((string)Value).Trim() : Value, CultureInfo.InvariantCulture);
        }

        /// <summary>The value as bytes (a binary column); null when it is null.</summary>
        public byte[] GetBytes()
        {
            return IsNull ? null : (byte[])Value;
        }

        public short GetInt16()
        {
            if (IsNull)
                throw new FormatException("The value is null.");
            return Convert.ToInt16(Value is string ? ((string)Value).Trim() : Value, CultureInfo.InvariantCulture);
        }

        public int GetInt32Safe()
        {
            try { return IsNullOrEmpty ? 0 : GetInt32(); }
            catch (FormatException) { return 0; }
            catch (InvalidCastException) { return 0; }
            catch (OverflowException) { return 0; }
        }

        public short GetInt16Safe()
        {
            try { return IsNullOrEmpty ? (short)0 : Convert.ToInt16(Value is string ? ((string)Value).Trim() : Value, CultureInfo.InvariantCulture); }
            catch (FormatException) { return 0; }
            catch (InvalidCastException) { return 0; }
            catch (OverflowException) { return 0; }
        }

        /// <summary>The first character of the value (a char(1) column); '\0' when there is none.</summary>
        public char GetChar()
        {
            if (Value is char)
                return (char)Value;
            string s = IsNull ? string.Empty : ToString();
            return s.Length == 0 ? '\0' : s[0];
        }

        public int? GetNullableInt32()
        {
            return IsNullOrEmpty ? (int?)null : GetInt32();
        }

        public short? GetNullableInt16()
        {
            return IsNullOrEmpty ? (short?)null : GetInt16();
        }

        public decimal GetDecimal()
        {
            if (IsNull)
                throw new FormatException("The value is null.");
            return Convert.ToDecimal(Value is string ? ((string)Value).Trim() : Value, CultureInfo.InvariantCulture);
        }

        public decimal GetDecimalSafe()
        {
            try { return IsNullOrEmpty ? 0m : GetDecimal(); }
            catch (FormatException) { return 0m; }
            catch (InvalidCastException) { return 0m; }
            catch (OverflowException) { return 0m; }
        }

        public decimal? GetNullableDecimal()
        {
            return IsNullOrEmpty ? (decimal?)null : GetDecimal();
        }

        /// <summary>True for true, non-zero numbers, "true", "Y", "Yes", "1"; false for their opposites.</summary>
        public bool GetBoolean()
        {
            if (IsNull)
                throw new FormatException("The value is null.");
            if (Value is bool)
                return (bool)Value;
            string s = Value.ToString().Trim();
            switch (s.ToUpperInvariant())
            {
                case "Y": case "YES": case "TRUE": case "T": return true;
                case "N": case "NO": case "FALSE": case "F": case "": return false;
            }
            decimal d;
            if (decimal.TryParse(s, NumberStyles.Any, CultureInfo.InvariantCulture, out d))
                return d != 0;
            throw new FormatException("'" + s + "' is not a boolean value.");
        }

        public bool GetBooleanSafe()
        {
            try { return !IsNull && GetBoolean(); }
            catch (FormatException) { return false; }
        }

        /// <summary>A "Y"/"N" indicator column as a bool.</summary>
        public bool GetIndicator()
        {
            return GetBoolean();
        }

        public bool GetIndicatorSafe()
        {
            return GetBooleanSafe();
        }

        /// <summary>The value as an indicator's text: "Y" where it reads as true, else "N".</summary>
        public string GetBooleanString()
        {
            return GetBooleanSafe() ? "Y" : "N";
        }

        /// <summary>A database uniqueidentifier as its text (callers do new Guid(...) or compare text).</summary>
        public string GetGuid()
        {
            return GetSysGuid().ToString();
        }

        /// <summary>A database uniqueidentifier as a Guid.</summary>
        public Guid GetSysGuid()
        {
            if (IsNull)
                throw new FormatException("The value is null.");
            return Value is Guid ? (Guid)Value : new Guid(Value.ToString().Trim());
        }

        public Guid GetSysGuidSafe()
        {
            return IsGUID ? GetSysGuid() : Guid.Empty;
        }

        public Guid? GetNullableSysGuidSafe()
        {
            return IsGUID ? GetSysGuid() : (Guid?)null;
        }

        /// <summary>
        /// The value as a date: a DateTime, an HL7 date (yyyy[MM[dd[HH[mm[ss[.ffff]]]]]][+/-zzzz]) or any text
        /// DateTime.Parse reads. Empty text, zero dates and other text throw FormatException.
        /// </summary>
        public DateTime GetDateTime()
        {
            if (Value is DateTime)
                return (DateTime)Value;
            string s = IsNull ? string.Empty : Value.ToString().Trim();
            Match m = s_Hl7Date.Match(s);
            if (m.Success)
            {
                try
                {
                    DateTime d = new DateTime(int.Parse(m.Groups[1].Value), Part(m, 2, 1), Part(m, 3, 1), Part(m, 4, 0), Part(m, 5, 0), Part(m, 6, 0));
                    if (m.Groups[7].Success)
                        d = d.AddMilliseconds(double.Parse("0." + m.Groups[7].Value, CultureInfo.InvariantCulture) * 1000);
                    return d;
                }
                catch (ArgumentOutOfRangeException)
                {
                    throw new FormatException("'" + s + "' is not a valid date.");
                }
            }
            return DateTime.Parse(s, CultureInfo.CurrentCulture);
        }

        private static int Part(Match m, int group, int dflt)
        {
            return m.Groups[group].Success ? int.Parse(m.Groups[group].Value, CultureInfo.InvariantCulture) : dflt;
        }

        public DateTime GetDateTimeSafe()
        {
            try { return GetDateTime(); }
            catch (FormatException) { return DateTime.MinValue; }
        }

        /// <summary>The date, or null where there is none or it does not read as a date.</summary>
        public DateTime? GetNullableDateTimeSafe()
        {
            DateTime d = GetDateTimeSafe();
            return d == DateTime.MinValue ? (DateTime?)null : d;
        }

        /// <summary>The date as yyyyMMdd, or an empty string when there is none.</summary>
        public string GetDateInyyyyMMdd()
        {
            DateTime d = GetDateTimeSafe();
            return d == DateTime.MinValue ? string.Empty : d.ToString("yyyyMMdd", CultureInfo.InvariantCulture);
        }
    }
}
