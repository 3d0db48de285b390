using System;

namespace Dorrezo.Sdk.Common
{
    /// <summary>
    /// Object holding a date, a date and time or a time.
    /// </summary>
    [Serializable]
    public sealed class PartialDateTime : IComparable<PartialDateTime> 
    {
        /// <summary>
        /// Date and time start out as empty parts rather than null, so a new instance can be filled
        /// in field by field.
        /// </summary>
        private PartialDate _Date = new PartialDate();
        private PartialTime _Time = new PartialTime();
        /// <summary>
        /// A null timezone means the zone is unknown; it is not the same as UTC.
        /// </summary>
        private BasicTimeZone _Timezone = null;

        /// <summary>
        /// Constructor.
        /// </summary>
        public PartialDateTime()
        {
        }

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="year"></param>
        public PartialDateTime(int year)
        {
            _Date = new PartialDate(year);
        }

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="year"></param>
        /// <param name="month"></param>
        public PartialDateTime(int year, int month)
        {
            _Date = new PartialDate(year, month);
        }

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="year"></param>
        /// <param name="month"></param>
        /// <param name="day"></param>
        public PartialDateTime(int year, int month, int day)
        {
            _Date = new PartialDate(year, month, day);
        }

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="year"></param>
        /// <param name="month"></param>
        /// <param name="day"></param>
        /// <param name="hour"></param>
        public PartialDateTime(int year, int month, int day, int hour)
        {
            _Date = new PartialDate(year, month, day);
            _Time = new PartialTime(hour);
        }

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="year"></param>
        /// <param name="month"></param>
        /// <param name="day"></param>
        /// <param name="hour"></param>
        /// <param name="tz">Timezone. Can be null.</param>
        public PartialDateTime(int year, int month, int day, int hour, BasicTimeZone tz)
        {
            _Date = new PartialDate(year, month, day);
            _Time = new PartialTime(hour);
            _Timezone = tz;
        }

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="year"></param>
        /// <param name="month"></param>
        /// <param name="day"></param>
        /// <param name="hour"></param>
        /// <param name="min"></param>
        /// <returns></returns>
        public PartialDateTime(int year, int month, int day, int hour, int min)
        {
            _Date = new PartialDate(year, month, day);
            _Time = new PartialTime(hour, min);
        }

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="year"></param>
        /// <param name="month"></param>
        /// <param name="day"></param>
        /// <param name="hour"></param>
        /// <param name="min"></param>
        /// <param name="tz">Timezone. Can be null.</param>
        /// <returns></returns>
        public PartialDateTime(int year, int month, int day, int hour, int min, BasicTimeZone tz)
        {
            _Date = new PartialDate(year, month, day);
            _Time = new PartialTime(hour, min);
            _Timezone = tz;
        }

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="year"></param>
        /// <param name="month"></param>
        /// <param name="day"></param>
        /// <param name="hour"></param>
        /// <param name="min"></param>
        /// <param name="sec"></param>
        /// <returns></returns>
        public PartialDateTime(int year, int month, int day, int hour, int min, int sec)
        {
            _Date = new PartialDate(year, month, day);
            _Time = new PartialTime(hour, min, sec);
        }

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="year"></param>
        /// <param name="month"></param>
        /// <param name="day"></param>
        /// <param name="hour"></param>
        /// <param name="min"></param>
        /// <param name="sec"></param>
        /// <param name="tz">Timezone. Can be null.</param>
        /// <returns></returns>
        public PartialDateTime(int year, int month, int day, int hour, int min, int sec, BasicTimeZone tz)
        {
            _Date = new PartialDate(year, month, day);
            _Time = new PartialTime(hour, min, sec);
            _Timezone = tz;
        }

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="year"></param>
        /// <param name="month"></param>
        /// <param name="day"></param>
        /// <param name="hour"></param>
        /// <param name="min"></param>
        /// <param name="sec"></param>
        /// <param name="ms"></param>
        /// <returns></returns>
        public PartialDateTime(int year, int month, int day, int hour, int min, int sec, int ms)
        {
            _Date = new PartialDate(year, month, day);
            _Time = new PartialTime(hour, min, sec, ms);
        }

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="year"></param>
        /// <param name="month"></param>
        /// <param name="day"></param>
        /// <param name="hour"></param>
        /// <param name="min"></param>
        /// <param name="sec"></param>
        /// <param name="ms"></param>
        /// <param name="tz">Timezone. Can be null.</param>
        /// <returns></returns>
        public PartialDateTime(int year, int month, int day, int hour, int min, int sec, int ms, BasicTimeZone tz)
        {
            _Date = new PartialDate(year, month, day);
            _Time = new PartialTime(hour, min, sec, ms);
            _Timezone = tz;
        }

