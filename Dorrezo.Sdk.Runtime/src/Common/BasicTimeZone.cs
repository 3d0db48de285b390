using System;
using System.Globalization;

namespace Dorrezo.Sdk.Common
{
    /// <summary> 
    /// Serialiable control repobject for TimeZone info, used for the internal DateTime handling 
    /// </summary>
    [Serializable]
    public sealed class BasicTimeZone
    {
        /// <summary>
        /// Sign applies to all components: a negative offset has negative hours and minutes.
        /// </summary>
        private TimeSpan _Offset;

        /// <summary> 
        /// Default constructor of the class (initializes the class to UTC) 
        /// </summary>
        public BasicTimeZone()
        {
            _Offset = new TimeSpan(0);
        }

        /// <summary> 
        /// This constructor allows creating of values to represent a TimeZone 
        /// </summary>
        /// <param name="offset">TimeSpan representing the offset from the UTC TimeZone in 
        /// 00:00 format</param> 
        public BasicTimeZone(TimeSpan offset)
        {
            _Offset = offset;
        }

        /// <summary> 
        /// This constructor allows creating of values to represent a TimeZone 
        /// </summary>
        /// <param name="offsetHour">offset hours from the UTC TimeZone</param>
        /// <param name="offsetMin">offset minutes from the UTC TimeZone</param>
        public BasicTimeZone(int offsetHour, int offsetMin)
        {
            // Hours and minutes are normalised by TimeSpan, e.g. (5, 90) gives +06:30.
            _Offset = new TimeSpan(offsetHour, offsetMin, 0);
        }

        /// <summary> 
        /// Add snapping offset to an existing TimeZone value 
        /// </summary>
        /// <param name="hour">offset hours from the UTC TimeZone</param>
        /// <param name="min">offset minutes from the UTC TimeZone</param>
        /// <returns>snapped time zone</returns>
        public BasicTimeZone WithOffset(int hour, int min)
        {
            // Only hours and minutes of the current offset are kept; any seconds are dropped.
            // Example: +05:30 WithOffset(1, 45) gives +07:15.
            return new BasicTimeZone(new TimeSpan(_Offset.Hours + hour,
                    _Offset.Minutes + min, 0));
        }

        /// <summary>
        /// Total offset from the UTC TimeZone in milliseconds with negattive values for backward offsets
        /// </summary>
        public double TotalOffsetMillis
        {
            get
            {
                return _Offset.TotalMilliseconds;
            }
        }

        /// <summary>
        /// Offset hour from the UTC TimeZone with negattive values for backward offsets
        /// </summary>
        public int OffsetHour
        {
            get
            {
                return _Offset.Hours;
            }
        }

        /// <summary> 
        /// Offset minute from the UTC TimeZone with negative values for backward offsets
        /// </summary> 
        public int OffsetMinute
        {
            get
            {
                return _Offset.Minutes;
            }
        }

        /// <summary> 
        /// Returns the offset in the format +HH:MM or -HH:MM
        /// </summary> 
        /// <returns>offset plus sign, "UTC" for zero offset</returns>
        public override string ToString()
        {
            // Example: -3.5 hours prints "-03:30"; zero prints "UTC" rather than "+00:00".
            return (_Offset.TotalMilliseconds != 0 ?
                (_Offset.TotalMilliseconds < 0 ? "-" : "+")
                        + Math.Abs(_Offset.Hours).ToString("00", CultureInfo.InvariantCulture)
                        + ":"
                        + Math.Abs(_Offset.Minutes).ToString("00", CultureInfo.InvariantCulture)
                : "UTC"); // Don't return GMT+00:00
        }

        /// <summary>
        /// Static property to get a BasicTimeZonte UTC
        /// </summary> 
        public static BasicTimeZone Utc
        {
            get
            {
                return new BasicTimeZone(new TimeSpan(0));
            }
        }

        /// <summary>
        /// Static property to get a BasicTimeZone for the current .NET TimeZone
        /// </summary> 
        public static BasicTimeZone Current
        {
            get
            {
                TimeZone localZone = TimeZone.CurrentTimeZone;
                // Offset is taken for the current moment, so it reflects daylight saving at the
                // time of the call.
                return new BasicTimeZone(localZone.GetUtcOffset(DateTime.Now));
            }
        }

    }
}
