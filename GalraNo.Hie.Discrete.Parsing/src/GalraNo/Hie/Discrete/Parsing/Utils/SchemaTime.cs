/*
 * Represents a time of day on top of the calendar base. It stores the time as a DateTime whose
 * date part is the current local day, together with a timezone marker and offset. Values come from
 * hour, minute and second arguments, from strings through the base ParseTime, or from another
 * date-time or time value, whose time of day is copied onto today's date. Conversions to a date or
 * a date-time are refused with TypesIncompatibleException, while conversion to a time returns a
 * copy.
 */
namespace GalraNo.Hie.Discrete.Parsing.Utils
{
    using System;

    //
    //************************************************
    //* Time schema type class
    //************************************************
    //

    public class SchemaTime : SchemaCalendarBase
    {
        #region constructors ... 
        public SchemaTime()
        {
        }

        public SchemaTime( SchemaTime obj ) 
            : base( (SchemaCalendarBase )obj )
        {
        }

        public SchemaTime(DateTime newvalue) 
            : base( newvalue ) 
        {
        }

        /// <summary>
        /// The date part comes from DateTime.Now, so only the time of day reflects the arguments.
        /// The fraction of a second becomes whole milliseconds by truncation, so 0.1234 gives 123
        /// ms. This overload also records the offset and marks the timezone as given.
        /// </summary>
        public SchemaTime(int newhour, 
                          int newminute, 
                          int newsecond,
                          double newpartsecond,
                          int newoffsetTZ)
        {
            DateTime localdate = DateTime.Now;
            myValue = new DateTime(localdate.Year, localdate.Month, localdate.Day, newhour, newminute, newsecond, 
                                      (int)(newpartsecond*1000));
            eTZ = ETZ.Offset;
            offsetTZ = newoffsetTZ;
            isEmpty = false;
        }

        /// <summary>
        /// Works like the offset overload but marks the timezone as missing, with a zero offset.
        /// </summary>
        public SchemaTime(int newhour, 
                          int newminute, 
                          int newsecond,
                          double newpartsecond)
        {
            DateTime localdate = DateTime.Now;
            myValue = new DateTime(localdate.Year, localdate.Month, localdate.Day, newhour, newminute, newsecond, 
                                      (int)(newpartsecond*1000));
            eTZ = ETZ.Missing;
            offsetTZ = 0;
            isEmpty = false;
        }

        /// <summary>
        /// Takes whole seconds only, so the value has zero milliseconds and no timezone.
        /// </summary>
        public SchemaTime(int newhour, 
                          int newminute, 
                          int newsecond)
        {
            DateTime localdate = DateTime.Now;
            myValue = new DateTime(localdate.Year, localdate.Month, localdate.Day, newhour, newminute, newsecond );
            eTZ = ETZ.Missing;
            offsetTZ = 0;
            isEmpty = false;
        }

        public SchemaTime(string newvalue)
        {
            Parse(newvalue);
        }

        public SchemaTime(ISchemaType obj)
        {
            Assign(obj);
        }
        #endregion

        #region public methods

        /// <summary>
        /// A null string resets the value and marks it empty and null, while "" resets it and marks
        /// it empty but not null. Other text goes to ParseTime. The flags are set to present only
        /// after it returns, so if it throws they keep their previous state.
        /// </summary>
        public void Parse(string newvalue)
        {
            if (newvalue == null)
            {
                Reset();	
                    isEmpty = true;
                    isNull = true; 
                return; 
            }
            if (newvalue.Length == 0)
            {
                Reset();	
                isEmpty = true;
                isNull = false;
                return; 
            }

            ParseTime(newvalue);
            isEmpty = false;
            isNull = false; 
        }
        #endregion

        /// <summary>
        /// A null source becomes empty and null, and an empty source resets this value and copies
        /// its null flag. From a date-time or a time, only hour, minute, second and millisecond are
        /// taken and placed on today's date, along with the timezone marker and offset. A string
        /// source is parsed and any parse exception is passed on as it is. Any other type is parsed
        /// from its string form, and a parse failure is reported as TypesIncompatibleException.
        /// </summary>
        public void Assign(ISchemaType newvalue)
        {
            if (newvalue == null)
            {
                SetEmpty(true);
                SetNull(true);
                return;
            }
            if (newvalue.IsEmpty())
            {
                Reset();
                SetEmpty(true);
                SetNull(newvalue.IsNull());
            }
            else
            {
                isEmpty = false;
                isNull = false;
                if ( newvalue is SchemaDateTime )
                {
                    DateTime localvalue = DateTime.Now;
                    DateTime newdate = ((SchemaDateTime)newvalue).Value;
                    myValue = new DateTime(localvalue.Year, localvalue.Month, localvalue.Day, newdate.Hour, newdate.Minute, newdate.Second, newdate.Millisecond);
                    eTZ = ((SchemaDateTime)newvalue).HasTimezone;
                    offsetTZ = ((SchemaDateTime)newvalue).TimezoneOffset;
                }
                else
                    if (newvalue is SchemaTime)
                {
                    DateTime localvalue = DateTime.Now;
                    DateTime newdate = ((SchemaTime)newvalue).Value;
                    myValue = new DateTime(localvalue.Year, localvalue.Month, localvalue.Day, newdate.Hour, newdate.Minute, newdate.Second, newdate.Millisecond);
                    eTZ = ((SchemaTime)newvalue).HasTimezone;
                    offsetTZ = ((SchemaTime)newvalue).offsetTZ;
                }
                else
                    if (newvalue is SchemaString)
                {
                    Parse(newvalue.ToString());
                }
                else
                    try
                {
                    Parse(newvalue.ToString());
                }
                catch (StringParseException)
                {
                    throw new TypesIncompatibleException(newvalue,this);
                }
            }
        }

        /// <summary>
        /// Builds a fresh value from the current clock, converting milliseconds to a fraction of a
        /// second for the four-argument constructor, so the result carries no timezone.
        /// </summary>
        public static SchemaTime Now
        {
            get
            {
                DateTime localvalue = DateTime.Now;
                return new SchemaTime(localvalue.Hour,localvalue.Minute,localvalue.Second,localvalue.Millisecond/(double)1000); 
            }
        }


        #region private methods ... 



        public override object Clone()
        {
            return new SchemaTime(this);
        }

        public override ECalendarTypes CalendarType()
        {
            return ECalendarTypes.Time;
        }

        /// <summary>
        /// A time carries no date, so converting it to a date-time is refused.
        /// </summary>
        public override SchemaDateTime DateTimeValue()
        {
            throw new TypesIncompatibleException(this,new SchemaDateTime());
        }

        /// <summary>
        /// Converting to a date is refused the same way, with a date-time instance as the second
        /// operand of the exception.
        /// </summary>
        public override SchemaDate DateValue()
        {
            throw new TypesIncompatibleException(this,new SchemaDateTime());
        }

        /// <summary>
        /// Returns an independent copy made through the copy constructor.
        /// </summary>
        public override SchemaTime TimeValue()
        {
            return (SchemaTime)Clone();
        }

        /// <summary>
        /// An empty value prints as ""; otherwise the base ToTimeString produces the text.
        /// </summary>
        public override String ToString()
        {
            // NOTE: Converting DateTimes to a string is a culture-insensitive operation that follows a well known DateTime format
            if (isEmpty) return ""; 
            return ToTimeString();
        }
        #region private members ... 

        #endregion
        #endregion
    }
}
