/*
 * Works out a schema type for a string by trying candidate types in a fixed order and returning
 * the first that parses, with a plain string as the last resort. It also maps CLR values to schema
 * types by their TypeCode, and falls back to the string path for types it does not map directly.
 */
namespace GalraNo.Hie.Discrete.Parsing.Utils
{
    using System;
    using System.Globalization;

    //
    //************************************************
    //* This class represents all the base schema
    //* types and allows to create an instance of the
    //* correct type given a string
    //************************************************
    //

    public class SchemaTypeFactory
    {
        /// <summary>
        /// The order decides ambiguous input. First, "true" or "false" in any letter case becomes a
        /// boolean. Then date-time, duration, date and time are tried in turn, and a
        /// StringParseException moves on to the next. Numbers come last: without a '.', a value in
        /// the int range gives SchemaInt and one in the long range gives SchemaLong, so "42" is an
        /// int, "3000000000" a long and "1.0" a decimal. Text that is not a number, or is too large
        /// for a decimal, becomes SchemaString. A null string throws at the first ToLower call.
        /// </summary>
        public static ISchemaType CreateInstanceByString(string newvalue)
        {

            if (newvalue.ToLower().CompareTo("false") == 0)
                return new SchemaBoolean(false);
            if (newvalue.ToLower().CompareTo("true") == 0)
                return new SchemaBoolean(true);
            try
            {
                SchemaDateTime myDateTime = new SchemaDateTime(newvalue);
                return myDateTime;
            }
            catch (StringParseException )
            { }
            try
            {
                SchemaDuration myDuration = new SchemaDuration(newvalue);
                return myDuration;
            }
            catch (StringParseException )
            { }
            try
            {
                SchemaDate myDate = new SchemaDate(newvalue);
                return myDate;
            }
            catch (StringParseException )
            { }
            try
            {
                SchemaTime myTime = new SchemaTime(newvalue);
                return myTime;
            }
            catch (StringParseException )
            { }
            try
            {
                // NOTE: Conversions should be done rather using the invariant culture than the current culture
                decimal d = Convert.ToDecimal(newvalue, CultureInfo.InvariantCulture);
                // The invariant culture allows thousands separators, so "1,000" parses as 1000
                // and, since it has no '.', becomes SchemaInt 1000.
                if (newvalue.IndexOf(".") < 0)
                {
                    if (d <= Int32.MaxValue && d >= Int32.MinValue)
                        return new SchemaInt((int)d);
                    else if (d <= Int64.MaxValue && d >= Int64.MinValue)
                        return new SchemaLong((long)d);
                }
                return new SchemaDecimal(d);
            }
            catch (System.FormatException )
            {
                return new SchemaString(newvalue);
            }
            catch (System.OverflowException )
            {
                return new SchemaString(newvalue);
            }
        }

        /// <summary>
        /// Dispatches on the runtime type code, so newvalue must not be null, because GetType is
        /// called on it. Small integers and char become SchemaInt, where a char gives its code unit
        /// ('A' gives 65). Wider integers become SchemaLong, and a UInt64 above the long range
        /// raises OverflowException. DBNull becomes a default SchemaBoolean.
        /// </summary>
        public static ISchemaType CreateInstanceByObject(object newvalue)
        {
            TypeCode t = System.Type.GetTypeCode(newvalue.GetType());
            switch (t)
            {
                case TypeCode.Boolean : // 3
                    return new SchemaBoolean((bool)newvalue); 
                case TypeCode.Char : // 4
                case TypeCode.SByte: // 5
                case TypeCode.Byte : // 6
                case TypeCode.Int16: // 7
                case TypeCode.UInt16 :// 8
                case TypeCode.Int32: // 9
                    return new SchemaInt(Convert.ToInt32(newvalue)) ;

                case TypeCode.DateTime : // 16
                    return new SchemaDateTime((DateTime)newvalue);
                case TypeCode.Decimal : // 15
                    return new SchemaDecimal((System.Decimal)newvalue); 
                case TypeCode.Single : // 13
                case TypeCode.Double : // 14
                    return new SchemaDouble(Convert.ToDouble(newvalue, CultureInfo.InvariantCulture));
                case TypeCode.Empty : // 0
                case TypeCode.DBNull : // 2
                    return new SchemaBoolean();
                case TypeCode.UInt32: // 10
                case TypeCode.Int64: // 11
                case TypeCode.UInt64: // 12
                    return new SchemaLong(Convert.ToInt64(newvalue));
                case TypeCode.String : // 18
                    return new SchemaString((string)newvalue );
                // For other object types, a TimeSpan becomes a duration and anything else is
                // classified from its ToString text.
                default:
                    if (newvalue is TimeSpan)
                        return new SchemaDuration((TimeSpan)newvalue);
                    else
                        return CreateInstanceByString(newvalue.ToString());
            }

        }
    }
}
