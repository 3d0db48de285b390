/*
 * Wraps a decimal with empty and null flags. It converts to and from strings with the invariant
 * culture and takes values from other schema numbers through their DecimalValue. Setting null also
 * marks the value empty, and marking it empty resets the number to 0, so a null value always reads
 * as an empty 0. Comparison, equality and hashing look only at the number, so an empty value
 * behaves like a present 0 in them.
 */
namespace GalraNo.Hie.Discrete.Parsing.Utils
{
    using System;
    using System.Globalization;

    //
    //************************************************
    //* Decimal schema type class
    //************************************************
    //

    public class SchemaDecimal : ISchemaTypeNumber
    {
        #region constructors ... 
        /// <summary>
        /// Field initializers leave the value empty, so a default instance is empty but not null.
        /// </summary>
        public SchemaDecimal()
        {
            isNull = false;
        }

        public SchemaDecimal( SchemaDecimal  obj )
        {
            myValue = obj.myValue;
            isEmpty = obj.isEmpty;
            isNull = obj.isNull;
        }

        public SchemaDecimal(decimal newvalue)
        {
            myValue = newvalue;
            isEmpty = false;
            isNull = false;
        }

        public SchemaDecimal(double newvalue)
        {
            myValue = (decimal)newvalue;
            isEmpty = false;
            isNull = false;
        }

        public SchemaDecimal(int newvalue)
        {
            myValue = (decimal)newvalue;
            isEmpty = false;
            isNull = false;
        }
        #endregion

        #region properties ... 

        /// <summary>
        /// Starts from the field defaults, empty and null, and lets Parse set the final state: a
        /// null string gives a null value, and "" gives an empty, non-null one.
        /// </summary>
        public SchemaDecimal(string newvalue)
        {
            Parse(newvalue);
        }

        public SchemaDecimal(ISchemaType obj)
        {
            Assign(obj);
        }

        public decimal Value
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
        /// Decimal.Parse with the invariant culture expects '.' as the decimal point, so "1.5"
        /// reads as 1.5 in any current culture. A malformed string raises StringParseException
        /// wrapping the FormatException.
        /// </summary>
        public void Parse(string newvalue)
        {
            if (String.IsNullOrEmpty(newvalue))
            {
                myValue = 0;
                isEmpty = true;
                isNull = ( newvalue == null );
            }
            else
                try
                {
                    myValue = Decimal.Parse(newvalue, CultureInfo.InvariantCulture); 

                    isEmpty = false;
                    isNull = false;
                }
                catch (System.FormatException ex)
                {
                    throw new StringParseException(ex);
                }
        }

        /// <summary>
        /// Accepts only empty values and numbers. An empty source zeroes this value and copies its
        /// null flag, and a number is read through its DecimalValue. Any other non-empty type,
        /// strings included, raises TypesIncompatibleException.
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
                        myValue = ((ISchemaTypeNumber)newvalue).DecimalValue(); 
                    }
                    else
                        throw new TypesIncompatibleException(newvalue,this);
        }

        public override String ToString()
        {
            // The format shows fractional digits only when there are some, so 2.50 prints as "2.5"
            // and 3 as "3".
            if (isEmpty) return ""; 
            return myValue.ToString(FormatSpecifiers.DecimalNumberFormat, CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// Casts obj to SchemaDecimal, so an argument of another type raises InvalidCastException.
        /// </summary>
        public int CompareTo(object obj)
        {
            return Value.CompareTo((((SchemaDecimal)obj)).Value); 
        }

        public object Clone()
        {
            return new SchemaDecimal(Value); 
        }

        public bool BoolValue()
        {
            return( myValue != 0 );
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
            // Turning null on cascades to SetEmpty(true), which zeroes the value; turning it off
            // leaves the empty flag alone.
            isNull = bIsNull;
            if (bIsNull) SetEmpty(true); 
        }

        public ENumericTypes NumericType()
        {
            return ENumericTypes.ValueDecimal;
        }

        public int IntValue()
        {
            // The decimal-to-int cast truncates toward zero, so 2.9 gives 2 and -2.9 gives -2. A
            // value outside the int range raises OverflowException.
            return (int)myValue;
        }

        public long LongValue()
        {
            return (long)myValue;
        }

        public double DoubleValue()
        {
            // Converting to double may round, since a double holds fewer significant digits than a
            // decimal.
            return System.Convert.ToDouble(myValue);
        }

        public decimal DecimalValue()
        {
            return myValue;
        }


        #endregion

        #region private methods ... 


        #region private members ... 
        protected decimal myValue;
        protected bool isEmpty = true; 
        protected bool isNull = true;
        #endregion
        #endregion
        public override int GetHashCode()
        {
            return Value.GetHashCode();
        }
        public override bool Equals(object obj)
        {
            if (obj == null) return false;
            if (!(obj is SchemaDecimal)) return false;
            return Value == ((SchemaDecimal)obj).Value;
        }
        /// <summary>
        /// Null-safe: two null references are equal and one null is unequal; otherwise the numbers
        /// are compared and the flags are ignored.
        /// </summary>
        public static bool operator ==(SchemaDecimal obj1, SchemaDecimal obj2)
        {
            if ((object)obj1 == null && (object)obj2 == null) return true;
            if ((object)obj1 == null || (object)obj2 == null) return false;
            return obj1.Value == obj2.Value;
        }
        public static bool operator !=(SchemaDecimal obj1, SchemaDecimal obj2)
        {
            if ((object)obj1 == null && (object)obj2 == null) return false;
            if ((object)obj1 == null || (object)obj2 == null) return true;
            return obj1.Value != obj2.Value;
        }
    }
}
