using System;
using System.Linq;

namespace GalraNo.Hie.Discrete.Parsing.Utils {
    /// <summary>
    /// Type wrapper for schema dateTime type
    /// </summary>
    public class SchemaDateTime : SchemaCalendarBase {
        /// <summary>
        /// Create a empty object.
        /// </summary>
        public SchemaDateTime() {
        }

        /// <summary>
        /// Copy Constructor
        /// </summary>
        /// <param name="obj">Object to be copied.</param>
        public SchemaDateTime(SchemaDateTime obj)
            : base(obj) {
        }

        public SchemaDateTime(DateTime Value)
            : base(Value) {
        }

        /// <summary>
        /// Init a new DateTime object from a specifed year, month, day, hour, minute, second, partsecond and timezone
        /// </summary>
        /// <param name="newyear">Year of the date, 1AD to ...</param>
        /// <param name="newmonth">Month of the date, 1 to 12</param>
        /// <param name="newday">Day of the date, 1 to 31</param>
        /// <param name="newhour">Hour of the date, 0 to 23</param>
        /// <param name="newminute">Minute of the date, 0 to 59</param>
        /// <param name="newsecond">Seconds of the date, 0 to 59</param>
        /// <param name="newpartsecond">Partial second of the date, 0 to .999...</param>
        /// <param name="newoffsetTZ">The timezone offset of the time in minutes, -13 * 60 to 13*60</param>
        public SchemaDateTime(int newyear, int newmonth, int newday, int newhour, int newminute, int newsecond,
            double newpartsecond, int newoffsetTZ) {
            // Fraction is truncated to whole milliseconds: 0.9996 gives 999, and a value of 1.0 or
            // more gives 1000 and throws ArgumentOutOfRangeException.
            myValue = new DateTime(newyear, newmonth, newday, newhour, newminute, newsecond,
                (Int32) (newpartsecond*1000.0d));
            // Offset is stored beside the value, not applied to it; myValue keeps the local clock
            // time given.
            eTZ = ETZ.Offset;
            offsetTZ = newoffsetTZ;
            isEmpty = false;
            isNull = false;
        }

        /// <summary>
        /// Init a new DateTime object from a specifed year, week, hour, minute, second partsecond.
        /// </summary>
        /// <param name="newyear">Year of the date, 1AD to ...</param>
        /// <param name="newweek">Week number of the date</param>
        /// <param name="newhour">Hour of the date</param>
        /// <param name="newminute">Minute of the date</param>
        /// <param name="newsecond">Seconds of the date</param>
        /// <param name="newpartsecond">Partial second of the date</param>
        public SchemaDateTime(int newyear, int newweek, int newhour, int newminute, int newsecond, double newpartsecond) {
            // Starts from 0001-01-01, so year 2020 and week 2 give 2020-01-15: weeks add 7 days
            // each from January 1, not ISO weeks.
            myValue = new DateTime();
            myValue = myValue.AddYears(newyear - 1);
            myValue = myValue.AddDays(newweek*7);
            myValue = myValue.AddHours(newhour);
            myValue = myValue.AddMinutes(newminute);
            myValue = myValue.AddSeconds(newsecond);
            // Here newpartsecond is scaled to milliseconds, like the other constructors
            // that multiply by 1000.
            myValue = myValue.AddMilliseconds(newpartsecond*1000.0d);
            eTZ = ETZ.Missing;
            offsetTZ = 0;
            isEmpty = false;
            isNull = false;
        }

        /// <summary>
        /// Init a new DateTime object from a specifed year, month, day, hour, minute, second, and partsecond.
        /// </summary>
        /// <param name="newyear">Year of the date, 1AD to ...</param>
        /// <param name="newmonth">Month of the date, 1 to 12</param>
        /// <param name="newday">Day of the date, 1 to 31</param>
        /// <param name="newhour">Hour of the date, 0 to 23</param>
        /// <param name="newminute">Minute of the date, 0 to 59</param>
        /// <param name="newsecond">Seconds of the date, 0 to 59</param>
        /// <param name="newpartsecond">Partial second of the date, 0 to .999...</param>
        public SchemaDateTime(int newyear, int newmonth, int newday, int newhour, int newminute, int newsecond,
            double newpartsecond) {
            myValue = new DateTime(newyear, newmonth, newday, newhour, newminute, newsecond,
                (Int32) (newpartsecond*1000.0d));
            eTZ = ETZ.Missing;
            offsetTZ = 0;
            isEmpty = false;
            isNull = false;
        }

        /// <summary>
        /// Init a new DateTime object from a specifed year, month and day.
        /// Time is set to midnight.
        /// </summary>
        /// <param name="newyear">Year of the date, 1AD to ...</param>
        /// <param name="newmonth">Month of the date, 1 to 12</param>
        /// <param name="newday">Day of the date, 1 to 31</param>    
        public SchemaDateTime(int newyear, int newmonth, int newday) {
            myValue = new DateTime(newyear, newmonth, newday);
            eTZ = ETZ.Missing;
            offsetTZ = 0;
            isEmpty = false;
            isNull = false;
        }

        /// <summary>
        /// Convert from string version of a DateTime.
        /// </summary>
        /// <param name="newvalue">String value of the DateTime object</param>
        public SchemaDateTime(string newvalue) {
            Parse(newvalue);
        }

