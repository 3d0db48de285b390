/*
 * Represents an XMP date and time as nine optional integer components, from year down to a zone
 * offset in hours and minutes, where a null component means it is absent. Each property setter
 * checks its range and passes a bad value to ImGearException.ThrowError before assigning. Parse
 * reads text laid out as YYYY-MM-DDThh:mm:ss.fff±hh:mm from left to right, stopping where the text
 * ends, and SetValueFromString copies its result through the setters. ToString writes the same
 * layout back and stops at the first null component, while the DateTime constructor and
 * GetDateTime convert to and from .NET DateTime values.
 */
using System;
using ImageGear.Core;

namespace ImageGear.Formats.XMP
{
    /// <summary>
    /// Represents a date and time.
    /// </summary>
    public class ImGearXMPDate : ImGearXMPValue
    {
        /// <summary>
        /// Every component is nullable; because ToString stops at the first null one from year
        /// down, a later component is not written if an earlier one is missing.
        /// </summary>
        private ImGearXMPInteger year;
        private ImGearXMPInteger month;
        private ImGearXMPInteger day;
        private ImGearXMPInteger hour;
        private ImGearXMPInteger minute;
        private ImGearXMPInteger second;
        private ImGearXMPInteger fraction;
        private ImGearXMPInteger zoneOffsetHour;
        private ImGearXMPInteger zoneOffsetMinute;

        /// <summary>
        /// Constructor.
        /// </summary>
        public ImGearXMPDate()
        {
            // All components start null, which lets Parse set only those the text contains.
            year = null;
            month = null;
            day = null;
            hour = null;
            minute = null;
            second = null;
            fraction = null;
            zoneOffsetHour = null;
            zoneOffsetMinute = null;
        }

        internal override void SetValueFromString(string value)
        {
            // Copying through the properties rather than the fields repeats each range check on
            // the parsed values.
            ImGearXMPDate parsedValue = Parse(value);
            Year = parsedValue.Year;
            Month = parsedValue.Month;
            Day = parsedValue.Day;
            Hour = parsedValue.Hour;
            Minute = parsedValue.Minute;
            Second = parsedValue.Second;
            Fraction = parsedValue.Fraction;
            ZoneOffsetHour = parsedValue.ZoneOffsetHour;
            ZoneOffsetMinute = parsedValue.ZoneOffsetMinute;
        }

        /// <summary>
        /// Constructor based on .NET DateTime structure. 
        /// </summary>
        /// <param name="dateTime">Date and time value.</param>
        public ImGearXMPDate(DateTime dateTime)
        {
            // Milliseconds are stored as Fraction, which ToString writes with three digits, so
            // 14:05:09.250 comes back as "14:05:09.250".
            Year = new ImGearXMPInteger(dateTime.Year);
            Month = new ImGearXMPInteger(dateTime.Month);
            Day = new ImGearXMPInteger(dateTime.Day);
            Hour = new ImGearXMPInteger(dateTime.Hour);
            Minute = new ImGearXMPInteger(dateTime.Minute);
            Second = new ImGearXMPInteger(dateTime.Second);
            Fraction = new ImGearXMPInteger(dateTime.Millisecond);
            // Only Local kinds get an offset; Utc and Unspecified values leave both zone
            // components null, so ToString writes no zone.
            if (dateTime.Kind == DateTimeKind.Local)
            {
                // GetUtcOffset gives the offset in effect at dateTime itself, so a date inside
                // daylight saving time gets the summer offset.
                TimeZone tz = TimeZone.CurrentTimeZone;
                TimeSpan utcOffset = tz.GetUtcOffset(dateTime);
                ZoneOffsetHour = new ImGearXMPInteger(utcOffset.Hours);
                // Hours keep the sign and minutes are stored as a magnitude to fit
                // ZoneOffsetMinute's 0 to 59 range; an offset of -5:30 gives hour -5 and minute
                // 30.
                ZoneOffsetMinute = new ImGearXMPInteger(Math.Abs(utcOffset.Minutes));
            }
            else
            {
                ZoneOffsetHour = null;
                ZoneOffsetMinute = null;
            }
        }

