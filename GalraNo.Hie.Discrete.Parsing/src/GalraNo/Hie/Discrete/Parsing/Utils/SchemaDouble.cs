/*
 * Wraps a double with empty and null flags, parsing with the invariant culture and taking values
 * from other schema numbers through their DoubleValue. As in the decimal type, null implies empty
 * and empty forces the number to 0. Here, though, Parse treats "" as null as well as empty.
 * Comparison, equality and hashing use only the number.
 */
namespace GalraNo.Hie.Discrete.Parsing.Utils
{
    using System;
    using System.Globalization;

    //
    //************************************************
    //* Double schema type class
    //************************************************
    //

    public class SchemaDouble : ISchemaTypeNumber
    {
        #region constructors ... 
        /// <summary>
        /// Field initializers leave the value empty, so a default instance is empty but not null.
        /// </summary>
        public SchemaDouble()
        {
            isNull = false;
        }

        public SchemaDouble( SchemaDouble obj )
        {
            myValue = obj.myValue;
            isEmpty = obj.isEmpty;
            isNull = obj.isNull;
        }

        public SchemaDouble(double newvalue)
        {
            myValue = newvalue;
            isEmpty = false;
            isNull = false;
        }

        public SchemaDouble(int newvalue)
        {
            myValue = newvalue;
            isEmpty = false;
            isNull = false;
        }
        #endregion
        #region properties ... 

        /// <summary>
        /// Parse decides the flags, so both a null string and an empty string give a value that is
        /// empty and null.
        /// </summary>
        public SchemaDouble(string newvalue)
        {
            Parse(newvalue);
        }

        public SchemaDouble(ISchemaType obj)
        {
            Assign(obj);
        }

        public double Value
        {
            get {return myValue;}
            set 
            {
                myValue = value;
                isEmpty = false;
                isNull = false;
            }
        }

        #endregion

        #region methods ... 
        /// <summary>
        /// Unlike the decimal type, both null and "" set isNull. A malformed string raises
        /// StringParseException wrapping the FormatException. The invariant culture makes "1.5"
        /// read as 1.5 whatever the current culture is.
        /// </summary>
        public void Parse(string newvalue)
        {
            if (String.IsNullOrEmpty(newvalue))
            {
                myValue = 0;
                isEmpty = true;
                isNull = true;
            }
            else
                try
                {
                    myValue = System.Convert.ToDouble(newvalue, CultureInfo.InvariantCulture); ;
                    isEmpty = false;
                    isNull = false;
                }
                catch (System.FormatException ex)
                {
                    throw new StringParseException(ex);
                }
        }

        /// <summary>
        /// Only empty values and numbers are accepted. An empty source zeroes this value and copies
        /// its null flag, and a number is read through DoubleValue. Any other non-empty type raises
        /// TypesIncompatibleException.
        /// </summary>
        public void Assign(ISchemaType newvalue)
        {
            if (newvalue == null)
            {
                SetNull(true);
                SetEmpty(true);
            }
            else
                if (newvalue.IsEmpty())
                {
                    myValue = 0;
                    isEmpty = true;
                    SetNull(newvalue.IsNull());
                }
                else
                    if (newvalue is ISchemaTypeNumber)
                    {
                        isEmpty = false;
                        isNull = false;
                        myValue = ((ISchemaTypeNumber)newvalue).DoubleValue();
                    }
                    else
                        throw new TypesIncompatibleException(newvalue,this);
        }

        public override String ToString()
        {
            // NOTE: Decimals being converted to their string representation should be a culture-insensitive process
            if (isEmpty) return ""; 
            // The custom format gives fixed-point output with trailing fractional zeros dropped,
            // so 2.50 prints as "2.5" and 1E20 prints as plain digits rather than in exponent
            // notation.
            return myValue.ToString(FormatSpecifiers.DecimalNumberFormat,  CultureInfo.InvariantCulture);
        }

        public int CompareTo(object obj)
        {
            // Casts obj to SchemaDouble, so an argument of another type raises
            // InvalidCastException.
            return Value.CompareTo((((SchemaDouble)obj)).Value); 
        }

        public object Clone()
        {
            return new SchemaDouble(Value); 
        }

        public bool BoolValue()
        {
            return  myValue != 0;
        }

        public bool IsEmpty()
        {
             return isEmpty;
        }

        public void SetEmpty(bool bIsEmpty)
        {
             isEmpty = bIsEmpty;
            if (bIsEmpty)
                myValue = 0;
        }

        public bool IsNull()
        {
            return isNull;
        }

        public void SetNull(bool bIsNull)
        {
            isNull = bIsNull;
            // Setting null cascades to SetEmpty(true), which zeroes the value.
            if (bIsNull) SetEmpty(true); 
        }

        public ENumericTypes NumericType()
        {
            return ENumericTypes.ValueDouble ;
        }

        public int IntValue()
        {
            // The cast truncates toward zero, so 2.9 gives 2 and -2.9 gives -2.
            return (int)myValue;
        }

        public long LongValue()
        {
            return (long)myValue;
        }

        public double DoubleValue()
        {
            return myValue;
        }

        /// <summary>
        /// NaN, infinities and magnitudes beyond the decimal range raise OverflowException during
        /// this conversion.
        /// </summary>
        public decimal DecimalValue()
        {
            // NOTE: Conversions should be done rather using the invariant culture than the current culture
            return System.Convert.ToDecimal (myValue,CultureInfo.InvariantCulture);
        }


        #endregion

        #region private methods ... 


        #region private members ... 
        protected double myValue;
        protected bool isEmpty = true; 
        protected bool isNull = true;
        #endregion
        #endregion
        public override int GetHashCode()
        {
            return myValue.GetHashCode();
        }
        public override bool Equals(object obj)
        {
            if (obj == null) return false;
            if (!(obj is SchemaDouble)) return false;
            return Value == ((SchemaDouble)obj).Value;
        }
        /// <summary>
        /// Null-safe: two null references are equal and one null is unequal; otherwise the doubles
        /// are compared with ==.
        /// </summary>
        public static bool operator ==(SchemaDouble obj1, SchemaDouble obj2)
        {
            if ((object)obj1 == null && (object)obj2 == null) return true;
            if ((object)obj1 == null || (object)obj2 == null) return false;
            return obj1.Value == obj2.Value;
        }
        public static bool operator !=(SchemaDouble obj1, SchemaDouble obj2)
        {
            if ((object)obj1 == null && (object)obj2 == null) return false;
            if ((object)obj1 == null || (object)obj2 == null) return true;
            return obj1.Value != obj2.Value;
        }
    }
}