        /// <summary>
        /// Creates a new instance based on a specified <see cref="DateTime"/>
        /// instance with its <see cref="TimeZone"/> set to Current Local Time Zone or
        /// Utc depending on the <see cref="DateTimeKind"/>
        /// </summary>
        /// <param name="dt"></param>
        public PartialDateTime(DateTime dt)
            : this(dt.Year, dt.Month, dt.Day, dt.Hour, dt.Minute, dt.Second, dt.Millisecond)
        {
            // Local maps to the current zone and Utc to UTC; Unspecified leaves the zone null and
            // does not assume one.
            BasicTimeZone tz = null;
            switch (dt.Kind)
            {
                case DateTimeKind.Local:
                    tz = BasicTimeZone.Current;
                    break;
                case DateTimeKind.Utc:
                    tz = BasicTimeZone.Utc;
                    break;
                case DateTimeKind.Unspecified:
                    tz = null;
                    break;
            }

            this.TimeZone = tz;
        }

        /// <summary>
        /// The date part of this PartialDateTime.
        /// </summary>
        public PartialDate Date
        {
            get
            {
                return _Date;
            }
        }

        /// <summary>
        /// TimeZone. 
        /// </summary>
        public BasicTimeZone TimeZone
        {
            get
            {
                return _Timezone;
            }
            set
            {
                _Timezone = value;
            }
        }

        /// <summary>
        /// Day of month (1-31).
        /// </summary>
        public int? Day
        {
            get
            {
                return Date.Day;
            }
            set
            {
                // Writes go through to the shared PartialDate instance, so they change this object
                // in place.
                Date.Day = value;
            }
        }

        /// <summary>
        /// Month (1-12).
        /// </summary>
        public int? Month
        {
            get
            {
                return Date.Month;
            }
            set
            {
                Date.Month = value;
            }
        }

        /// <summary>
        /// Year (1-9999).
        /// </summary>
        public int Year
        {
            get
            {
                return Date.Year;
            }
            set
            {
                Date.Year = value;
            }
        }

        #region Time Part
        /// <summary>
        /// Hour: 0-23.
        /// </summary>
        public int? Hour
        {
            get
            {
                return _Time.Hour;
            }
            set
            {
                _Time.Hour = value;
            }
        }

        /// <summary>
        /// Minute: 0-59.
        /// </summary>
        public int? Minute
        {
            get
            {
                return _Time.Minute;
            }
            set
            {
                _Time.Minute = value;
            }
        }

        /// <summary>
        /// Second: 0-59.
        /// </summary>
        public int? Second
        {
            get
            {
                return _Time.Second;
            }
            set
            {
                _Time.Second = value;
            }
        }

        /// <summary>
        /// Millisecond: 0-999.
        /// </summary>
        public int? Millisecond
        {
            get
            {
                return _Time.Millisecond;
            }
            set
            {
                _Time.Millisecond = value;
            }
        }

        /// <summary>
        /// Total time fraction: 0 - 1.
        /// </summary>
        public double? Fraction
        {
            get
            {
                return _Time.Fraction;
            }
            set
            {
                _Time.Fraction = value;
            }
        }
        #endregion

