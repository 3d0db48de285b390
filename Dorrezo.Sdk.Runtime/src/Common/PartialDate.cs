using System;
using System.Globalization;
using System.Xml.Serialization;

namespace Dorrezo.Sdk.Common
{
    /// <summary>
    /// Partially known date with fields: year, month, day.
    /// </summary>
    [Serializable]
    public sealed class PartialDate : IComparable<PartialDate>
    {
        /// <summary>
        /// Default constructor which sets the year to the current year.
        /// </summary>
        public PartialDate()
        {
            // The parameterless form takes the current local year, so a deserialized value keeps
            // that year unless Year is set afterward.
            this.Year = DateTime.Now.Year;
        }

        /// <summary>
        /// Initializes the class with a <see cref="DateTime"/> instance.
        /// </summary>
        /// <param name="dt">A <see cref="DateTime"/> instance which is used to set the year, month and day.</param>
        public PartialDate(DateTime dt) : this(dt.Year, dt.Month, dt.Day)
        {
        }

        /// <summary>
        /// Initializes the class with only a year.
        /// </summary>
        /// <param name="year">Year</param>
        public PartialDate(int year)
        {
            this.Year = year;
        }

        /// <summary>
        /// Initializes the class with a year and a month.
        /// </summary>
        /// <param name="year">Year</param>
        /// <param name="month">Month</param>
        public PartialDate(int year, int month)
        {
            this.Month = month;
            this.Year = year;
        }

        /// <summary>
        /// Initializes the class with year, month and day.
        /// </summary>
        /// <param name="year">Year</param>
        /// <param name="month">Month</param>
        /// <param name="day">Day</param>
        public PartialDate(int year, int month, int day)
        {
            // Day is set before Month and Year, so an out-of-range day throws before the others
            // are checked.
            this.Day = day;
            this.Month = month;
            this.Year = year;
        }

        private int? _Day;
        private int? _Month;
        private int _Year;

        /// <summary>
        /// Day of the month. 
        /// Valid values: 1 - 31.
        /// Valid values are not checked considering Month and Year.
        /// </summary>
        /// <value>Day</value>
        public int? Day
        {
            get
            {
                return this._Day;
            }
            set
            {
                // The day is checked only against 1..31, so 31.02.2001 is accepted.
                if (value != null && (value < 1 || value > 31))
                {
                    throw new ArgumentOutOfRangeException("value");
                }
                this._Day = value;
            }
        }

        /// <summary>
        /// Month.
        /// Valid values: 1 - 12.
        /// </summary>
        /// <value>Month</value>
        public int? Month
        {
            get
            {
                return this._Month;
            }
            set
            {
                if (value != null && (value < 1 || value > 12))
                {
                    throw new ArgumentOutOfRangeException("value");
                }
                this._Month = value;
            }
        }

        /// <summary>
        /// Year.
        /// Valid values: 1 - 9999
        /// </summary>
        /// <value>Year</value>
        public int Year
        {
            get
            {
                return this._Year;
            }
            set
            {
                if (value < 1 || value > 9999)
                {
                    throw new ArgumentOutOfRangeException("value");
                }
                this._Year = value;
            }
        }

        #region Overrides

        /// <summary>
        /// Converts the value of this instance to its equivalent string representation.
        /// </summary>
        /// <returns>A string instance containing the date with the following format: [DD.][MM.]YYYY</returns>
        public override string ToString()
        {
            // Example: day 5, month 3, year 2001 gives "05.03.2001"; with only year 2001 it gives
            // "2001". The year is not zero-padded.
            return (this._Day == null ? "" : this._Day.Value.ToString("00", System.Globalization.CultureInfo.InvariantCulture) + ".") +
                   (this._Month == null ? "" : this._Month.Value.ToString("00", System.Globalization.CultureInfo.InvariantCulture) + ".") +
                    this._Year;
        }

        /// <summary>
        /// Determines whether the specified <see cref="T:System.Object"></see> is equal to the current <see cref="T:System.Object"></see>.
        /// </summary>
        /// <param name="obj">Object</param>
        /// <returns>True, if the specified <see cref="T:System.Object"></see> is equal to the current <see cref="T:System.Object"></see>; otherwise, false.</returns>
        public override bool Equals(object obj)
        {
            if (obj == this)
                return true;

            PartialDate pdt = obj as PartialDate;
            if (pdt != null)
                return this.CompareTo(pdt) == 0;

            // Any non-PartialDate falls back to reference equality, which is already false after
            // the first check.
            return base.Equals(obj);
        }

        /// <summary>
        /// Serves as a hash function for a particular type.
        /// </summary>
        /// <returns>A hash code for the current <see cref="T:System.Object"></see>.</returns>
        public override int GetHashCode()
        {
            // The day is left out of the hash, so dates that differ only by day collide; equal
            // dates still hash the same. Example: 2001 and month 3 give 2001 ^ (3 << 16).
            return this._Year.GetHashCode() ^ (this._Month.GetHashCode() << 16);
        }

        #endregion

        /// <summary>
        /// Compares two instances of type PartialDate
        /// </summary>
        /// <param name="other">Another instance which gets compared.</param>
        /// <returns>(-1) iff this PartialDatetime is less than other, 0 iff this PartialDate equals other, (+1) otherwise.</returns>
        public int CompareTo(PartialDate other)
        {
            // A null sorts before every instance.
            if (other == null)
            {
                return 1;
            }

            int value = this._Year.CompareTo(other.Year);

            if (value != 0)
            {
                return value;
            }

            // A missing field sorts before a present one at the same level: 2001 < 03.2001 <
            // 01.03.2001. Day is compared only once year and month are equal.
            if (this._Month == null && other._Month == null)
            {
                return 0;
            }
            else if (this._Month != null && other._Month == null)
            {
                return 1;
            }
            else if (this._Month == null && other._Month != null)
            {
                return -1;
            }
            else
            {

                value = this._Month.Value.CompareTo(other._Month.Value);

                if (value != 0)
                {
                    return value;
                }
            }

            if (this._Day == null && other._Day == null)
            {
                return 0;
            }
            else if (this._Day != null && other._Day == null)
            {
                return 1;
            }
            else if (this._Day == null && other._Day != null)
            {
                return -1;
            }

            return this._Day.Value.CompareTo(other._Day.Value);
        }
    }
}
