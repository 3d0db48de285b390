namespace GalraNo.Hie.Discrete.Parsing.Utils
{
    using System;

    //
    //************************************************
    //* Date schema type class
    //************************************************
    //

    public class SchemaDate : SchemaCalendarBase
    {
        #region constructors ...
        public SchemaDate()
        {
        }

        public SchemaDate(SchemaDate obj)
            : base(obj)
        {
        }

        public SchemaDate(int newyear, int newmonth, int newday)
            : base(new DateTime(newyear, newmonth, newday))
        {
        }

        public SchemaDate(string newvalue)
        {
            Parse(newvalue);
        }
        #endregion

        #region methods ...
        /// <summary>
        /// Null gives empty and null, "" empty only; other text must be yyyy-mm-dd with an
        /// optional timezone, else StringParseException.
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
            try
            {
                ParseDate(newvalue);
            }
            catch (FormatException)
            {
                throw new StringParseException(newvalue + " cannot be converted to a date value",
                    StringParseException.ECause.IllegalDate);
            }
            isEmpty = false;
            isNull = false;
        }

        public override object Clone()
        {
            return new SchemaDate(this);
        }

        public override ECalendarTypes CalendarType()
        {
            return ECalendarTypes.Date;
        }

        public override SchemaDateTime DateTimeValue()
        {
            return new SchemaDateTime(this);
        }

        public override SchemaDate DateValue()
        {
            return (SchemaDate)Clone();
        }

        /// <summary>
        /// A date has no time of day, so converting it to a time throws.
        /// </summary>
        public override SchemaTime TimeValue()
        {
            throw new TypesIncompatibleException(this, new SchemaTime());
        }

        public override string ToString()
        {
            if (isEmpty) return "";
            return ToDateStringWithTimezone();
        }
        #endregion
    }
}
