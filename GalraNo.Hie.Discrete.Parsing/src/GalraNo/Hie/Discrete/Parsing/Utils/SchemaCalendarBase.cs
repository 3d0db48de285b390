namespace GalraNo.Hie.Discrete.Parsing.Utils
{
    using System;
    using System.Globalization;

    //
    //************************************************
    //* Base class of the date, time and dateTime schema types
    //************************************************
    //

    public abstract class SchemaCalendarBase : ISchemaTypeCalendar
    {
        /// <summary>
        /// Whether the lexical value carried a timezone: none, "Z", or a +hh:mm / -hh:mm offset.
        /// </summary>
        public enum ETZ
        {
            Missing,
            UTC,
            Offset
        }

        #region constructors ...
        /// <summary>
        /// A new instance is empty but not null.
        /// </summary>
        protected SchemaCalendarBase()
        {
            isEmpty = true;
            isNull = false;
        }

        protected SchemaCalendarBase(SchemaCalendarBase obj)
        {
            myValue = obj.myValue;
            eTZ = obj.eTZ;
            offsetTZ = obj.offsetTZ;
            isEmpty = obj.isEmpty;
            isNull = obj.isNull;
        }

        protected SchemaCalendarBase(DateTime newvalue)
        {
            myValue = newvalue;
            eTZ = ETZ.Missing;
            offsetTZ = 0;
            isEmpty = false;
            isNull = false;
        }
        #endregion

        #region properties ...
        public DateTime Value
        {
            get { return myValue; }
            set
            {
                myValue = value;
                isEmpty = false;
                isNull = false;
            }
        }

        public ETZ HasTimezone
        {
            get { return eTZ; }
        }

        /// <summary>
        /// The offset from UTC in minutes; meaningful only when HasTimezone is Offset.
        /// </summary>
        public int TimezoneOffset
        {
            get { return offsetTZ; }
        }
        #endregion

        #region methods ...
        public abstract object Clone();
        public abstract ECalendarTypes CalendarType();
        public abstract SchemaDateTime DateTimeValue();
        public abstract SchemaDate DateValue();
        public abstract SchemaTime TimeValue();

        /// <summary>
        /// Orders by the instant in UTC when a timezone is known, by the clock value otherwise.
        /// </summary>
        public int CompareTo(object obj)
        {
            SchemaCalendarBase other = (SchemaCalendarBase)obj;
            return NormalizedValue().CompareTo(other.NormalizedValue());
        }

        public bool BoolValue()
        {
            return !isEmpty;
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
            return NormalizedValue().GetHashCode();
        }

        public override bool Equals(object obj)
        {
            if (!(obj is SchemaCalendarBase)) return false;
            return CompareTo(obj) == 0;
        }
        #endregion

        #region protected methods ...
        protected void Reset()
        {
            myValue = new DateTime();
            eTZ = ETZ.Missing;
            offsetTZ = 0;
        }

        private DateTime NormalizedValue()
        {
            if (eTZ == ETZ.Offset)
                return myValue.AddMinutes(-offsetTZ);
            return myValue;
        }

        /// <summary>
        /// Splits a trailing timezone ("Z", "+hh:mm" or "-hh:mm") off s and stores it; returns the
        /// rest. A '-' is taken as a timezone sign only after position 7 for dates (yyyy-mm-dd-hh:mm)
        /// and anywhere for times.
        /// </summary>
        private string ParseTimezone(string s, int minSignPos)
        {
            if (s.EndsWith("Z"))
            {
                eTZ = ETZ.UTC;
                offsetTZ = 0;
                return s.Substring(0, s.Length - 1);
            }
            int pos = s.Length - 6;
            if (pos >= minSignPos && (s[pos] == '+' || s[pos] == '-') && s[pos + 3] == ':')
            {
                int hours = int.Parse(s.Substring(pos + 1, 2), NumberStyles.None, CultureInfo.InvariantCulture);
                int minutes = int.Parse(s.Substring(pos + 4, 2), NumberStyles.None, CultureInfo.InvariantCulture);
                offsetTZ = hours * 60 + minutes;
                if (s[pos] == '-') offsetTZ = -offsetTZ;
                eTZ = ETZ.Offset;
                return s.Substring(0, pos);
            }
            eTZ = ETZ.Missing;
            offsetTZ = 0;
            return s;
        }

        /// <summary>
        /// Reads yyyy-mm-dd with an optional timezone into the date part of the value; the time of
        /// day becomes midnight. Throws FormatException on anything else.
        /// </summary>
        protected void ParseDate(string s)
        {
            string rest = ParseTimezone(s.Trim(), 10);
            if (rest.Length != 10 || rest[4] != '-' || rest[7] != '-')
                throw new FormatException(s + " is not a date");
            int year = int.Parse(rest.Substring(0, 4), NumberStyles.None, CultureInfo.InvariantCulture);
            int month = int.Parse(rest.Substring(5, 2), NumberStyles.None, CultureInfo.InvariantCulture);
            int day = int.Parse(rest.Substring(8, 2), NumberStyles.None, CultureInfo.InvariantCulture);
            try
            {
                myValue = new DateTime(year, month, day);
            }
            catch (ArgumentOutOfRangeException)
            {
                throw new FormatException(s + " is not a date");
            }
        }

        /// <summary>
        /// Reads hh:mm:ss with optional fraction and timezone into the time of day, keeping the
        /// date part. Throws FormatException on anything else.
        /// </summary>
        protected void ParseTime(string s)
        {
            string rest = ParseTimezone(s.Trim(), 0);
            if (rest.Length < 8 || rest[2] != ':' || rest[5] != ':')
                throw new FormatException(s + " is not a time");
            int hour = int.Parse(rest.Substring(0, 2), NumberStyles.None, CultureInfo.InvariantCulture);
            int minute = int.Parse(rest.Substring(3, 2), NumberStyles.None, CultureInfo.InvariantCulture);
            int second = int.Parse(rest.Substring(6, 2), NumberStyles.None, CultureInfo.InvariantCulture);
            double partSecond = 0;
            if (rest.Length > 8)
            {
                if (rest[8] != '.' || rest.Length == 9)
                    throw new FormatException(s + " is not a time");
                partSecond = double.Parse("0" + rest.Substring(8), NumberStyles.AllowDecimalPoint, CultureInfo.InvariantCulture);
            }
            if (hour > 23 || minute > 59 || second > 59)
                throw new FormatException(s + " is not a time");
            myValue = new DateTime(myValue.Year, myValue.Month, myValue.Day, hour, minute, second, (int)(partSecond * 1000));
        }

        private string ToTimezoneString()
        {
            if (eTZ == ETZ.UTC) return "Z";
            if (eTZ == ETZ.Offset)
            {
                int offset = Math.Abs(offsetTZ);
                return string.Format(CultureInfo.InvariantCulture, "{0}{1:00}:{2:00}", offsetTZ < 0 ? "-" : "+", offset / 60, offset % 60);
            }
            return "";
        }

        /// <summary>
        /// yyyy-mm-dd; the timezone is left to the caller that ends the lexical value.
        /// </summary>
        protected string ToDateString()
        {
            return myValue.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// hh:mm:ss, the fraction only when not zero, then the timezone.
        /// </summary>
        protected string ToTimeString()
        {
            string s = myValue.ToString("HH:mm:ss", CultureInfo.InvariantCulture);
            if (myValue.Millisecond != 0)
                s += (myValue.Millisecond / 1000.0).ToString(".###", CultureInfo.InvariantCulture);
            return s + ToTimezoneString();
        }

        /// <summary>
        /// The date with its timezone, for a value of type date.
        /// </summary>
        protected string ToDateStringWithTimezone()
        {
            return ToDateString() + ToTimezoneString();
        }
        #endregion

        #region protected members ...
        protected DateTime myValue;
        protected ETZ eTZ = ETZ.Missing;
        protected int offsetTZ;
        protected bool isEmpty;
        protected bool isNull;
        #endregion
    }
}