        /// <summary>
        /// Convert from an abitrary Schema type object to a SchemaDateTime object
        /// </summary>
        /// <param name="obj">ojbect to convert</param>
        public SchemaDateTime(ISchemaType obj) {
            Assign(obj);
        }

        /// <summary>
        /// Null sets both flags, empty text sets only isEmpty; anything shorter than 10 characters
        /// cannot hold a yyyy-mm-dd date and is rejected up front.
        /// </summary>
        public void Parse(string newvalue) {
            if (newvalue == null) {
                isEmpty = true;
                isNull = true;
                return;
            }
            if (newvalue.Length == 0) {
                isEmpty = true;
                isNull = false;
                return;
            }
            if (newvalue.Length < 10) {
                throw new StringParseException(newvalue + " cannot be converted to a dateTime value",
                    StringParseException.ECause.IllegalChar);
            }
            try {
                // Text after the first T is the time; with no T, posT becomes the full length so
                // the whole string is the date.
                Int32 posT = newvalue.IndexOf("T");
                if (posT == -1)
                    posT = newvalue.Length;
                ParseDate(newvalue.Substring(0, posT));
                if (posT < newvalue.Length) {
                    // date separator
                    ParseTime(newvalue.Substring(posT + 1, newvalue.Length - posT - 1));
                }
                else {
                    // empty time; Set all the fields.
                    myValue = new DateTime(myValue.Year, myValue.Month, myValue.Day, 0, 0, 0, 0);
                    eTZ = ETZ.Missing;
                    offsetTZ = 0;
                }
            }
            catch (FormatException) {
                // Format errors from the date and time parsers are rethrown as
                // StringParseException with an IllegalDate cause.
                throw new StringParseException(newvalue + " cannot be converted to a dateTime value",
                    StringParseException.ECause.IllegalDate);
            }
            // Flags are cleared only after parsing succeeds, so a failed parse leaves them as they
            // were.
            isEmpty = false;
            isNull = false;
        }

        public void Assign(ISchemaType newvalue) {
            if (newvalue == null) {
                SetNull(true);
                SetEmpty(true);
                return;
            }
            // An empty source still stores the current time, but isEmpty stays true so ToString
            // prints nothing.
            if (newvalue.IsEmpty()) {
                Value = DateTime.Now;
                isEmpty = true;
                SetNull(newvalue.IsNull());
                return;
            }
            if (newvalue is SchemaDateTime) {
                SchemaDateTime dateTime = (SchemaDateTime) newvalue;
                myValue = dateTime.myValue;
                eTZ = dateTime.eTZ;
                offsetTZ = dateTime.offsetTZ;
                isEmpty = dateTime.isEmpty;
                isNull = dateTime.isNull;
                return;
            }
            // A SchemaDate becomes midnight with no time zone, dropping any zone the date carried.
            if (newvalue is SchemaDate) {
                DateTime DateTimev = ((SchemaDate) newvalue).Value;
                myValue = new DateTime(DateTimev.Year, DateTimev.Month, DateTimev.Day, 0, 0, 0);
                eTZ = ETZ.Missing;
                offsetTZ = 0;
                isEmpty = newvalue.IsEmpty();
                isNull = newvalue.IsNull();
                return;
            }
            // Any other type is copied through its text form; a parse failure becomes
            // TypesIncompatibleException.
            try {
                Parse(newvalue.ToString());
            }
            catch (StringParseException) {
                throw new TypesIncompatibleException(newvalue, this);
            }
        }

        /// <summary>
        /// Now - This member returns a datetime object that represents the current
        /// time.
        /// </summary>
        /// <returns>Now</returns>
        public static SchemaDateTime Now {
            get {
                return new SchemaDateTime(System.DateTime.Now);
            }
        }

        public override Object Clone() {
            return new SchemaDateTime(this);
        }

        public override ECalendarTypes CalendarType() {
            return ECalendarTypes.DateTime;
        }

        /// <summary>
        /// Returns a copy, so changing the result does not change this object.
        /// </summary>
        public override SchemaDateTime DateTimeValue() {
            return (SchemaDateTime) Clone();
        }

        public override SchemaDate DateValue() {
            if (isNull) {
                SchemaDate tmpval = new SchemaDate();
                tmpval.SetNull(true);
                return tmpval;
            }
            if (isEmpty) return new SchemaDate();
            return new SchemaDate(myValue.Year, myValue.Month, myValue.Day);
        }

        public override SchemaTime TimeValue() {
            if (isNull) {
                SchemaTime tmpval = new SchemaTime();
                tmpval.SetNull(true);
                return tmpval;
            }
            if (isEmpty) return new SchemaTime();
            // The offset is passed on only when one was set; otherwise the time has no zone.
            if (eTZ == ETZ.Offset) {
                return new SchemaTime(myValue.Hour, myValue.Minute, myValue.Second,
                    myValue.Millisecond/1000.0d, offsetTZ);
            }
            return new SchemaTime(myValue.Hour, myValue.Minute, myValue.Second, myValue.Millisecond/1000.0d);
        }

        /// <summary>
        /// Empty gives an empty string, so an empty value written to XML produces an empty element.
        /// </summary>
        public override string ToString() {
            if (isEmpty) return "";
            return ToDateString() + "T" + ToTimeString();
        }
    }
}