        /// <summary>
        /// Converts instance to human readable String.
        /// </summary>
        /// <returns></returns>
        public override string ToString()
        {
            // Parts that are null are left out; the timezone is appended right after the time with
            // no separator.
            return (Date != null ? Date + " " : "") + 
                (_Time != null ? _Time + "" : "") + 
                (TimeZone != null ? TimeZone.ToString() : "");
        }

        /// <summary>
        /// Converts the current instance to a DateTime object.
        /// </summary>
        /// <exception cref="FormatException">If the date contains no day or is otherwise not very complete.</exception>
        public DateTime ToDateTime()
        {
            // Tries the fullest form first: down to milliseconds, then down to seconds, then the
            // date with whatever time parts are set; the timezone is never applied, so the result
            // has Unspecified kind.
            if (Date != null && Date.Month != null &&
                Date.Day != null && _Time != null &&
                _Time.Minute != null && _Time.Second != null &&
                _Time.Millisecond != null)
            {

            // Hour is read with .Value without being checked first, so a minute set while the hour
            // is missing throws InvalidOperationException, not FormatException.
            return new DateTime(this.Date.Year
                , this.Date.Month.Value
                , this.Date.Day.Value
                , _Time.Hour.Value
                , _Time.Minute.Value
                , _Time.Second.Value
                , _Time.Millisecond.Value);
            }
            else if (Date != null && Date.Month != null &&
               Date.Day != null && _Time != null &&
               _Time.Minute != null && _Time.Second != null)
            {
                return new DateTime(this.Date.Year
                , this.Date.Month.Value
                , this.Date.Day.Value
                , _Time.Hour.Value
                , _Time.Minute.Value
                , _Time.Second.Value);
            }
            else if (Date != null && Date.Month != null &&
                Date.Day != null)
            {
                // Missing time parts count as zero; for example 2020-05-07 with only the hour 14
                // set gives 2020-05-07 14:00.
                return new DateTime(this.Date.Year
                , this.Date.Month.Value
                , this.Date.Day.Value
                , _Time != null ? _Time.Hour ?? 0 : 0
                , _Time != null ? _Time.Minute ?? 0 : 0
                , _Time != null ? _Time.Second ?? 0 : 0);
            }
            else
            {
                // Reached when month or day is missing, as with a year-only value.
                throw new System.FormatException(Dorrezo.Sdk.Runtime.SR.Common_PartialDateTime_IncompleteDateForConverting);
            }
        }

        /// <summary>
        /// Equals.
        /// </summary>
        /// <param name="obj"></param>
        /// <returns></returns>
        override public bool Equals(object obj)
        {
            if (obj == this)
            {
                return true;
            }
            PartialDateTime d = obj as PartialDateTime;

            if (d == null)
            {
                return false;
            }

            // Equality is value equality through CompareTo, which ignores the timezone, so 10:00
            // UTC and 10:00 local count as equal.
            return this.CompareTo(d) == 0;
        }

        /// <summary>
        /// Hash code.
        /// </summary>
        /// <returns></returns>
        override public int GetHashCode()
        {
            // Uses only the year, which equal instances always share, so the hash agrees with Equals.
            return this.Year.GetHashCode();
        }

        #region IComparable<PartialDateTime> Members

        /// <summary>
        /// Compare this to an other.
        /// </summary>
        /// <returns>-1 if the other is greater, 1 if the this dt is greater, 0 if they are equal.</returns>
        public int CompareTo(PartialDateTime other)
        {
            // A null always sorts before any instance.
            if (other == null)
            {
                return 1;
            }

            // The date decides first; the time is compared only when the dates are equal.
            int dateCompare = this.Date.CompareTo(other.Date);
            if (dateCompare != 0)
            {
                return dateCompare;
            }

            return this._Time.CompareTo(other._Time);
        }

        #endregion
    }
}