        /// <summary>
        /// Returns a string representation of the value, with one or more fields omitted.
        /// </summary>
        /// <returns><c>String</c> containing a date and time.</returns>
        public override String ToString()
        {
            // Builds text in the form YYYY-MM-DDThh:mm:ss.f±hh:mm, stopping at the first missing
            // component. If Year is null, the result is null. For example, year 2009, month 3, day
            // 7, 14:05:09, Fraction 250, offset +2:00 gives "2009-03-07T14:05:09.250+02:00".
            String date = null;
            if (Year != null)
            {
                date = string.Format("{0:0000}", Year.Value);
                if (Month != null)
                {
                    date += "-" + string.Format("{0:00}", Month.Value);
                    if (Day != null)
                    {
                        date += "-" + string.Format("{0:00}", Day.Value);
                        if (Hour != null)
                        {
                            date += "T" + string.Format("{0:00}", Hour.Value);
                            if (Minute != null)
                            {
                                date += ":" + string.Format("{0:00}", Minute.Value);
                                if (Second != null)
                                {
                                    date += ":" + string.Format("{0:00}", Second.Value);
                                    if (Fraction != null)
                                    {
                                        // The fraction is milliseconds, written with at least
                                        // three digits, so Fraction 45 gives ".045".
                                        date += "." + string.Format("{0:000}", Fraction.Value);
                                    }
                                    if (ZoneOffsetHour != null)
                                    {
                                        // The sign is taken from the hour alone, matching how the
                                        // minute is stored unsigned; hour -5 with minute 30 is
                                        // written "-05:30".
                                        string sign = ZoneOffsetHour.Value < 0 ? "-" : "+";
                                        date += sign + string.Format("{0:00}", Math.Abs(ZoneOffsetHour.Value));
                                        if (ZoneOffsetMinute != null)
                                        {
                                            date += ":" + string.Format("{0:00}", ZoneOffsetMinute.Value);
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }
            return date;
        }

        /// <summary>
        /// Reads fixed-width fields in order, each step taking a component's digits and then
        /// dropping them together with the separator after them. Math.Min keeps a string that ends
        /// right after a component from overrunning, leaving an empty remainder that ends the
        /// parse. For "2009-03-07T14:05" the result has year 2009, month 3, day 7, hour 14 and
        /// minute 5, with seconds, fraction and zone null. Separators before the seconds are
        /// skipped by position, not compared.
        /// </summary>
        internal static ImGearXMPDate Parse(string value)
        {
            ImGearXMPDate date = new ImGearXMPDate();
            String rest = value;
            // A null string yields null, while an empty string yields a date with every component
            // null.
            if (value == null)
            {
                return null;
            }

            if (rest.Length > 0)
            {
                // Four year digits are read and five characters are dropped, covering the '-' that
                // follows.
                date.Year = ImGearXMPInteger.FromString(rest.Substring(0, 4));
                rest = rest.Substring(Math.Min(5, rest.Length));
            }
            if (rest.Length > 0)
            {
                date.Month = ImGearXMPInteger.FromString(rest.Substring(0, 2));
                rest = rest.Substring(Math.Min(3, rest.Length));
            }
            if (rest.Length > 0)
            {
                date.Day = ImGearXMPInteger.FromString(rest.Substring(0, 2));
                rest = rest.Substring(Math.Min(3, rest.Length));
            }
            if (rest.Length > 0)
            {
                date.Hour = ImGearXMPInteger.FromString(rest.Substring(0, 2));
                rest = rest.Substring(Math.Min(3, rest.Length));
            }
            if (rest.Length > 0)
            {
                date.Minute = ImGearXMPInteger.FromString(rest.Substring(0, 2));
                // Only the two minute digits are dropped, because the next character decides what
                // follows: ':' for seconds, or a sign for the zone.
                rest = rest.Substring(Math.Min(2, rest.Length));
            }
            // Seconds are optional, so "14:05+02:00" skips straight to the zone with Second left
            // null.
            if (rest.Length > 0 && rest[0] == ':')
            {
                // The seconds digits start after the colon, hence Substring(1, 2).
                date.Second = ImGearXMPInteger.FromString(rest.Substring(1, 2));
                // Only the colon and the two seconds digits are consumed here, so a following '.'
                // or zone sign stays at the front of the remainder.
                rest = rest.Substring(Math.Min(3, rest.Length));
            }
            if (rest.Length > 0 && rest[0] == '.')
            {
                // Counts the run of digits after the point; fewer than three are padded to
                // milliseconds, so ".25" gives 250. For ".250Z", Fraction becomes 250 and "Z"
                // remains. Since no sign follows, the zone is then left unset.
                int i = 1;
                while ((i < rest.Length) && (Char.IsDigit(rest[i])))
                    ++i;
                // PadRight only lengthens, so a run of more than three digits is kept whole;
                // ".1234" gives Fraction 1234.
                date.Fraction = ImGearXMPInteger.FromString(rest.Substring(1, i - 1).PadRight(3, '0'));
                // Drops the point and the counted digits, leaving any zone text at the front.
                rest = rest.Substring(i);
            }
            string zoneSign = null;
            if (rest.Length > 0)
            {
                // Only '+' or '-' opens an offset; any other leading character, such as 'Z',
                // leaves zoneSign null and both zone components unset.
                if (rest[0] == '-' || rest[0] == '+')
                {
                    if (rest[0] == '-')
                    {
                        zoneSign = "-";
                    }
                    else
                    {
                        zoneSign = "+";
                    }
                    rest = rest.Substring(1);
                }
            }
            if (zoneSign != null)
            {
                if (rest.Length > 0)
                {
                    // The sign is put in front of the hour digits so the integer carries it:
                    // "-05:30" gives hour -5, and this step drops the digits and the colon.
                    date.ZoneOffsetHour = ImGearXMPInteger.FromString(zoneSign + rest.Substring(0, 2));
                    rest = rest.Substring(Math.Min(3, rest.Length));
                }
                if (rest.Length > 0)
                {
                    // The minute digits are read without a sign, so "-05:30" gives minute 30.
                    date.ZoneOffsetMinute = ImGearXMPInteger.FromString(rest.Substring(0, 2));
                    rest = rest.Substring(Math.Min(2, rest.Length));
                }
            }
            return date;
        }

        /// <summary>
        /// Year accepts null or 0 through 9999, the values that fit the four digits ToString
        /// writes.
        /// </summary>
        public ImGearXMPInteger Year
        {
            set
            {
                if (value != null)
                {
                    if ((value.Value < 0) || (value.Value > 9999))
                    {
                        ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);
                    }
                }
                year = value;
            }
            get
            {
                return year;
            }
        }
        /// <summary>
        /// Month accepts null or 1 through 12.
        /// </summary>
        public ImGearXMPInteger Month
        {
            set
            {
                if (value != null)
                {
                    if ((value.Value < 1) || (value.Value > 12))
                    {
                        ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);
                    }
                }
                month = value;
            }
            get
            {
                return month;
            }
        }
        /// <summary>
        /// Day accepts null or 0 through 31.
        /// </summary>
        public ImGearXMPInteger Day
        {
            set
            {
                if (value != null)
                {
                    if ((value.Value < 0) || (value.Value > 31))
                    {
                        ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);
                    }
                }
                day = value;
            }
            get
            {
                return day;
            }
        }
        /// <summary>
        /// Hour accepts null or 0 through 23.
        /// </summary>
        public ImGearXMPInteger Hour
        {
            set
            {
                if (value != null)
                {
                    if ((value.Value < 0) || (value.Value > 23))
                    {
                        ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);
                    }
                }
                hour = value;
            }
            get
            {
                return hour;
            }
        }
        /// <summary>
        /// Minute accepts null or 0 through 59.
        /// </summary>
        public ImGearXMPInteger Minute
        {
            set
            {
                if (value != null)
                {
                    if ((value.Value < 0) || (value.Value > 59))
                    {
                        ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);
                    }
                }
                minute = value;
            }
            get
            {
                return minute;
            }
        }
        /// <summary>
        /// Second accepts null or 0 through 59.
        /// </summary>
        public ImGearXMPInteger Second
        {
            set
            {
                if (value != null)
                {
                    if ((value.Value < 0) || (value.Value > 59))
                    {
                        ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);
                    }
                }
                second = value;
            }
            get
            {
                return second;
            }
        }
        /// <summary>
        /// Fraction has only a lower bound of 0; Parse stores milliseconds, so a value of 250
        /// stands for .250 seconds.
        /// </summary>
        public ImGearXMPInteger Fraction
        {
            set
            {
                if (value != null)
                {
                    if (value.Value < 0)
                    {
                        ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);
                    }
                }
                fraction = value;
            }
            get
            {
                return fraction;
            }
        }
        /// <summary>
        /// The zone hour carries the offset's sign and accepts -23 through 23.
        /// </summary>
        public ImGearXMPInteger ZoneOffsetHour
        {
            set
            {
                if (value != null)
                {
                    if ((value.Value < -23) || (value.Value > 23))
                    {
                        ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);
                    }
                }
                zoneOffsetHour = value;
            }
            get
            {
                return zoneOffsetHour;
            }
        }
        /// <summary>
        /// The zone minute is unsigned, 0 through 59, since the sign lives on ZoneOffsetHour.
        /// </summary>
        public ImGearXMPInteger ZoneOffsetMinute
        {
            set
            {
                if (value != null)
                {
                    if ((value.Value < 0) || (value.Value > 59))
                    {
                        ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);
                    }
                }
                zoneOffsetMinute = value;
            }
            get
            {
                return zoneOffsetMinute;
            }
        }
        /// <summary>
        /// Converts to a date and time.
        /// </summary>
        /// <returns>DateTime value corresponding to ImGearXMPDate.</returns>
        public DateTime GetDateTime()
        {
            // Null components become 0 before the DateTime constructor is called. Fraction and the
            // zone components are not used, so the result has whole seconds, no offset and
            // DateTimeKind.Unspecified. For example, year 2009, month 3 and day 7 with no time
            // gives 2009-03-07 00:00:00.
            int year = (Year == null) ? 0 : Year.Value;
            int month = (Month == null) ? 0 : Month.Value;
            int day = (Day == null) ? 0 : Day.Value;
            int hour = (Hour == null) ? 0 : Hour.Value;
            int minute = (Minute == null) ? 0 : Minute.Value;
            int second = (Second == null) ? 0 : Second.Value;
            return new DateTime(year, month, day, hour, minute, second);
        }
    }
}
